''' <summary>
''' A modal dialog that takes a typed or pasted list of activities, one per line with tab-separated
''' fields in one of four row formats, and hands back validated, normalized rows. Aufruf clears the
''' input, seeds the date, shows the form and writes back its ByRef parameters only after a
''' successful OK. The OK handler calls p_ListeÜbernehmen, which uses p_AlleZeilenTesten to parse
''' every non-blank line; on failure it builds a message naming the line and its fields, and the
''' dialog stays open. Changing the format and pressing Tab both reapply the tab stops of the rich
''' text box so the columns line up.
''' </summary>
Public Class frmMVorgängeEinfügen

    ''' <summary>
    ''' Set only by btnOK_Click after validation passes; Aufruf checks it after ShowDialog returns
    ''' to decide whether to write back the results.
    ''' </summary>
    Private mÜbernommen As Boolean
    Private mListentyp As Integer
    Private mListe As String()
    Private mInklEAAbh As Boolean
    Private mDatum As DateTime

    Private Const _CODE_ = "Code"
    Private Const _TEXT_ = "Vorgangsname"
    Private Const _DAUER_ = "Dauer"

    Public Sub New()

        ' Dieser Aufruf ist für den Designer erforderlich.
        InitializeComponent()

        ' Fügen Sie Initialisierungen nach dem InitializeComponent()-Aufruf hinzu.

        With Me.cbxZeilenformat
            'Die Zeilenformate hinzufügen
            .Items.Add(_TEXT_)
            ' The order of these items matters: SelectedIndex 0 to 3 is the format number that the
            ' Select Case blocks below use and that Aufruf returns as Listentyp.
            .Items.Add(_TEXT_ + " + " + _DAUER_)
            .Items.Add(_CODE_ + " + " + _TEXT_)
            .Items.Add(_CODE_ + " + " + _TEXT_ + " + " + _DAUER_)
            '
            .SelectedIndex = 0
        End With

    End Sub

    ''' <summary>
    ''' Returns False when the dialog is closed without a successful OK, and the caller's ByRef
    ''' arguments then keep their values. The flag is reset on each call so one instance can be
    ''' shown again. The combo box keeps its last format between calls.
    ''' </summary>
    Public Function Aufruf(ByRef Listentyp As Integer, ByRef Liste() As String, ByRef InklEAAbh As Boolean, ByRef Datum As DateTime, Owner As Form) As Boolean

        'Eingabefeld löschen
        Me.rtbListe.Clear()

        'Datum init
        Me.mDatum = Datum
        Me.dtpDatum.Value = Me.mDatum

        'Übernommen Flag rücksetzen
        Me.mÜbernommen = False

        'Dialog starten
        Me.ShowDialog(Owner)

        'Resultat falls "Übernommen" zurückgeben 
        If Not Me.mÜbernommen Then
            Return False
        End If

        'Übergabeparameter zurückgeben
        Listentyp = Me.mListentyp
        Liste = Me.mListe
        InklEAAbh = Me.mInklEAAbh
        Datum = Me.mDatum

        Return True                 'Funktionsresultat "Übernommen" 

    End Function

    Private Sub frmMVorgängeEinfügen_Resize(sender As Object, e As EventArgs) Handles Me.Resize
        Me.rtbListe.Refresh()
    End Sub

    Private Sub btnOK_Click(sender As Object, e As EventArgs) Handles btnOK.Click

        Dim MsgText As String

        ' Nothing means success. A message means the text is invalid, and Exit Sub keeps the
        ' dialog open so the user can correct it.
        MsgText = p_ListeÜbernehmen()
        If MsgText IsNot Nothing Then
            MsgBox(MsgText, MsgBoxStyle.Critical, gTitel_MsgBox)
            Exit Sub
        End If

        ' The checkbox and the date are captured only after the list has been accepted.
        Me.mInklEAAbh = Me.chkInklEAAbh.Checked
        Me.mDatum = Me.dtpDatum.Value
        Me.mÜbernommen = True

        Me.Close()

    End Sub

    Private Sub btnAbbrechen_Click(sender As Object, e As EventArgs) Handles btnAbbrechen.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' On success it stores the format and the rows and returns Nothing. Otherwise it returns the
    ''' message to show. Example: format 3 with the fifth line "A1&lt;Tab&gt;Montage&lt;Tab&gt;x"
    ''' gives "Die Zeile 5 …", then lines for Code, Vorgangsname and Dauer with their values.
    ''' </summary>
    Private Function p_ListeÜbernehmen() As String

        Dim Zeilenformat As Integer
        Dim Liste As String() = Nothing
        Dim Fehler_Zeilenindex As Integer = 0
        Dim Fehler_Zeilentext As String = Nothing
        Dim ErrMsg_Zeile As String
        Dim Fehlerdetail_ParaLines As String
        Dim MsgText As String

        Zeilenformat = Me.cbxZeilenformat.SelectedIndex

        'Zeilenliste testen und in Property Array umsetzen
        If p_AlleZeilenTesten(Zeilenformat, Liste, Fehler_Zeilenindex, Fehler_Zeilentext) Then
            ' Success with no array means the text was empty or contained only whitespace.
            If Liste Is Nothing Then
                Return "Es sind keine Vorgänge vorhanden"
            End If
            Me.mListentyp = Zeilenformat
            Me.mListe = Liste
            Return Nothing
        End If

        ' Fehler_Zeilenindex is zero-based in the text box, so 1 is added for the user.
        ErrMsg_Zeile = String.Format("Die Zeile {0} ist gemäss dem Zeilenformat ungültig.", Fehler_Zeilenindex + 1)

        If Fehler_Zeilentext Is Nothing Then
            Return ErrMsg_Zeile
        End If

        'Fehlerdetail Listenzeile anhand Parameter auftrennen und ausgeben
        Fehlerdetail_ParaLines = Nothing
        Dim Paras() As String = Split(Fehler_Zeilentext, vbTab)
        ' PicNames has three labels, so more than three fields cannot be labelled. This check
        ' keeps the loop below from indexing past the array.
        If Paras.Length > 3 Then
            Fehlerdetail_ParaLines = "Es sind mehr als 3 Angaben (2 Tabulatorenzeichen) auf dieser Zeile."
        Else
            ' A field the format does not expect keeps "?". For example, format 0 with two fields
            ' labels the second as "?".
            Dim PicNames = New String() {"?", "?", "?"}
            Select Case Zeilenformat
                Case 0
                    PicNames(0) = _TEXT_
                Case 1
                    PicNames(0) = _TEXT_
                    PicNames(1) = _DAUER_
                Case 2
                    PicNames(0) = _CODE_
                    PicNames(1) = _TEXT_
                Case 3
                    PicNames(0) = _CODE_
                    PicNames(1) = _TEXT_
                    PicNames(2) = _DAUER_
            End Select
            Fehlerdetail_ParaLines = "Es sind folgende Angaben auf dieser Zeile:" + vbNewLine
            For Index As Integer = 0 To Paras.Length - 1
                Fehlerdetail_ParaLines = Fehlerdetail_ParaLines + vbNewLine + String.Format("{0}:{1}{2}", PicNames(Index), vbTab, Paras(Index))
            Next
        End If

        MsgText = ErrMsg_Zeile + vbNewLine + vbNewLine + Fehlerdetail_ParaLines

        Return MsgText

    End Function

    ''' <summary>
    ''' Returns True with one normalized row per accepted line, or Nothing if there are none. Blank
    ''' lines are skipped, so array positions can differ from text line numbers. Each Exit Function
    ''' returns the Boolean default False and leaves the error fields pointing at the current line.
    ''' </summary>
    Private Function p_AlleZeilenTesten(Zeilenformat As Integer, ByRef Vorgänge As String(), ByRef Fehler_Zeilenindex As Integer, ByRef Fehler_Zeilentext As String) As Boolean

        '--------------------------------------------------------------
        'Die Vorgänge werden als Text mit Tab Zeichen als Delimiter in Array Vorgänge zurückgegeben.
        'Vorgängeangaben:
        'Zeilenformat	Tab 1         Tab 2
        '     0         Vorgangstext
        '     1         Vorgangstext  Dauer
        '     2         Code          Vorgangstext
        '     3         Code          Vorgangstext  Dauer
        '--------------------------------------------------------------

        Vorgänge = Nothing
        Dim Anzahl As Integer = 0
        Dim Lines() As String

        'Falls Text leer, OK
        If String.IsNullOrWhiteSpace(Me.rtbListe.Text) Then
            Return True
        End If

        'Alle Zeilen durchsuchen
        Lines = Me.rtbListe.Lines
        For Index As Integer = 0 To Lines.Length - 1

            'Falls Zeilentext leer, nächste Zeile
            If String.IsNullOrWhiteSpace(Lines(Index)) Then
                Continue For
            End If

            ' These are set before parsing, so any exit describes the line that failed.
            Fehler_Zeilenindex = Index
            Fehler_Zeilentext = Lines(Index)

            Try

                Dim Paras() As String = Split(Lines(Index), vbTab)
                Dim Anzpara As Integer = Paras.Length
                Dim Code As String = Nothing
                Dim Vorgangstext As String = Nothing
                Dim Dauer As Integer = 0
                Dim NeueZeile As String = Nothing

                Select Case Zeilenformat

                    Case 0
                        'Vorgangstext
                        '-------------
                        If Anzpara <> 1 Then Exit Function
                        If String.IsNullOrWhiteSpace(Paras(0)) Then Exit Function
                        Vorgangstext = Paras(0).Trim
                        NeueZeile = Vorgangstext

                    Case 1
                        'Vorgangstext      Dauer
                        '----------------------
                        If Anzpara <> 2 And Anzpara <> 1 Then Exit Function
                        If String.IsNullOrWhiteSpace(Paras(0)) Then Exit Function
                        Vorgangstext = Paras(0).Trim
                        If Anzpara = 2 Then
                            If Not String.IsNullOrWhiteSpace(Paras(1)) Then
                                ' IsNumeric also accepts decimals, which CInt rounds. A value
                                ' outside the Integer range makes CInt throw, and the Catch turns
                                ' that into False.
                                If Not IsNumeric(Paras(1)) Then
                                    Exit Function
                                End If
                                Dauer = CInt(Paras(1))
                            End If
                        End If
                        NeueZeile = Vorgangstext + vbTab + Dauer.ToString

                    Case 2
                        'Code             Vorgangstext
                        '---------------------------
                        If Anzpara <> 2 Then Exit Function
                        ' The code field may be blank. Code then stays Nothing, which string
                        ' concatenation treats as empty, so " <Tab>Montage" becomes
                        ' "<Tab>Montage".
                        If String.IsNullOrWhiteSpace(Paras(1)) Then Exit Function
                        Vorgangstext = Paras(1).Trim
                        If Not String.IsNullOrWhiteSpace(Paras(0)) Then
                            Code = Paras(0).Trim
                        End If
                        NeueZeile = Code + vbTab + Vorgangstext

                    Case 3
                        'Code             Vorgangstext      Dauer
                        '------------------------------------------
                        If Anzpara <> 3 And Anzpara <> 2 Then Exit Function
                        If String.IsNullOrWhiteSpace(Paras(1)) Then Exit Function
                        Vorgangstext = Paras(1).Trim
                        If Not String.IsNullOrWhiteSpace(Paras(0)) Then
                            Code = Paras(0).Trim
                        End If
                        If Anzpara = 3 Then
                            If Not String.IsNullOrWhiteSpace(Paras(2)) Then
                                If Not IsNumeric(Paras(2)) Then
                                    Exit Function
                                End If
                                Dauer = CInt(Paras(2))
                            End If
                        End If
                        NeueZeile = Code + vbTab + Vorgangstext + vbTab + Dauer.ToString

                    Case Else
                        Exit Function
                End Select

                'Zeile als korrigierte Zeile im Resultat übernehmen
                Anzahl = Anzahl + 1
                ' The array grows by one element for each accepted line.
                Array.Resize(Vorgänge, Anzahl)                  'Eine Zeile anfügen
                Vorgänge(Anzahl - 1) = NeueZeile                'Korrigierte Zeile im Array ablegen 

            Catch ex As Exception
                ' Any exception during parsing rejects the whole list, with the error fields still
                ' describing this line.
                Return False
            End Try

        Next
        '--------------------------------------


        Return True
    End Function

    Private Sub cbxZeilenformat_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cbxZeilenformat.SelectedIndexChanged
        p_TabulatorenSetzen()
    End Sub

    ''' <summary>
    ''' The tab stops are applied to all of the text by selecting it first. Format 0 sets no
    ''' explicit columns.
    ''' </summary>
    Private Sub p_TabulatorenSetzen()
        '------------------------------------------------------------
        'In TextBox die Tabulatoren je nach Zeilenformat definieren.
        '------------------------------------------------------------

        Dim Zeilenformat As Integer
        Dim TabSpalten() As Integer = Nothing
        Dim CurrentPos As Integer

        Zeilenformat = Me.cbxZeilenformat.SelectedIndex
        ' SelectedIndex is -1 when nothing is selected, which is treated as format 0.
        If Zeilenformat = -1 Then Zeilenformat = 0

        '--- Cursorposition merken
        CurrentPos = Me.rtbListe.SelectionStart

        '--- Alles selektieren
        Me.rtbListe.SelectAll()

        Select Case Zeilenformat
            Case 1
                ' The values are tab positions in pixels, chosen per format so that the Dauer
                ' column sits further right when a Code column comes first.
                TabSpalten = {230}
            Case 2
                TabSpalten = {65}
            Case 3
                TabSpalten = {65, 295}
            Case 0
        End Select

        Me.rtbListe.SelectionTabs = TabSpalten

        '--- Selektion Aufheben
        Me.rtbListe.DeselectAll()
        ' SelectAll and DeselectAll move the caret, so the saved position is restored.
        Me.rtbListe.SelectionStart = CurrentPos

    End Sub

    Private Sub rtbListe_KeyDown(sender As Object, e As KeyEventArgs) Handles rtbListe.KeyDown
        ' Tab stops apply to existing paragraphs, so they are reapplied whenever Tab is pressed to
        ' cover text typed since the last time they were set.
        If e.KeyCode = Keys.Tab Then
            p_TabulatorenSetzen()
        End If
    End Sub


    '******************************************************************************
    'Aufruf Hilfe
    '******************************************************************************
    '-----------------------
    Private Sub frmMVorgängeEinfügen_HelpButtonClicked(sender As Object, e As System.ComponentModel.CancelEventArgs) Handles Me.HelpButtonClicked
        Call Hilfe_Aufrufen(Me, Nothing)
        ' Setting Cancel suppresses the form's default help-button behaviour after the help has
        ' been opened.
        e.Cancel = True
    End Sub
    '------------------------
    Private Sub frmMVorgängeEinfügen_HelpRequested(sender As Object, hlpevent As System.Windows.Forms.HelpEventArgs) Handles Me.HelpRequested
        Call Hilfe_Aufrufen(Me, Nothing)
    End Sub

End Class
