''' <summary>
''' A modal dialog for editing the project settings held in gDok: identification, name, description,
''' company, creation text, a weekday mask, a holiday list, and several option and column flags.
''' Aufruf optionally fills the controls from gDok, shows the form and returns whether OK stored the
''' edits. p_ProjektEinlesen and p_ProjektÜbernehmen mirror each other: one decodes the
''' seven-character weekday string and the tab and line-feed holiday text into controls, and the
''' other validates and re-encodes them. It writes gDok only after its checks pass. Holidays can
''' also be appended from another file and sorted by date with the nested comparer.
''' </summary>
Public Class frmTerminplan
    ''' <summary>
    ''' Set to True only in btnOK_Click after a successful store, and returned by Aufruf, so Cancel
    ''' or closing the window reports False.
    ''' </summary>
    Private mÜbernommen As Boolean

    ''' <summary>
    ''' Orders holiday grid rows by the from-date in column 0, breaking ties with the to-date in
    ''' column 1.
    ''' </summary>
    Private Class RowComparer
        Implements IComparer

        ''' <summary>
        ''' Multiplying the raw comparison by -1 reverses the order for descending sorts.
        ''' </summary>
        Private mSortOrderModifier As Integer = 1

        Sub New(ByVal SortOrder As SortOrder)
            If SortOrder = SortOrder.Descending Then
                mSortOrderModifier = -1
            Else
                mSortOrderModifier = 1
            End If
        End Sub

        Public Function Compare(ByVal x As Object, ByVal y As Object) As Integer Implements IComparer.Compare
            Try
                Dim DataGridViewRow1 As DataGridViewRow = CType(x, DataGridViewRow)
                Dim DataGridViewRow2 As DataGridViewRow = CType(y, DataGridViewRow)

                Dim CompareResult As Integer
                ' Rows with equal from-dates fall through to the to-date comparison, so the row
                ' ending earlier sorts first.
                CompareResult = Date.Compare(CDate(DataGridViewRow1.Cells(0).Value),
                                             CDate(DataGridViewRow2.Cells(0).Value))
                If CompareResult = 0 Then
                    CompareResult = Date.Compare(CDate(DataGridViewRow1.Cells(1).Value),
                                                 CDate(DataGridViewRow2.Cells(1).Value))
                End If

                Return CompareResult * mSortOrderModifier

            Catch ex As Exception
                ' If a cell cannot be converted to a date, the pair is treated as equal instead of
                ' aborting the sort.
                Return 0
            End Try
        End Function

    End Class

    Public Function Aufruf(ByVal NeuesDokument As Boolean, ByVal Owner As Form) As Boolean
        ' Reset on every call so that an earlier OK does not carry over into this run of the
        ' dialog.
        mÜbernommen = False

        ' For a new document, the controls keep their designer defaults and nothing is read from
        ' gDok.
        If NeuesDokument = False Then p_ProjektEinlesen()
        ' == Für Tabellennamen muss die Zustimmung zur Verwendung von Codes überprüft werden!
        p_TesteEingabefeldCode()

        ' ShowDialog blocks until Close, so mÜbernommen already holds the outcome when it is
        ' returned.
        Me.ShowDialog(Owner)
        Return mÜbernommen
    End Function

    Private Sub frmTerminplan_Load(sender As Object, e As EventArgs) Handles MyBase.Load
    End Sub

    Private Sub btnCancel_Click(sender As Object, e As EventArgs) Handles btnCancel.Click
        Me.Close()
    End Sub

    Private Sub btnOK_Click(sender As Object, e As EventArgs) Handles btnOK.Click
        Dim msg As String

        ' Nothing means the store succeeded; otherwise the message is shown and the dialog stays
        ' open for correction.
        msg = p_ProjektÜbernehmen()
        If msg IsNot Nothing Then
            MsgBox(msg, vbCritical + vbOKOnly)
            Exit Sub
        End If

        mÜbernommen = True
        Me.Close()
    End Sub

    Private Sub p_ProjektEinlesen()
        tbxID.Text = gDok.TP.Doc.DokID
        tbxBez.Text = gDok.TP.Doc.DokName
        tbxBeschreibung.Text = gDok.TP.Doc.DokBeschreibung
        tbxFirma.Text = gDok.TP.Doc.DokFirma
        tbxErstellt.Text = gDok.TP.Doc.DokErstellt

        With gDok.TP.Doc
            ' Position 1 is Monday and position 7 is Sunday. A missing mask or one of the wrong
            ' length falls back to Monday through Friday; for example, "1111110" checks Monday to
            ' Saturday.
            Dim Arbeit As String = "1111100"
            If String.IsNullOrEmpty(.Arbeitstage) = False AndAlso .Arbeitstage.Length = 7 Then
                Arbeit = .Arbeitstage
            End If
            Dim Checked As String = "1"
            chkATMo.Checked = (Mid(Arbeit, 1, 1) = Checked)
            chkATDi.Checked = (Mid(Arbeit, 2, 1) = Checked)
            chkATMi.Checked = (Mid(Arbeit, 3, 1) = Checked)
            chkATDo.Checked = (Mid(Arbeit, 4, 1) = Checked)
            chkATFr.Checked = (Mid(Arbeit, 5, 1) = Checked)
            chkATSa.Checked = (Mid(Arbeit, 6, 1) = Checked)
            chkATSo.Checked = (Mid(Arbeit, 7, 1) = Checked)
        End With

        ' == Feiertage ==
        With dgvFeiertage
            .Rows.Clear()
            Dim Text As String = gDok.Feiertage
            If String.IsNullOrEmpty(Text) = False Then
                ' Each line holds one holiday as from-date, to-date and text separated by tabs,
                ' matching what p_ProjektÜbernehmen writes.
                Dim Z() As String = Split(Text, vbLf)
                Dim C As String() = Nothing

                Dim Max_ As Integer = Z.Length
                ' All rows are created first and then filled by index I.
                dgvFeiertage.Rows.Add(Max_)
                For I As Integer = 0 To Max_ - 1
                    C = Split(Z(I), vbTab)
                    If C.Length <> 3 Then
                        ' Short lines are padded with Nothing so C(1) and C(2) can be read safely,
                        ' and extra fields are cut off. For example, a line with only a from-date
                        ' leaves the to-date and text empty.
                        Array.Resize(C, 3)
                    End If
                    Dim Datum As DateTime = p_DateAsDate(C(0))
                    Dim DatumBis As DateTime = p_DateAsDate(C(1))
                    Dim Info As String = C(2)

                    ' p_DateAsDate returns the default DateTime for empty or unparseable text, and
                    ' such cells are left blank.
                    If Datum <> Nothing Then .Item(0, I).Value = Datum.ToShortDateString
                    If DatumBis <> Nothing Then .Item(1, I).Value = DatumBis.ToShortDateString
                    .Item(2, I).Value = Info
                Next
            End If
        End With

        ' == Optionen ==
        With gDok.TP.Doc
            chkFeldCode.Checked = .Opt_Code
            chkOptionKGT.Checked = .Opt_KGT
            chkOptionLBFT.Checked = .Opt_LBFT
            chkOptionLBWE.Checked = .Opt_LBWE

            chkSpaN.Checked = Not .SpaN
            chkSpaC.Checked = Not .SpaC
            chkSpaD.Checked = Not .SpaD
            chkSpaV.Checked = Not .SpaV
            chkSpaB.Checked = Not .SpaB
            chkSpaK.Checked = Not .SpaK
            chkSpaA.Checked = Not .SpaA
            chkSpaP.Checked = Not .SpaP
            chkSpaG.Checked = Not .SpaG
        End With

        ' Applies the rule that column C can only be chosen while the code option is on.
        p_Zeige_Spalte_Codefeld()
    End Sub

    Private Function p_ProjektÜbernehmen() As String
        Try
            Dim ID As String = tbxID.Text.Trim
            Dim Bez As String = tbxBez.Text.Trim

            If String.IsNullOrWhiteSpace(Bez) Then
                Return "Bitte die Bezeichnung angeben."
            End If

            ' An empty identification is stored as Nothing rather than as an empty string.
            If String.IsNullOrEmpty(ID) Then ID = Nothing

            ' Description and creation text keep their leading whitespace, while ID, name and
            ' company are fully trimmed.
            Dim Beschreibung As String = tbxBeschreibung.Text.TrimEnd
            Dim Firma As String = tbxFirma.Text.Trim
            Dim Erstellt As String = tbxErstellt.Text.TrimEnd

            If String.IsNullOrEmpty(Beschreibung) Then Beschreibung = Nothing
            If String.IsNullOrEmpty(Firma) Then Firma = Nothing
            If String.IsNullOrEmpty(Erstellt) Then Erstellt = Nothing

            ' The Mid statement overwrites one character per checked day, building the same
            ' positional mask that loading reads.
            Dim Arbeitstage As String = "0000000"
            Dim Checked As String = "1"
            If chkATMo.Checked Then Mid(Arbeitstage, 1, 1) = Checked
            If chkATDi.Checked Then Mid(Arbeitstage, 2, 1) = Checked
            If chkATMi.Checked Then Mid(Arbeitstage, 3, 1) = Checked
            If chkATDo.Checked Then Mid(Arbeitstage, 4, 1) = Checked
            If chkATFr.Checked Then Mid(Arbeitstage, 5, 1) = Checked
            If chkATSa.Checked Then Mid(Arbeitstage, 6, 1) = Checked
            If chkATSo.Checked Then Mid(Arbeitstage, 7, 1) = Checked
            If Arbeitstage = "0000000" Then
                Return "Bitte Arbeitstage in der Woche auswählen."
            End If
            ' The default Monday-to-Friday mask is stored as Nothing, and loading maps a missing
            ' mask back to "1111100".
            If Arbeitstage = "1111100" Then Arbeitstage = Nothing

            Dim Feiertage As String = Nothing
            With dgvFeiertage
                For Zeile As Integer = 0 To .RowCount - 1
                    Dim Datum As DateTime = p_CellDate(.Item(0, Zeile))
                    Dim DatumBis As DateTime = p_CellDate(.Item(1, Zeile))
                    Dim Text As String = p_CellString(.Item(2, Zeile))

                    ' Rows without a parsable from-date, or with blank text, are dropped. The
                    ' to-date is optional and becomes an empty middle field, giving from-date,
                    ' tab, tab, text.
                    If Datum <> Nothing And Not String.IsNullOrWhiteSpace(Text) Then
                        ' Line feeds go only between entries. Feiertage stays Nothing if no row
                        ' qualifies.
                        If Feiertage IsNot Nothing Then
                            Feiertage &= vbLf
                        End If
                        Feiertage &= p_DateAsString(Datum) & vbTab &
                        p_DateAsString(DatumBis) & vbTab &
                        Text

                    End If
                Next
            End With

            ' Jetzt alle Werte speichern
            gDok.TP.Doc.DokID = ID
            ' Reached only after both validation messages have been ruled out.
            gDok.TP.Doc.DokName = Bez
            gDok.TP.Doc.DokBeschreibung = Beschreibung
            gDok.TP.Doc.DokFirma = Firma
            gDok.TP.Doc.DokErstellt = Erstellt
            gDok.TP.Doc.Arbeitstage = Arbeitstage
            gDok.Feiertage = Feiertage

            With gDok.TP.Doc
                .Opt_Code = chkFeldCode.Checked
                .Opt_KGT = chkOptionKGT.Checked
                .Opt_LBFT = chkOptionLBFT.Checked
                .Opt_LBWE = chkOptionLBWE.Checked

                .SpaN = Not chkSpaN.Checked
                .SpaC = Not chkSpaC.Checked
                .SpaD = Not chkSpaD.Checked
                .SpaV = Not chkSpaV.Checked
                .SpaB = Not chkSpaB.Checked
                .SpaK = Not chkSpaK.Checked
                .SpaA = Not chkSpaA.Checked
                .SpaP = Not chkSpaP.Checked
                .SpaG = Not chkSpaG.Checked
            End With

            Return Nothing

        Catch ex As Exception
            ' Any exception yields this generic message. Fields already assigned before the
            ' failure keep their new values.
            Return "Fehler beim Lesen der Eingabefelder"
        End Try
    End Function

    Private Function p_CellString(cell As DataGridViewCell) As String
        Try
            ' A value that cannot be converted to a string yields Nothing.
            Return CStr(cell.Value)
        Catch ex As Exception
            Return Nothing
        End Try
    End Function
    Private Function p_CellDate(cell As DataGridViewCell) As DateTime
        Try
            If cell.Value IsNot Nothing Then
                ' The value goes through ToString so that typed text and stored dates are both
                ' parsed by CDate.
                Return CDate(cell.Value.ToString)
            Else
                ' Nothing for a DateTime is its default value, which the whole form uses as the
                ' marker for "no date".
                Return Nothing
            End If
        Catch ex As Exception
            Return Nothing
        End Try
    End Function

    Private Function p_DateAsString(ByVal Datum As DateTime) As String
        If Datum = Nothing Then Return Nothing
        ' A fixed year-month-day format keeps the stored text independent of the current culture.
        ' CDate reads it back when loading.
        Return Datum.Date.ToString("yyyy-MM-dd")
    End Function
    Private Function p_DateAsDate(ByVal Datum As String) As DateTime
        If String.IsNullOrEmpty(Datum) Then Return Nothing
        Try
            Return CDate(Datum)
        Catch ex As Exception
            Return Nothing
        End Try
    End Function
    ''' <summary>
    ''' Turning the code option off also unchecks column C, so SpaC is then stored as True.
    ''' </summary>
    Private Sub p_Zeige_Spalte_Codefeld()
        If chkFeldCode.Checked Then
            chkSpaC.Enabled = True
        Else
            chkSpaC.Enabled = False
            chkSpaC.Checked = False
        End If
    End Sub

    Private Sub btnImportieren_Click(sender As Object, e As EventArgs) Handles btnImportieren.Click
        Dim Datei As String = gDateipfad_Einlesen("Frei-/Feiertage übernehmen")
        If String.IsNullOrEmpty(Datei) Then Exit Sub

        ' A separate clsTP instance is used for parsing, so only its holiday list is taken and
        ' gDok is not touched.
        Dim Doc As clsTP = New clsTP
        Try
            Dim Inhalt As String = Nothing
            gReadBRIROTECFile(Datei, Inhalt)
            Doc.Dok_XMLString = Inhalt
            ' Imported rows are appended after the existing ones, and duplicates are not filtered
            ' out.
            If Doc.TP.Head.Feiertage.Feiertag IsNot Nothing Then
                For Each F_ As clsTP.DokTP.E_Head.E_Feiertage.E_Feiertag In Doc.TP.Head.Feiertage.Feiertag
                    Dim Zeile As Integer = dgvFeiertage.Rows.Add
                    If F_.Datum <> Nothing Then dgvFeiertage.Item(0, Zeile).Value = F_.Datum.ToShortDateString
                    If F_.DatumBis <> Nothing Then dgvFeiertage.Item(1, Zeile).Value = F_.DatumBis.ToShortDateString
                    dgvFeiertage.Item(2, Zeile).Value = F_.Text
                Next
            End If

        Catch ex As Exception
            ' Any failure, whether in reading or parsing, shows the same message. Rows added
            ' before the failure remain in the grid.
            MsgBox("Kein Zugriff auf die Datei:" & vbNewLine & Datei, vbCritical + vbOKOnly, gTitel_MsgBox)
        End Try
    End Sub


    Private Sub btnSortieren_Click(sender As Object, e As EventArgs) Handles btnSortieren.Click
        ' Sorting is always ascending, by from-date and then to-date.
        dgvFeiertage.Sort(New RowComparer(SortOrder.Ascending))
    End Sub

    Private Sub chkFeldCode_CheckedChanged(sender As Object, e As EventArgs) Handles chkFeldCode.CheckedChanged
        p_Zeige_Spalte_Codefeld()
    End Sub

    Private Sub TabPageTabelle_Click(sender As Object, e As EventArgs) Handles TabPageTabelle.Click

    End Sub

    Private Sub TabPageTabelle_GotFocus(sender As Object, e As EventArgs) Handles TabPageTabelle.GotFocus
        ' Re-applies the column-C rule whenever the table tab receives focus.
        p_TesteEingabefeldCode()
    End Sub

    Private Sub p_TesteEingabefeldCode()
        Dim C As Boolean = chkFeldCode.Checked
        chkSpaC.Enabled = C
        If Not C Then chkSpaC.Checked = False
    End Sub

    Private Sub frmTerminplan_HelpButtonClicked(sender As Object, e As System.ComponentModel.CancelEventArgs) Handles Me.HelpButtonClicked
        ' With Ctrl held, the event is not cancelled and the form's default help-button handling
        ' proceeds. Otherwise the general help opens instead.
        If My.Computer.Keyboard.CtrlKeyDown = False Then
            Hilfe_Aufrufen(Me, Nothing)
            e.Cancel = True
        End If
    End Sub

    Private Sub frmTerminplan_HelpRequested(sender As Object, hlpevent As System.Windows.Forms.HelpEventArgs) Handles Me.HelpRequested
        Hilfe_Aufrufen(Me, Nothing)
    End Sub

    Private Sub tbxID_HelpRequested(sender As Object, hlpevent As System.Windows.Forms.HelpEventArgs) Handles tbxID.HelpRequested
        MsgBox("Die Identifikation muss nicht unbedingt angegeben werden.", vbOKOnly, gTitel_MsgBox)
    End Sub
End Class
