' A modal dialog that edits the code, text and graphic text of a Sammelvorgang element. It also
' shows figures for that element taken from gDok: the number of subtasks, start and end dates,
' working days and amount. Aufruf stores the element in mElPtr, fills the fields through
' p_Anzeigen and opens the dialog. btnOK_Click writes the fields back to that same element.
' p_FormIni must run before the focus is chosen, because it sets mEingabefeld_Code.
Option Explicit On

Public Class frmSammelvorgang
#Region "Windows Form Designer generated code"

    Dim mElementTyp As clsTP.enumElementTyp
    Dim mNeuesElement As Boolean
    ''' <summary>
    ''' The element being edited. It is set in Aufruf before the dialog opens and cleared after the
    ''' dialog closes.
    ''' </summary>
    Dim mElPtr As clsTP.E_Element

    ''' <summary>
    ''' Copied from the document option in p_FormIni; it decides whether the code box is enabled and
    ''' which box gets the focus.
    ''' </summary>
    Dim mEingabefeld_Code As Boolean                ' Codeeingabe freigegeben ?

    ''' <summary>
    ''' Returns True only when the user confirms with OK. If Element is Nothing, a new element is
    ''' created and handed back through the ByRef parameter, even when the dialog is cancelled.
    ''' </summary>
    Public Function Aufruf(ByRef Element As clsTP.E_Element, ElementTyp As clsTP.enumElementTyp) As Boolean

        p_FormIni()

        ' Any other element type returns False without showing the dialog and leaves Element
        ' unchanged.
        If ElementTyp <> clsTP.enumElementTyp.Sammelvorgang Then Return False

        mElementTyp = ElementTyp

        '-- neues Element ? wenn Aufruf mit Element = nothing
        mNeuesElement = (Element Is Nothing)
        If mNeuesElement Then
            Element = New clsTP.E_Element
            Element.ElementTyp = ElementTyp
        End If
        mElPtr = Element

        '-- FormTitel setzen
        Dim t As String
        Select Case ElementTyp
            Case clsTP.enumElementTyp.Sammelvorgang
                t = "Sammelvorgang"
            Case Else
                t = "Element"
        End Select
        If mNeuesElement Then
            t = t & " einfügen"
        End If
        Me.Text = t

        p_Anzeigen()

        If mEingabefeld_Code Then
            tbxCode.Select()
            ' Puts the cursor at the end of the existing text instead of selecting all of it.
            tbxCode.SelectionStart = tbxCode.TextLength
        Else
            tbxText.Select()
            tbxText.SelectionStart = tbxText.TextLength
        End If

        ' Makes cancel the default result, so closing the window any other way counts as
        ' cancelled; only btnOK_Click sets OK.
        Me.DialogResult = DialogResult.Cancel

        Aufruf = (Me.ShowDialog = DialogResult.OK)

        mElPtr = Nothing

    End Function


    '------------------------------------
    ' Form initialisieren
    '------------------------------------
    Private Sub p_FormIni()

        mEingabefeld_Code = gDok.TP.Doc.Opt_Code

        If mEingabefeld_Code Then
            tbxCode.Enabled = True
        Else
            tbxCode.Enabled = False
        End If

    End Sub

    '----------------------------------
    ' Formularfelder aus Element füllen
    '----------------------------------
    Private Sub p_Anzeigen()

        With mElPtr
            tbxCode.Text = .Code
            tbxText.Text = .Text
            lblAnzahl.Text = Nothing
            lblDauer.Text = Nothing
            lblAnfang.Text = Nothing
            lblEnde.Text = Nothing
            lblBetrag.Text = Nothing
            tbxTextInGrafik.Text = .TextInGrafik
        End With

        ' With a negative index, the count, date and amount labels stay empty as cleared above.
        Dim Index As Integer = gDok.ElementIndex(mElPtr.ID)
        If Index >= 0 Then
            Dim n As Integer = gDok.AnzahlTeilvorgängeInSammelvorgang(Index)
            lblAnzahl.Text = n.ToString

            ' With zero subtasks the count shows 0 and the date, duration and amount labels stay
            ' blank.
            If n > 0 Then
                Dim d1 As Date, d2 As Date, tage As Integer, betrag As Double
                d1 = gDok.DatumVon(Index)
                d2 = gDok.DatumBis(Index)
                tage = gDok.AnzahlArbeitstage(d1, d2)
                betrag = gDok.Betrag(Index)

                lblDauer.Text = tage.ToString & "  Arbeitstage"
                lblAnfang.Text = d1.ToShortDateString
                lblEnde.Text = d2.ToShortDateString
                lblBetrag.Text = betrag.ToString
            End If
        End If

    End Sub


    Private Sub btnOK_Click(sender As Object, e As EventArgs) Handles btnOK.Click

        With mElPtr
            ' Checked before anything is written to the element. The dialog then stays open.
            If String.IsNullOrWhiteSpace(tbxText.Text) Then
                MsgBox("Der Text (Vorgangsname) muss angegeben werden", vbCritical, gTitel_MsgBox)
                Return
            End If

            ' The code is fully trimmed, while both texts lose only trailing spaces, so leading
            ' spaces are kept; blank results are stored as Nothing.
            .Code = p_Text_von_Textbox(tbxCode.Text.Trim)
            .Text = p_Text_von_Textbox(tbxText.Text.TrimEnd)
            .Grafiktext = p_Text_von_Textbox(tbxTextInGrafik.Text.TrimEnd)
        End With

        Me.DialogResult = DialogResult.OK
        Me.Close()

    End Sub

    Private Sub btnAbbrechen_Click(sender As Object, e As EventArgs) Handles btnAbbrechen.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' Returns Nothing for an empty string, so a cleared field is stored as Nothing rather than as
    ''' an empty string.
    ''' </summary>
    Private Function p_Text_von_Textbox(Text As String) As String
        If Text = vbNullString Then
            p_Text_von_Textbox = Nothing
        Else
            p_Text_von_Textbox = Text
        End If
    End Function

#End Region

#Region "unbenutzt"

    Private Sub lblStarttermin_Click(sender As Object, e As EventArgs) Handles lblAnfang.Click

    End Sub

#End Region
#Region "Hilfe"

    Private Sub frmSammelvorgang_HelpButtonClicked(sender As Object, e As System.ComponentModel.CancelEventArgs) _
  Handles Me.HelpButtonClicked
        ' The title bar help button and the F1 key both open the same help.
        Hilfe_Aufrufen(Me, Nothing)
        e.Cancel = True                                                         ' verhindert den Aufruf des Standard-Hilfe-Fensters
    End Sub

    Private Sub frmSammelvorgang_HelpRequested(sender As Object, hlpevent As System.Windows.Forms.HelpEventArgs) _
  Handles Me.HelpRequested
        Hilfe_Aufrufen(Me, Nothing)
    End Sub

#End Region

    Private Sub frmSammelvorgang_Load(sender As Object, e As EventArgs) Handles MyBase.Load

    End Sub
End Class
