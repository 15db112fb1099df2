Imports System.ComponentModel

''' <summary>
''' Lists the elements around a chosen one, or a group's sub-tasks, in four line formats; Aufruf
''' fills the dialog and shows it modeless.
''' </summary>
Public Class frmMVorgängeAnzeigen

    Private mElementIndex As Integer    '2020-05-30/1.1.0: mAnfangIndex in mElementIndex umbenannt
    ''' <summary>
    ''' mEIx_Von and mEIx_Bis form an inclusive index range into gDok, set by p_ElementeSuchen
    ''' before each display.
    ''' </summary>
    Private mEIx_Von As Integer    '2020-05-30/1.1.0: Enthält den Index des ersten Elementes, der angezeigt werden soll
    Private mEIx_Bis As Integer    'Enthält den Index des letzten Elementes, der angezeigt werden soll
    Private Const _CODE_ As String = "Code"
    Private Const _TEXT_ As String = "Vorgangsname"
    Private Const _DAUER_ As String = "Dauer"


    Public Sub New()
        InitializeComponent()
        ' The order of these entries must match the Select Case indices in p_ElementeAnzeigen and
        ' p_TabulatorenSetzen.
        With cbxZeilenformat
            .Items.Add(_TEXT_)
            .Items.Add(_TEXT_ & " + " & _DAUER_)
            .Items.Add(_CODE_ & " + " & _TEXT_)
            .Items.Add(_CODE_ & " + " & _TEXT_ & " + " & _DAUER_)
            ' This already raises SelectedIndexChanged, so a display runs before Aufruf has set
            ' the range (both bounds still 0).
            .SelectedIndex = 0
        End With
    End Sub

    'Parameterübergabe: Index des aktuellen Elementes im Terminplan.
    'Bei Vorgängen werden die vorangehenden und nachfolgenden Vorgänge im selben Sammelvorgang angezeigt,
    'bei Sammelvorgängen die Teilvorgänge im Sammelvorgang (diese sind ja unmittelbar nachfolgend).
    '2020-05-30/1.1.0: Parameter AnfangIndex in ElementIndex umbenannt
    Public Sub Aufruf(ByVal ElementIndex As Integer, ByVal Owner As Form)
        ' -1 means no element is selected.
        If ElementIndex = -1 Then
            MsgBox("Bitte ein Element (z.B. Vorgang) auswählen", MsgBoxStyle.Exclamation, gTitel_MsgBox)
            Return
        End If
        mElementIndex = ElementIndex    'Index das aktuellen Elementes (Vorgangs)

        Dim ausw_E As clsTP.E_Element = gDok.Element(mElementIndex)
        If ausw_E Is Nothing Then Return	'2020-05-29/1.1.0
        ' Must run before the display, because it sets the range. Only an empty group gives 0; for
        ' other types the range contains at least the element itself.
        Dim AnzahlElemente = p_ElementeSuchen()
        If AnzahlElemente = 0 Then	'Mögliches Kriterium: wieviele Teilvorgänge hat ein Sammelvorgang...
            MsgBox("Im aktuellen Sammelvorgang sind keine Teilvorgänge vorhanden", MsgBoxStyle.Exclamation, gTitel_MsgBox)
            Return
        End If

        Dim zTab As String = "     "       'TabStop im Label funktioniert nicht...
        Dim sTyp As String = Nothing
        Select Case ausw_E.ElementTyp	'Elementtyp als Text übersetzen
            Case clsTP.enumElementTyp.Vorgang : sTyp = "Vorgang"
            Case clsTP.enumElementTyp.Sammelvorgang : sTyp = "Sammelvorgang"
            Case clsTP.enumElementTyp.Teilvorgang : sTyp = "Teilvorgang in Sammelvorgang"
        End Select
        ' The number is shown 1-based, e.g. index 4 shows "5".
        Dim s As String = (1 + mElementIndex).ToString & zTab & ausw_E.Text    '2020-05-30/1.1.0
        Me.lblAktuellesElement.Text = s
        Me.lblAktElementTyp.Text = "(" & sTyp & ")"

        ' Needed because a new range does not raise SelectedIndexChanged; the list would keep the
        ' old lines.
        If cbxZeilenformat.SelectedIndex >= 0 Then
            p_ElementeAnzeigen()
        End If
        Me.Show()
    End Sub

    '======================================================================
    '=== Ausgabeteil
    '======================================================================
    '2018-11-29
    'Die folgende Prozedur wurde angepasst: nach dem Resize wird Refresh() ausgeführt.
    'Ohne dem wurde der Inhalt der RichtTextBox falsch angezeigt (Leerzeichen zwischen den Zeilen),
    'wenn der vertikale Scrollbalken dargestellt werden muss.
    Private Sub frmMVorgängeAnzeigen_Resize(sender As Object, e As EventArgs) Handles MyBase.Resize
        Me.rtbListe.Refresh()
    End Sub

    Private Function p_ElementeSuchen() As Integer
        'Ergebnis: Anzahl Elemente
        Dim ElementTyp As clsTP.enumElementTyp = gDok.ElementTyp(mElementIndex)	'2020-06-01/1.1.0: Elementtyp (Vorgang, STP, TTP) fortlaufen- der Punkt .Element entfernt!
        Dim Anzahl As Integer

        ' Sub-tasks follow their group directly. Example: a group at index 10 with 3 sub-tasks
        ' gives 11..13.
        If ElementTyp = clsTP.enumElementTyp.Sammelvorgang Then
            Anzahl = gDok.AnzahlTeilvorgängeInSammelvorgang(mElementIndex) 'Aktueller Sammelvorgang
            If Anzahl = 0 Then Return 0

            mEIx_Von = mElementIndex + 1
            mEIx_Bis = mEIx_Von + Anzahl - 1
            Return Anzahl
        End If


        'Andere Elementetypen (Vorgang, Teilvorgang in Sammelvorgang): Ab dem aktuellen Element
        'alle vorangehenden und nachfolgenden des gleichen Typs zählen
        mEIx_Von = mElementIndex
        ' Walks back while the previous element has the same type and stops at index 0.
        Do Until mEIx_Von = 0
            If gDok.ElementTyp(mEIx_Von - 1) <> ElementTyp Then Exit Do
            mEIx_Von -= 1
        Loop

        '-----
        mEIx_Bis = mElementIndex
        ' Walks forward to the last element. Example: indices 5..8 share a type and 6 is selected,
        ' so Von=5, Bis=8 and the count is 4.
        Do Until mEIx_Bis = gDok.ElementAnzahl - 1
            If gDok.ElementTyp(mEIx_Bis + 1) <> ElementTyp Then Exit Do
            mEIx_Bis += 1
        Loop
        Anzahl = mEIx_Bis - mEIx_Von + 1
        Return Anzahl
    End Function


    '2018-11-27/1.0.18: neue Prozedur (cbxZeilenformat_SelectedIndexChanged)
    Private Sub cbxZeilenformat_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cbxZeilenformat.SelectedIndexChanged
        p_ElementeAnzeigen()
    End Sub

    Private Sub p_ElementeAnzeigen()
        ' If there is no selection, format 0 (name only) is used.
        Dim zeileIx As Integer = Me.cbxZeilenformat.SelectedIndex
        If zeileIx = -1 Then
            zeileIx = 0
        End If

        Me.rtbListe.Clear()

        Try
            For eIx = Me.mEIx_Von To Me.mEIx_Bis
                Dim ausw_E As clsTP.E_Element = gDok.Element(eIx)
                Dim eCode As String = ausw_E.Code
                Dim eText As String = ausw_E.Text
                Dim eDauer As String = ausw_E.Dauer.ToString

                Dim Ausgabe As String = Nothing
                Select Case zeileIx
                    Case 0
                        Ausgabe = eText
                    Case 1
                        Ausgabe = eText & vbTab & eDauer
                    Case 2
                        Ausgabe = eCode & vbTab & eText
                    Case 3
                        Ausgabe = eCode & vbTab & eText & vbTab & eDauer
                End Select

                ' Every line, the last one too, ends with a line break.
                Me.rtbListe.Text &= Ausgabe & vbNewLine
            Next
        Catch ex As Exception
        End Try

        'Tabulatoren setzen, wenn verschiedene Werte ausgegeben werden
        p_TabulatorenSetzen()
    End Sub

    Private Sub p_TabulatorenSetzen()
        'Tabulatoren setzen, wenn verschiedene Werte ausgegeben werden
        Dim zeileIx As Integer = Me.cbxZeilenformat.SelectedIndex
        If zeileIx = -1 Then
            zeileIx = 0
        End If

        '2018-11-29: Tabulatoren setzen bevor der Inhalt für die Prüfung selektiert wird.
        Dim cpos As Integer = Me.rtbListe.SelectionStart
        ' Tab stops apply only to the selected text, so everything is selected first; the caret is
        ' restored afterwards.
        Me.rtbListe.SelectAll()
        Dim tabs As Integer() = Nothing
        Select Case zeileIx
            ' A code column adds 65 in front of the duration column: 230 + 65 = 295 in format 3.
            Case 1 : tabs = {230}
            Case 2 : tabs = {65}
            Case 3 : tabs = {65, 295}   'Linke Ränder der Spalten in 1/4 Zoll; 1 Zoll = 1'440 twip; 1 Spalte 4 = 360 twip = 2.54 cm = 1 Zoll/4 
            Case 0
        End Select
        Me.rtbListe.SelectionTabs = tabs
        Me.rtbListe.DeselectAll()
        Me.rtbListe.SelectionStart = cpos
    End Sub


    '2016-07-28/1.0.9: Diese Prozedur wurde angepasst:
    'Wenn der Cursor sich am Zeilenanfang befindet und es wird TAB betätigt, wird der Text nicht eingerückt,
    'der gesamte Text, der abschliesst auf den Cursor wird unterstrichen dargestellt (nicht nur einzelne Buchstaben).
    'Dieses Verhalten wurde mit der folgnden Prozedur kompensiert. Die Erweiterung wurde bei ausdruckListe.KeyDown angefügt
    Private Sub rtbListe_KeyDown(sender As Object, e As KeyEventArgs) Handles rtbListe.KeyDown
        If e.KeyCode = Keys.Tab Then p_TabulatorenSetzen()
    End Sub
   
#Region "Form Stuff"
    Private Sub frmMVorgängeAnzeigen_Load(sender As Object, e As EventArgs) Handles Me.Load

    End Sub

    '2019-12-14/1.1.0: Behandlung des Fragezeichens und Hilfeaufruf
    Private Sub frmMVorgängeAnzeigen_HelpButtonClicked(sender As Object, e As CancelEventArgs) Handles Me.HelpButtonClicked
        Hilfe_Aufrufen(Me)
        ' Cancel stops the form from switching to the help cursor mode, because help is already
        ' open.
        e.Cancel = True
    End Sub
    Private Sub frmMVorgängeAnzeigen_HelpRequested(sender As Object, hlpevent As HelpEventArgs) Handles Me.HelpRequested
        Hilfe_Aufrufen(Me)
    End Sub
#End Region

End Class
