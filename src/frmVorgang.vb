' Shows a modal dialog that edits one project element, a task or subtask, together with its list
' of dependencies on other elements. Aufruf creates a new element when it is given Nothing, fills
' the controls from it through p_Anzeigen, and shows the dialog. btnOK_Click checks the name and
' the dependency grid (p_Abhängigkeiten) before it writes every field back into the element held
' in mElPtr. The grid's combo cells get their item lists from two string arrays that Aufruf loads
' before any rows are added; the RowsAdded handler copies those arrays into each new row. mElPtr
' is valid only between Aufruf and the return of ShowDialog.
Option Explicit On

Imports System.ComponentModel

Public Class frmVorgang
    Private mElementTyp As clsTP.enumElementTyp
    Private mNeuesElement As Boolean
    ''' <summary>
    ''' The element being edited. It is set in Aufruf before the form is shown and cleared after the
    ''' form closes, so p_Anzeigen and btnOK_Click can use it only while the dialog is open.
    ''' </summary>
    Private mElPtr As clsTP.E_Element
    ''' <summary>
    ''' Display texts offered in the element column. p_Anzeigen finds a stored dependency's target
    ''' by its position in this array, so the order must match the items that were copied into the
    ''' cells.
    ''' </summary>
    Private mCombox_ListeElemente As String()
    Private mCombox_ListeTypAbh As String()
    ''' <summary>
    ''' Copy of the document option Opt_Code. It decides whether the code box is enabled and which
    ''' box gets the focus when the dialog opens.
    ''' </summary>
    Private mEingabefeld_Code As Boolean

    Public Sub New()
        InitializeComponent()
        ' The setter also picks a readable text colour for the colour label.
        Me.p_ElementFarbe = gDefault_Farbe_Vorgang
    End Sub

    ' Combobox "Element": Es sollen alle Elemente gezeigt werden. Nur, das aktuelle Objekt wird dann nicht mit angezeigt
    '''<summary>Aufruf vor ShowDialog()<para/>
    ''' Rückgabe von TRUE, wenn mit OK geschlossen wird
    ''' </summary>
    Public Function Aufruf(ByRef Element As clsTP.E_Element, ElementTyp As clsTP.enumElementTyp) As Boolean
        ' Today is the start date shown for elements that have no Beginn of their own.
        Return Aufruf(Element, ElementTyp, Today)
    End Function
    '''<summary>Aufruf vor ShowDialog()<para/>
    ''' Rückgabe von TRUE, wenn mit OK geschlossen wird
    ''' </summary>
    Public Function Aufruf(ByRef Element As clsTP.E_Element, ElementTyp As clsTP.enumElementTyp, Datum As Date) As Boolean
        ' This must run first, because it sets mEingabefeld_Code, which the focus step below
        ' reads.
        p_FormIni()

        mElementTyp = ElementTyp
        ' The caller's variable receives the new object at once. After return it is therefore not
        ' Nothing, even when the result is False.
        mNeuesElement = (Element Is Nothing)
        If mNeuesElement Then
            Element = New clsTP.E_Element
            Element.ElementTyp = ElementTyp
        End If

        mElPtr = Element

        ' Both lists must be loaded before p_Anzeigen adds rows. Adding a row fires RowsAdded,
        ' which copies these arrays into the row's combo cells.
        mCombox_ListeTypAbh = gDok.Cbx_A_TypAbh_Liste()
        mCombox_ListeElemente = gDok.Cbx_E_Element_Liste(mElPtr.ID)
        Dim TStr As String
        Select Case ElementTyp
            Case clsTP.enumElementTyp.Vorgang : TStr = "Vorgang"
            Case clsTP.enumElementTyp.Teilvorgang : TStr = "Teilvorgang"
            Case Else : TStr = "Element"
        End Select
        ' For example, a new Teilvorgang gives the title "Teilvorgang einfügen".
        If mNeuesElement Then TStr &= " einfügen"
        Me.Text = TStr

        p_Anzeigen(Datum)

        ' The cursor is placed after the existing text of whichever box is editable first.
        If mEingabefeld_Code Then
            tbxCode.Select()
            tbxCode.SelectionStart = tbxCode.TextLength
        Else
            tbxText.Select()
            tbxText.SelectionStart = tbxText.TextLength
        End If

        ' The result is True only when btnOK_Click has set DialogResult.OK after all checks pass.
        ' Closing any other way leaves the element's fields as they were.
        Dim RetVal As Boolean = (Me.ShowDialog() = DialogResult.OK)
        mElPtr = Nothing
        Return RetVal
    End Function

    ''' <summary> Initialisieren der Controls </summary>
    Private Sub p_FormIni()
        mEingabefeld_Code = gDok.TP.Doc.Opt_Code
        If mEingabefeld_Code Then
            tbxCode.Enabled = True
        Else
            tbxCode.Enabled = False
        End If
    End Sub
    ''' <summary> Element anzeigen </summary>
    Private Sub p_Anzeigen(Datum As Date)
        With mElPtr
            tbxCode.Text = .Code
            tbxText.Text = .Text

            ' A Beginn equal to Nothing is the default Date. In that case the Datum passed to
            ' Aufruf is shown instead.
            If .Beginn <> Nothing Then
                dtpBeginn.Value = .Beginn
            Else
                dtpBeginn.Value = Datum
            End If
            ' A Dauer of zero or less leaves the box empty, which p_Anzeigen_ElementTyp then reads
            ' as a milestone.
            If .Dauer > 0 Then
                tbxDauer.Text = .Dauer.ToString
            Else
                tbxDauer.Text = Nothing
            End If
            If .FTage Then
                chkFTage.Checked = True
            Else
                chkFTage.Checked = False
            End If

            ' This runs after tbxDauer has been filled. Setting tbxDauer.Text has also already
            ' triggered it through TextChanged.
            p_Anzeigen_ElementTyp()

            ' A Betrag of zero or less is shown as an empty box. On OK it is saved as 0.
            If .Betrag > 0 Then
                tbxBetrag.Text = .Betrag.ToString
            Else
                tbxBetrag.Text = Nothing
            End If
            tbxGrafiktext.Text = .Grafiktext

            ' Farbe
            If .Farbe Is Nothing Then
                rbtnColorStandard.Checked = True
                Me.p_ElementFarbe = gDefault_Farbe_Vorgang
            Else
                ' If myColorARGB yields an empty Color, the element falls back to the default
                ' colour and the standard radio button.
                Dim TmpColor As Color = myColorARGB(.Farbe)
                If TmpColor <> Nothing Then
                    rbtnColor.Checked = True
                    Me.p_ElementFarbe = TmpColor
                Else
                    rbtnColorStandard.Checked = True
                    Me.p_ElementFarbe = gDefault_Farbe_Vorgang
                End If
            End If

            ' Eintragen der Abhängigkeiten
            dgvAbh.Rows.Clear()
            ' Each stored dependency becomes one grid row, and I1 serves as the row index. This
            ' relies on Rows.Clear having left only the new-entry row, so that Rows.Add places row
            ' I1 at index I1.
            If .Abh IsNot Nothing Then
                For I1 As Integer = 0 To .Abh.Length - 1 Step 1
                    With .Abh(I1)
                        ' Wert der Abh.Typen
                        Dim TypWert As String = gDok.Cbx_A_Displaytext_von_AbhTyp(.Typ)
                        ' Wert des Elementes
                        Dim ElementWert As String = gDok.Cbx_E_Displaytext_von_ElementID(.E_ID)

                        ' Wert der Differenz
                        Dim DiffWert As String = CStr(IIf(.Diff <> 0, .Diff.ToString, Nothing))
                        ' Wert der fortlaufenden Tage
                        Dim FTageWert As Boolean = .Diff_fT

                        ' Hinzufügen der nächsten Zeile
                        dgvAbh.Rows.Add()

                        Dim IndexX As Integer
                        ' Typ-Combobox suchen
                        IndexX = Array.IndexOf(mCombox_ListeTypAbh, TypWert)
                        ' If the display text is not in the list, the cell stays empty. On OK,
                        ' p_Abhängigkeiten then sees Nothing for that column.
                        If IndexX >= 0 Then
                            Dim DGVC As DataGridViewComboBoxCell
                            DGVC = dgvAbh.Rows.Item(I1).Cells(0)
                            DGVC.Value = DGVC.Items(IndexX)
                        End If

                        ' Element-Combobox suchen
                        IndexX = Array.IndexOf(mCombox_ListeElemente, ElementWert)
                        If IndexX >= 0 Then
                            Dim DGVC As DataGridViewComboBoxCell
                            DGVC = dgvAbh.Rows.Item(I1).Cells(1)
                            DGVC.Value = DGVC.Items(IndexX)
                        End If

                        ' Diff Wert
                        dgvAbh.Item(2, I1).Value = DiffWert
                        ' fortlaufende Tage
                        dgvAbh.Item(3, I1).Value = FTageWert
                    End With
                Next

            End If
        End With
    End Sub
    ''' <summary> Type = Vorgang, wenn Dauer > 0, sonst Meilenstein </summary>
    Private Sub p_Anzeigen_ElementTyp()
        Dim iTmp As Integer
        ' Empty or non-numeric text leaves iTmp at 0. For example, "" or "x" shows Meilenstein and
        ' "5" shows Vorgang.
        Integer.TryParse(tbxDauer.Text, iTmp)
        If iTmp = 0 Then
            lblElementTyp.Text = "Meilenstein"
        Else
            lblElementTyp.Text = "Vorgang"
        End If
    End Sub

    ''' <summary> Lese/Setze den Farbwert des Elementes, der oben im Textfeld angezeigt wird (min. 50% Gray) </summary>
    Private Property p_ElementFarbe As Color
        Get
            Return lblFarbeXX.BackColor
        End Get
        Set(value As Color)
            lblFarbeXX.BackColor = value
            ' The colour is compared by its gray tone against Color.Gray (R = 128). A dark colour
            ' such as navy gets white text, and a light one gets black.
            If myColorGrayTone(value).R < Color.Gray.R Then
                lblFarbeXX.ForeColor = Color.White
            Else
                lblFarbeXX.ForeColor = Color.Black
            End If
        End Set
    End Property

    Private Sub btnOK_Click(sender As Object, e As EventArgs) Handles btnOK.Click
        ' Name and dependencies are checked before anything is written to the element.
        If String.IsNullOrWhiteSpace(tbxText.Text) Then
            MsgBox("Der Vorgangsname muss angegeben werden", MsgBoxStyle.Critical, gTitel_MsgBox)
            Exit Sub
        End If
        Dim Abh As clsTP.E_Element.E_Element_Abh() = Nothing
        Dim ErrTxt As String = Me.p_Abhängigkeiten(mElPtr.ID, Abh)
        If ErrTxt IsNot Nothing Then
            MsgBox(ErrTxt, MsgBoxStyle.Critical, "Abhängigkeiten")
            Exit Sub
        End If

        With mElPtr
            ' The code is trimmed on both sides, the name only at the end. A box that is empty
            ' after trimming is stored as Nothing.
            .Code = p_Text_von_Textbox(tbxCode.Text.Trim)
            .Text = p_Text_von_Textbox(tbxText.Text.TrimEnd())
            ' Only the date part is kept, so any time of day from the picker is dropped.
            .Beginn = dtpBeginn.Value.Date
            ' A non-numeric duration is stored as 0.
            .Dauer = p_Integer_von_Textbox(tbxDauer.Text)
            .FTage = chkFTage.Checked

            .Betrag = p_Double_von_Textbox(tbxBetrag.Text)

            .Grafiktext = p_Text_von_Textbox(tbxGrafiktext.Text)

            ' Farbe
            If rbtnColorStandard.Checked Then
                .Farbe = Nothing
            Else
                ' A custom colour is stored as the hex text of myColorRGB. p_Anzeigen reads it
                ' back through myColorARGB.
                .Farbe = Hex(myColorRGB(Me.p_ElementFarbe))
            End If

            ' This can be Nothing when no grid row produced a valid dependency.
            .Abh = Abh
        End With

        Me.DialogResult = DialogResult.OK
        Me.Close()
    End Sub
    ''' <summary> Abhängigkeiten auf Gültigkeit prüfen und Abh mit Befüllen </summary>
    ''' <param name="ElementID">ID des Elementes, für welches die Abh. eingetragen werden soll</param>
    ''' <param name="Abh">Ausgabe: gefüllte Abh, im Fehlerfall = NOTHING. Bei Rückgabe = String, Length ist immer 0</param>
    ''' <returns>Fehlermitteilung, wenn Fehler erkannt wurde, sonst NOTHING</returns>
    Private Function p_Abhängigkeiten(ElementID As Integer, ByRef Abh As clsTP.E_Element.E_Element_Abh()) As String
        ' Abh is reset first, so an empty grid returns Nothing for both the message and the array.
        Abh = Nothing
        Dim Index As Integer = 0
        Try
            If dgvAbh.Rows.Count <= 0 Then Return Nothing
            ' Format: A_Typ, E_Element-ID, Diff-Value, Diff-fT
            Dim DGVC As DataGridViewComboBoxCell
            Dim ColAbhTyp, ColE, ColDiffValue, ColDiffFTage As Object
            Dim AbhTypText As String
            Dim ID_X As Integer
            Dim DiffWert As Integer
            Dim FtageWert As Boolean
            Dim TmpStr As String

            ' I1 is a 1-based row number used only in messages. It counts every row, including
            ' empty ones and the new-entry row.
            Dim I1 As Integer = 1
            For Each Row As DataGridViewRow In dgvAbh.Rows
                DGVC = Row.Cells.Item(0)
                ColAbhTyp = DGVC.Value

                DGVC = Row.Cells.Item(1)
                ColE = DGVC.Value

                ColDiffValue = Row.Cells.Item(2).Value
                ColDiffFTage = Row.Cells.Item(3).Value

                If Not (ColAbhTyp Is Nothing And ColE Is Nothing And ColDiffValue Is Nothing And ColDiffFTage Is Nothing) Then

                    ' A row with an element but no type maps to Nothing here. Nothing compares as
                    ' "" and differs from "- ", so such a row fails with "Typ der Abhängigkeit
                    ' fehlt". A row whose type text is "- " is skipped without any check.
                    AbhTypText = gDok.Cbx_A_AbhTyp_von_Displaytext(ColAbhTyp)

                    ID_X = gDok.Cbx_E_ElementID_von_Displaytext(ColE)

                    ' Assigning Nothing to an Integer gives 0, so an empty Diff cell means no
                    ' offset.
                    DiffWert = Nothing
                    If ColDiffValue IsNot Nothing Then
                        DiffWert = p_Integer_von_Textbox(ColDiffValue.ToString)
                    End If
                    FtageWert = False
                    If ColDiffFTage IsNot Nothing Then
                        ' The cell value is converted to text for parsing. A checked cell gives
                        ' "True", and anything unparseable stays False.
                        Boolean.TryParse(ColDiffFTage, FtageWert)
                    End If

                    If AbhTypText <> "- " Then
                        ' Es wurde eine Berechnung eingetragen.
                        ' Format: A_Typ, E_Element-ID, Diff-Value, Diff-fT
                        TmpStr = "Zeile " & I1.ToString & vbNewLine
                        If AbhTypText <> "EA" And AbhTypText <> "AA" And AbhTypText <> "EE" And AbhTypText <> "AE" Then
                            Return TmpStr & "Typ der Abhängigkeit fehlt"
                        ElseIf ID_X < 1 Then
                            Return TmpStr & "Das abhängige Element fehlt"
                        ElseIf ID_X = ElementID Then
                            Return TmpStr & "Das abhängige Element ist ungültig"
                        ElseIf gDok.ElementTyp(gDok.ElementIndex(ID_X)) = clsTP.enumElementTyp.Sammelvorgang Then
                            Return TmpStr & "Das abhängige Element darf kein Sammelvorgang sein"
                        Else
                            ' OK
                            Index += 1
                            ' The array grows by one for each valid row, so Index always equals
                            ' its length.
                            ReDim Preserve Abh(Index - 1)
                            Abh(Index - 1) = New clsTP.E_Element.E_Element_Abh
                            With Abh(Index - 1)
                                .Typ = AbhTypText
                                .E_ID = ID_X
                                .Diff = DiffWert
                                .Diff_fT = FtageWert
                            End With
                        End If
                    End If
                End If
                I1 += 1
            Next
            ' Vermeidung von doppelten Einträgen
            Dim I2, I3, IndexElId_I2 As Integer
            Dim ErrStr As String
            ' Every pair is compared. The same target twice is rejected even when the two rows
            ' have different types. The number in the message is the target's 1-based position,
            ' and it is left out when the target is not found.
            For I2 = 0 To Index - 2 Step 1
                For I3 = I2 + 1 To Index - 1 Step 1
                    If Abh(I2).E_ID = Abh(I3).E_ID Then
                        ' Doppelter Eintrag
                        IndexElId_I2 = gDok.ElementIndex(Abh(I2).E_ID)
                        ErrStr = Nothing
                        If IndexElId_I2 >= 0 Then ErrStr = "(Nr. " & (1 + IndexElId_I2).ToString & ") "
                        Return "Fehler in den Abhängigkeiten" & vbNewLine & vbNewLine &
                               String.Format("Auf einen Vorgang {0}wurde zweimal verwiesen.", ErrStr)
                    End If
                Next
            Next
            ' Test bzw. Suche nach Zirkelbezügen (Ringschluss)
            I2 = gDok.ElementIndex(ElementID)
            ' Each target is checked against dependencies already in the document. The new Abh has
            ' not been written to mElPtr at this point. The message names the target as position
            ' I3 + 1.
            For I1 = 0 To Index - 1 Step 1
                I3 = gDok.ElementIndex(Abh(I1).E_ID)
                If gDok.ElementAbhängigkeitVorhanden(I2, I3, I2) Then
                    ' Rekursiv wurde festgestellt, dass beim Aufbau der Abhängigkeiten 
                    ' Element I3 bereits vom Anfang des Elementes I2 abhängig ist.
                    ' Es ergibt sich also ein Zirkelbezug.
                    Return "Fehler in den Abhängigkeiten" & vbNewLine & vbNewLine &
                               String.Format("Im Vorgang Nr. {0} ist bereits eine Abhängigkeit mit diesem Vorgang.", 1 + I3) &
                               vbNewLine & "Damit ergibt sich ein Zirkelbezug."
                End If
            Next

            Return Nothing
        Catch ex As Exception
            ' Any exception while reading the grid gives this general message. btnOK_Click then
            ' stops, so a partly filled Abh is never stored.
            Return "Fehler bei der Tabelle der Abhängigkeiten"
        End Try
    End Function

    ''' <summary>
    ''' Blank fields are stored as Nothing rather than as an empty string.
    ''' </summary>
    Private Function p_Text_von_Textbox(Text As String) As String
        If Not String.IsNullOrEmpty(Text) Then
            Return Text
        Else
            Return Nothing
        End If
    End Function
    ''' <summary>
    ''' Nothing converts to 0 for an Integer. For example, "12" gives 12 and "abc" gives 0.
    ''' </summary>
    Private Function p_Integer_von_Textbox(Text As String) As Integer
        Dim Wert As Integer
        If Integer.TryParse(Text, Wert) Then
            Return Wert
        Else
            Return Nothing
        End If
    End Function
    ''' <summary>
    ''' Double.TryParse uses the current culture. Text it rejects falls back to Val, which reads the
    ''' leading number with a period as the decimal point, for example "12.5x" gives 12.5. If Val
    ''' fails, the result is 0.
    ''' </summary>
    Private Function p_Double_von_Textbox(Text As String) As Double
        Dim Wert As Double
        If Double.TryParse(Text, Wert) Then
            Return Wert
        Else
            Try
                Return Val(Text)
            Catch ex As Exception
                Return 0
            End Try
        End If
    End Function
    ''' <summary> Comboboxen der neuen Zeile mit den Auswahllisten befüllen </summary>
    Private Sub p_dgvAbh_RowAdded(RowIndex As Integer)
        Dim DGVC As DataGridViewComboBoxCell
        If mCombox_ListeTypAbh IsNot Nothing Then
            DGVC = dgvAbh.Rows.Item(RowIndex).Cells(0)
            If DGVC.Items.Count = 0 Then
                DGVC.Items.AddRange(mCombox_ListeTypAbh)
            End If
        End If

        If mCombox_ListeElemente IsNot Nothing Then
            DGVC = dgvAbh.Rows.Item(RowIndex).Cells(1)
            If DGVC.Items.Count = 0 Then
                DGVC.Items.AddRange(mCombox_ListeElemente)
            End If
        End If
    End Sub
    Private Sub dgvAbh_RowsAdded(sender As Object, e As DataGridViewRowsAddedEventArgs) Handles dgvAbh.RowsAdded
        ' One event can report several consecutive rows, starting at e.RowIndex, and each of them
        ' is filled.
        For I1 As Integer = 0 To e.RowCount - 1 Step 1
            p_dgvAbh_RowAdded(e.RowIndex + I1)
        Next
    End Sub
    Private Sub dgvAbh_CellValueChanged(sender As Object, e As DataGridViewCellEventArgs) Handles dgvAbh.CellValueChanged

        If e.ColumnIndex = 0 Then
            ' Ist in Abh die Auswahl EA, AA, EE, AE getroffen, so setzen, wenn im Element noch nicht gesetzt, das erste richtige
            Try
                Dim DGVC As DataGridViewComboBoxCell
                DGVC = dgvAbh.Rows(e.RowIndex).Cells(0)
                Dim AbhTypText As String = gDok.Cbx_A_AbhTyp_von_Displaytext(DGVC.Value)
                ' A type whose display text maps to Nothing preselects no element.
                If AbhTypText Is Nothing Then Exit Sub
                DGVC = dgvAbh.Rows(e.RowIndex).Cells(1)
                ' An element the user has already chosen is never overwritten.
                If DGVC.Value IsNot Nothing Then Exit Sub
                ' Entries ending in a tab plus "   ***" are never chosen. The entry just before the
                ' first marker is used. An empty list, or any error here, leaves the cell unchanged.
                For I1 As Integer = 0 To mCombox_ListeElemente.Length - 1 Step 1
                    ' Example: for the list {"A", "B", "S" & vbTab & "   ***"}, the loop stops at
                    ' index 2 and selects "B". If the list has no marker, the loop ends without
                    ' selecting anything.
                    If mCombox_ListeElemente(I1).EndsWith(vbTab & "   ***") Then
                        ' Es soll kein "***" sondern nur Vorgänge und Meilensteine angezeigt werden
                        If I1 > 0 Then
                            DGVC.Value = DGVC.Items(I1 - 1)
                        End If
                        Exit For
                    End If
                Next
            Catch ex As Exception

            End Try
        End If
    End Sub

    ''' <summary> Farbauswahl </summary>
    Private Sub btnColorWahl_Click(sender As Object, e As EventArgs) Handles btnColorWahl.Click
        Using CuDi As New ColorDialog()
            ' The custom colours come from every element in the document. The result is Nothing
            ' when no element has a colour.
            CuDi.CustomColors = p_AlleElementFarben_CustomColors_BGR()

            CuDi.Color = p_ElementFarbe
            If CuDi.ShowDialog = DialogResult.OK Then
                ' Choosing a colour also switches to the custom radio button, so OK stores that
                ' colour instead of the default.
                p_ElementFarbe = CuDi.Color
                rbtnColor.Checked = True
            End If
        End Using
    End Sub
    ''' <summary> Alle in Doc vorkommenden Farben des Types "&HBBGGRR"
    ''' können im Farbdialog vor CTRL-C als CustomColor verwendet werden </summary>
    Private Function p_AlleElementFarben_CustomColors_BGR() As Integer()
        ' ColorDialog.CustomColors takes integers in BGR order. For example, R=255, G=128, B=0
        ' gives 0*65536 + 128*256 + 255 = 33023.
        Dim CCs As Integer() = Nothing
        Dim CCAnz As Integer = 0

        For I1 As Integer = 0 To gDok.ElementAnzahl - 1 Step 1
            Dim TmpColorStr As String = gDok(I1).Farbe
            ' Elements without a colour are skipped, as are colour strings that myColorARGB turns
            ' into an empty Color.
            If TmpColorStr = Nothing Then Continue For
            Dim col As Color = myColorARGB(TmpColorStr)

            If col <> Nothing Then
                Dim NewBGR As Integer = col.B * 65536 + col.G * 256 + col.R
                ' Prüfen auf Doppelter Eintrag
                Dim dblItem As Boolean = False
                ' Duplicates are found by a linear search over the entries collected so far, so
                ' each colour appears once.
                For I2 As Integer = 0 To CCAnz - 1 Step 1
                    If CCs(I2) = NewBGR Then
                        dblItem = True
                        Exit For
                    End If
                Next
                If Not dblItem Then
                    CCAnz += 1
                    ReDim Preserve CCs(CCAnz - 1)
                    CCs(CCAnz - 1) = NewBGR
                End If
            End If

        Next

        Return CCs
    End Function

    Private Sub tbxDauer_TextChanged(sender As Object, e As EventArgs) Handles tbxDauer.TextChanged
        ' This keeps the Vorgang/Meilenstein label in step with the duration while the user types.
        p_Anzeigen_ElementTyp()
    End Sub

    Private Sub frmVorgang_HelpButtonClicked(sender As Object, e As CancelEventArgs) Handles Me.HelpButtonClicked
        Hilfe_Aufrufen(Me, Nothing)
        ' Cancelling the event keeps the form from switching to the context-help cursor after the
        ' help has been opened.
        e.Cancel = True
    End Sub
    Private Sub frmVorgang_HelpRequested(sender As Object, hlpevent As HelpEventArgs) Handles Me.HelpRequested
        Hilfe_Aufrufen(Me, Nothing)
    End Sub

    Private Sub frmVorgang_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' Under Mono the row for new entries gets no RowsAdded, and the grid makes it anew when its
        ' BindingContext first comes up; so that is fetched first, then the row's lists are filled.
        If dgvAbh.BindingContext IsNot Nothing Then p_dgvAbh_RowAdded(dgvAbh.NewRowIndex)
    End Sub
End Class
