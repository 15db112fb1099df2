''' <summary>
''' Main window of a schedule editor: the open plan lives in the shared gDok, and gAnzeige draws it
''' into four picture boxes, a table and a calendar, each with a header strip. Menu, keyboard and
''' mouse handlers change the selected element mAktuellesElementIndex or the elements of gDok, then
''' repaint through the p_NeuAnzeigen_ methods. Their Paint handlers pass the selection and the
''' temporary insert and hover markers to gAnzeige. p_KalenderStart_Setzen keeps the calendar's
''' first day in step across the date picker, the horizontal scroll bar and gAnzeige, and the
''' vertical scroll bar carries the first table row. Edits push entries onto a ten-slot undo stack,
''' which a reset, opening a file and each file write clear, and p_AbhängigkeitTesten has gAbh
''' recheck dependencies after inserts, changes and undo.
''' </summary>
Public Class frmMain

#Region "Variable declarations"

    ''' <summary>
    ''' Index into gDok of the selected element, or -1 when nothing is selected. A reset sets -1,
    ''' and the keyboard handler ignores every key while it is negative.
    ''' </summary>
    Private mAktuellesElementIndex As Integer

    ''' <summary>
    ''' Insert marker for the table painter, set only while an insert dialog is open. It holds the
    ''' row index plus one, so 0 means no marker, and _tmp_AnzeigenElementEinfügenDanach tells
    ''' whether the new element goes after that place.
    ''' </summary>
    Private _tmp_AnzeigenElementEinfügen As Integer
    Private _tmp_AnzeigenElementEinfügenDanach As Boolean
    ''' <summary>
    ''' Last mouse position over a dependency end point in the calendar, handed to the calendar
    ''' painter. The pair 0 and 0 means none, and MouseMove resets both to 0 once the mouse leaves
    ''' such a point.
    ''' </summary>
    Private _tmp_Anzeigen_Kalender_MousPosX As Integer
    Private _tmp_Anzeigen_Kalender_MousPosY As Integer

    ''' <summary>
    ''' Calendar block rectangles, their element indices and the count of valid entries. They are
    ''' passed to gAnzeige.Anzeigen_Kalender on every paint, and this form only reads them, in the
    ''' tooltip code, where rectangle i belongs to element _KalBlk_EId(i).
    ''' </summary>
    Private _KalBlk_Rect() As RectangleF
    Private _KalBlk_EId() As Integer
    Private _KalBlk_Anz As Integer

#End Region


#Region "Me, Neu, Öffnen, Schliessen, Speichern, Speichern unter"

    Public Sub New()

        ' This call is required by the designer.
        InitializeComponent()

        ' The menu entry for development functions is shown only when EntwicklungsUmgebung reports
        ' the development environment.
        If EntwicklungsUmgebung() Then
            mnuHilfeProgrammierung.Visible = True
        End If
        ' Sets mOS_ist_Windows7 first, because the click handlers, the wheel forwarding and the
        ' info box read it later.
        p_Ini_Windows7()

        ' The tool strip is narrowed to 10 pixels and the calendar panel moves left by the freed
        ' width while growing by the same amount, so its right edge stays put. Example: panel Left
        ' 150 gives b = 150 - 11 = 139, so Left becomes 11 and Width grows by 139. Any non-zero b
        ' counts as True, so a negative one moves the panel right instead.
        panTools.Width = 10
        Dim b As Integer = panKalender.Left - (panTools.Width + 1)
        If b Then
            panKalender.Left -= b : panKalender.Width += b
        End If

        ' gAnzeige is created only after InitializeComponent, which is why the resize handlers
        ' check it for Nothing. It must exist before the reset, whose repaint and
        ' p_KalenderStart_Setzen use it.
        gAnzeige = New clsAnzeige(vsbKal)

        p_Terminplan_und_Anzeige_Zurücksetzen()
    End Sub

    ''' <summary>
    ''' The info panel and the status strip are hidden at load, and panKalender takes their room: it
    ''' moves up by the info panel's height and grows by that height plus the status strip's.
    ''' </summary>
    Private Sub frmMain_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Dim ph As Integer = panInfo.Height
        With panKalender
            .Location = New Point(.Location.X, .Location.Y - ph)
            .Size = New Size(.Size.Width, .Size.Height + ph)
        End With
        panInfo.Visible = False

        Dim sh As Integer = StatusStrip1.Height
        With panKalender
            .Size = New Size(.Size.Width, .Height + sh)
        End With
        StatusStrip1.Visible = False
    End Sub

    ''' <summary>
    ''' Runs once the window is visible: login first, then a file given at startup. A refused login
    ''' closes the window before any file is opened.
    ''' </summary>
    Private Sub frmMain_Shown(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Shown

        If EntwicklungsUmgebung() Then
            ' In the development environment the login is skipped unless Shift, Ctrl and Alt are
            ' all held while the window appears; holding all three takes the normal login path.
            If Not (My.Computer.Keyboard.ShiftKeyDown And My.Computer.Keyboard.CtrlKeyDown And My.Computer.Keyboard.AltKeyDown) Then
                ' login abgeschaltet
                gBenutzername = "Hans Muster, Architekt"
                p_Teste_Datei_bei_Programmstart()
                Exit Sub
            End If
        End If

        '-- Login-Daten
        Using fLogin As New frmLogin
            ' Aufruf returning False closes the form and skips the startup file.
            If Not fLogin.Aufruf(Me) Then
                Me.Close()
                Exit Sub
            End If
        End Using
        p_Teste_Datei_bei_Programmstart()
    End Sub

    ''' <summary>
    ''' Chooses a file to open at startup. Outside the development environment only a command line
    ''' of exactly one argument opens a file, and none or several open nothing. In the development
    ''' environment a fixed path is opened instead.
    ''' </summary>
    Private Sub p_Teste_Datei_bei_Programmstart()
        gDatei_bei_Programmstart = Nothing

        If EntwicklungsUmgebung() Then
            p_DateiÖffnenBeiProgrammstart("E:\Daten\BRIROTEC\Abh.brirotec")
        Else
            If My.Application.CommandLineArgs IsNot Nothing Then
                If My.Application.CommandLineArgs.Count = 1 Then
                    p_DateiÖffnenBeiProgrammstart(My.Application.CommandLineArgs(0))
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Hands the name to p_DateiÖffnen through gDatei_bei_Programmstart, which that method reads
    ''' and clears, so later opens go back to the file dialog. Refresh and DoEvents paint the window
    ''' and the wait cursor before the load starts. Any exception is dropped, and Finally always
    ''' restores the cursor.
    ''' </summary>
    Private Sub p_DateiÖffnenBeiProgrammstart(Dateiname As String)
        Try
            Me.Refresh()
            Use_WaitCursor(True)
            Application.DoEvents()

            gDatei_bei_Programmstart = Dateiname
            p_DateiÖffnen()

        Catch ex As Exception

        Finally
            Use_WaitCursor(False)
            Application.DoEvents()
        End Try
    End Sub

    Private Sub frmMain_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        ' Closing saves an open plan, and is cancelled when the plan could not be saved.
        gProg1000NurLesenMeldung = False
        If gDok.TerminplanVorhanden AndAlso Not p_DateiSpeichern() Then e.Cancel = True
    End Sub

    ''' <summary>
    ''' After the window has closed, the license is handed back through LizenzInternet_zurückgeben,
    ''' except in the development environment and while gProg1000NurLesenStatus is set.
    ''' </summary>
    Private Sub frmMain_Closed(sender As Object, e As EventArgs) Handles Me.Closed
        If EntwicklungsUmgebung() Then Exit Sub

        If gProg1000NurLesenStatus Then Exit Sub
        LizenzInternet_zurückgeben(gLizenzCode, gLizenzPasswort)
    End Sub

    ''' <summary>
    ''' Moving the window repaints both table and calendar.
    ''' </summary>
    Private Sub frmMain_Move(sender As Object, e As EventArgs) Handles Me.Move
        p_NeuAnzeigen_Tabelle_und_Kalender()
    End Sub

    ''' <summary>
    ''' Keyboard control of the selection. Up and Down move the selection to the next visible row,
    ''' or with Ctrl move the element itself. Ctrl with keypad plus or minus changes the duration by
    ''' one. Left and Right collapse or expand a summary task, and Left on a subtask jumps to a
    ''' summary task. e.Handled is set in every case except keypad plus and minus without Ctrl, and
    ''' Left and Right on a plain task.
    ''' </summary>
    Private Sub frmMain_KeyDown(ByVal sender As Object, ByVal e As KeyEventArgs) Handles Me.KeyDown
        If mAktuellesElementIndex < 0 Then Exit Sub

        If e.KeyCode = Keys.Down Then
            If e.Control Then
                p_ElementeVerschiebenNachUnten()
            Else
                p_ElementIndexNachUnten()
            End If
            e.Handled = True
            Exit Sub
        End If

        If e.KeyCode = Keys.Up Then
            If e.Control Then
                p_ElementeVerschiebenNachOben()
            Else
                p_ElementIndexNachOben()
            End If
            e.Handled = True
            Exit Sub
        End If

        ' Keys.Add and Keys.Subtract are the numeric keypad keys. With Ctrl they are consumed even
        ' when the duration option is off, but then nothing changes.
        If e.KeyCode = Keys.Add Or e.KeyCode = Keys.Subtract Then
            If e.Control Then
                If gOption_DauerImKalenderAnzeigen Then
                    Dim i As Integer
                    If e.KeyCode = Keys.Add Then
                        i = 1
                    Else
                        i = -1
                    End If
                    p_Dauer_Ändern_und_Anzeigen(mAktuellesElementIndex, i)
                End If
                e.Handled = True
                Exit Sub
            End If
        End If

        If e.KeyCode = Keys.Left Or e.KeyCode = Keys.Right Then
            Dim eTyp As clsTP.enumElementTyp = gDok.ElementTyp(mAktuellesElementIndex)
            ' On a summary task Left only collapses an expanded one and Right only expands a
            ' collapsed one. ok stays False otherwise, so no repaint happens.
            If eTyp = clsTP.enumElementTyp.Sammelvorgang Then
                Dim ok As Boolean = False
                If e.KeyCode = Keys.Left Then
                    If Not gDok.Element(mAktuellesElementIndex).Verbergen Then
                        gDok.Element(mAktuellesElementIndex).Verbergen = True
                        ok = True
                    End If
                Else
                    If gDok.Element(mAktuellesElementIndex).Verbergen Then
                        gDok.Element(mAktuellesElementIndex).Verbergen = False
                        ok = True
                    End If
                End If

                If ok Then p_NeuAnzeigen_Tabelle_und_Kalender()
                e.Handled = True

            End If

            ' For a subtask only Left acts; Right is consumed without effect.
            If eTyp = clsTP.enumElementTyp.Teilvorgang Then
                Dim ok As Boolean = False
                If e.KeyCode = Keys.Left Then
                    ' nach links = Teilvorgang aufgehen -> Sammelvorgang
                    For i As Integer = mAktuellesElementIndex - 1 To 0 Step -1
                        If gDok.ElementTyp(i) = clsTP.enumElementTyp.Sammelvorgang Then
                            mAktuellesElementIndex = i
                            ok = True
                            Exit For
                        End If
                    Next
                End If

                If ok Then p_NeuAnzeigen_Tabelle_und_Kalender_Element()
                e.Handled = True
            End If
        End If
    End Sub

#End Region


#Region "Hilfsfunktionen für diverse Funktionen"

    ''' <summary>
    ''' Scrolls the table so that the given element's row lies inside the shown window. The row is
    ''' the element's position in gDok.ListeElementeSichtbar. An element missing from that list,
    ''' such as one hidden in a collapsed summary task, causes no scrolling.
    ''' </summary>
    Private Sub p_AnsichtElementSichtbar(ByVal ElementIndex As Integer)

        If ElementIndex = -1 Then Exit Sub

        Dim ListeElementeSichtbar() As Integer = gDok.ListeElementeSichtbar
        If ListeElementeSichtbar Is Nothing Then Exit Sub

        ' Example: first shown row 10 with 20 rows shown covers rows 10 to 29. Position 5 passes
        ' 10 - 5 = 5 to p_ScrollUpDown, and position 35 passes 29 - 35 = -6, so a positive count
        ' moves the window toward the top.
        Dim ok As Integer = Array.IndexOf(ListeElementeSichtbar, ElementIndex)
        If ok = -1 Then Exit Sub

        Dim ersteDatenzeile As Integer = gAnzeige.ErsteDatenzeile
        If ok < ersteDatenzeile Then
            p_ScrollUpDown(ersteDatenzeile - ok)
        Else
            Dim letzteDatenzeile As Integer = ersteDatenzeile + gAnzeige.Tabelle_Zeilenanzahl - 1
            If ok > letzteDatenzeile Then
                p_ScrollUpDown(letzteDatenzeile - ok)
            End If
        End If

    End Sub

    ''' <summary>
    ''' Moves the selection to the element in the previous visible row. Index 0 or no selection
    ''' stops at once, and p_SichtbaresElement returns -1 when no such row exists.
    ''' </summary>
    Private Sub p_ElementIndexNachOben()
        If mAktuellesElementIndex <= 0 Then Exit Sub

        Dim ok As Integer = p_SichtbaresElement(mAktuellesElementIndex, -1)
        If ok < 0 Then Exit Sub

        mAktuellesElementIndex = ok

        p_NeuAnzeigen_Tabelle_und_Kalender_Element()
    End Sub

    ''' <summary>
    ''' Moves the selection to the element in the next visible row; the last element stops at once.
    ''' </summary>
    Private Sub p_ElementIndexNachUnten()
        If mAktuellesElementIndex >= gDok.ElementAnzahl - 1 Then Exit Sub

        Dim ok As Integer = p_SichtbaresElement(mAktuellesElementIndex, 1)
        If ok < 0 Then Exit Sub

        mAktuellesElementIndex = ok

        p_NeuAnzeigen_Tabelle_und_Kalender_Element()
    End Sub

#End Region


#Region "Anzeigen"

    Private Sub panKalender_Resize(sender As Object, e As EventArgs) Handles panKalender.Resize
        p_NeuAnzeigen_Tabelle_und_Kalender()
    End Sub

    Private Sub picTabKopf_Paint(sender As Object, e As PaintEventArgs) Handles picTabKopf.Paint
        gAnzeige.Anzeigen_Tabelle_Kopf(e.Graphics)
    End Sub

    Private Sub picTab_Paint(sender As Object, e As PaintEventArgs) Handles picTab.Paint
        ' Besides the selection, the painter gets the insert marker that
        ' p_ElementEinfügen_OrtAnzeigen sets while an insert dialog is open.
        gAnzeige.Anzeigen_Tabelle(e.Graphics, mAktuellesElementIndex, _tmp_AnzeigenElementEinfügen, _tmp_AnzeigenElementEinfügenDanach)
    End Sub

    Private Sub picKalKopf_Paint(sender As Object, e As PaintEventArgs) Handles picKalKopf.Paint
        gAnzeige.Anzeigen_Kalender_Kopf(e.Graphics)
    End Sub

    Private Sub picKal_Paint(sender As Object, e As PaintEventArgs) Handles picKal.Paint
        ' The calendar painter also gets the hover position of a dependency end point and the
        ' block arrays that the tooltip code searches later.
        gAnzeige.Anzeigen_Kalender(e.Graphics, mAktuellesElementIndex, _tmp_Anzeigen_Kalender_MousPosX, _tmp_Anzeigen_Kalender_MousPosY, _KalBlk_Rect, _KalBlk_EId, _KalBlk_Anz)
    End Sub

    ''' <summary>
    ''' gAnzeige is Nothing until the end of New, so resizes before that are ignored.
    ''' </summary>
    Private Sub picTabKopf_Resize(sender As Object, e As EventArgs) Handles picTabKopf.Resize
        If gAnzeige Is Nothing Then Exit Sub
        gAnzeige.Resize_TabKopf(CType(sender, PictureBox))
    End Sub

    Private Sub picTab_Resize(sender As Object, e As EventArgs) Handles picTab.Resize
        If gAnzeige Is Nothing Then Exit Sub
        gAnzeige.Resize_Tab(CType(sender, PictureBox))
    End Sub

    Private Sub picKalKopf_Resize(sender As Object, e As EventArgs) Handles picKalKopf.Resize
        If gAnzeige Is Nothing Then Exit Sub
        gAnzeige.Resize_KalKopf(CType(sender, PictureBox))
    End Sub

    Private Sub picKal_Resize(sender As Object, e As EventArgs) Handles picKal.Resize
        If gAnzeige Is Nothing Then Exit Sub
        gAnzeige.Resize_Kal(CType(sender, PictureBox))
    End Sub

    ''' <summary>
    ''' Double-clicking a calendar block opens that element's dialog. Nothing happens while a rubber
    ''' line is being drawn or when no block is under the mouse.
    ''' </summary>
    Private Sub picKal_MouseDoubleClick(sender As Object, e As MouseEventArgs) Handles picKal.MouseDoubleClick
        If gAnzeige.Gummilinie_IstAktiv Then Exit Sub

        Dim ElementIndex As Integer = gAnzeige.Kalender_MousePos_IstElement(e.X, e.Y)
        If ElementIndex < 0 Then Exit Sub

        p_ElementEigenschaften(ElementIndex)
    End Sub

#End Region


#Region "Verändern"

    ''' <summary>
    ''' Raised while p_MouseWheel_Ctrl_InKalender writes the zoom spin box, so
    ''' NumericUpDown1_ValueChanged returns early. The scale is already in gAnzeige, and the repaint
    ''' follows from the date picker.
    ''' </summary>
    Private _Function_MouseWheel_Ctrl_ As Boolean = False

    ''' <summary>
    ''' Takes the whole-number scale from the spin box into gAnzeige and repaints only the calendar.
    ''' </summary>
    Private Sub NumericUpDown1_ValueChanged(sender As Object, e As EventArgs) Handles NumericUpDown1.ValueChanged
        If _Function_MouseWheel_Ctrl_ Then Exit Sub
        If gAnzeige Is Nothing Then Exit Sub
        Dim value As Integer = CType(CType(sender, NumericUpDown).Value, Integer)

        gAnzeige.Kalender_Skalierung = value
        p_NeuAnzeigen_Kalender()
    End Sub

    ''' <summary>
    ''' A date picked by the user becomes the calendar start. Passing the picker as sender makes
    ''' p_KalenderStart_Setzen re-anchor the scroll bar at that date.
    ''' </summary>
    Private Sub dtpKalenderStart_ValueChanged(sender As Object, e As EventArgs) Handles dtpKalenderStart.ValueChanged
        If _Function_MouseWheel_Ctrl_ Then Exit Sub
        Dim value As Date = CType(sender, DateTimePicker).Value

        p_KalenderStart_Setzen(value, sender)
    End Sub

    Private Sub hsbKal_ValueChanged(sender As Object, e As EventArgs) Handles hsbKal.ValueChanged

        ' Tag holds the anchor date that p_KalenderStart_Setzen stores. Until the first call it is
        ' Nothing, and scrolling is ignored.
        If hsbKal.Tag Is Nothing Then Exit Sub

        Dim indexDatum As Date = CType(hsbKal.Tag, Date)
        Dim value As Integer = CType(sender, HScrollBar).Value

        ' hsbKal.Value kann nur zwischen 1 und 738 betragen.
        ' um 365 wird der Wert verändert

        If value = 365 AndAlso dtpKalenderStart.Value.Date = indexDatum Then Exit Sub

        ' The offset in days is value - 365. Example: value 372 starts the calendar 7 days after
        ' the anchor, and value 1 starts it 364 days before. Value 365 returns early only while the
        ' calendar already starts at the anchor; scrolled back to 365, it returns to the anchor.
        Dim Datum As Date = DateAdd(DateInterval.Day, value - 365, indexDatum)
        ' With the scroll bar as sender only the date picker is updated, so the anchor stays and
        ' further scrolling is still measured from it.
        p_KalenderStart_Setzen(Datum, sender)
    End Sub

    ''' <summary>
    ''' A table click runs the same code as a calendar click. On Windows 7 focus then moves to
    ''' lblWindows7, whose MouseWheel handler passes later wheel turns to the box under the mouse.
    ''' </summary>
    Private Sub picTab_MouseClick(sender As Object, e As MouseEventArgs) Handles picTab.MouseClick
        pKalender_MouseClick(sender, e)
        If mOS_ist_Windows7 Then
            Me.lblWindows7.Focus()
        End If
    End Sub

    Private Sub picKal_MouseClick(sender As Object, e As MouseEventArgs) Handles picKal.MouseClick
        ' While a calendar drag is active the click is ignored.
        If gAnzeige.KalenderVerschieben_IstAktiv Then Exit Sub
        pKalender_MouseClick(sender, e)
        If mOS_ist_Windows7 Then
            Me.lblWindows7.Focus()
        End If
    End Sub

    ''' <summary>
    ''' Shared click handling for the table and the calendar, which show the same rows, so the row
    ''' comes from Y alone. A click on a row selects its element unless Shift or Ctrl is held. In
    ''' the table a click can also toggle a summary task or open a context menu. In the calendar a
    ''' click on a dependency end point opens a menu for removing those dependencies.
    ''' </summary>
    Private Sub pKalender_MouseClick(sender As Object, e As MouseEventArgs)
        If gAnzeige.Gummilinie_IstAktiv Then Exit Sub

        Dim zeile As Integer = gAnzeige.Tabelle_MousePosY_IstZeile(e.Y)
        Dim ElementIndex As Integer
        If zeile >= 0 Then
            ElementIndex = gAnzeige.Tabelle_Zeile_IstElement(zeile)
            If ElementIndex >= 0 Then

                '-- Sammelvorgangselement ein/ausklappen
                If sender Is picTab Then
                    ' A click in the expand and collapse area of a summary row only toggles it and
                    ' leaves the selection unchanged.
                    If gDok.ElementTyp(ElementIndex) = clsTP.enumElementTyp.Sammelvorgang AndAlso
                            gAnzeige.Tabelle_MousePosX_IstExpCol(e.X) Then
                        With gDok.Element(ElementIndex)
                            .Verbergen = Not .Verbergen
                        End With
                        p_NeuAnzeigen_Tabelle_und_Kalender()
                        Exit Sub
                    End If
                End If

                '-- Aktueller Vorgang verändern
                If Not My.Computer.Keyboard.ShiftKeyDown Then
                    ' With Shift or Ctrl held, the selection stays where it was, but the view is
                    ' still repainted.
                    If Not My.Computer.Keyboard.CtrlKeyDown Then
                        mAktuellesElementIndex = ElementIndex
                    End If
                End If
                p_NeuAnzeigen_Tabelle_und_Kalender()

            End If
        End If

        If sender Is picTab Then
            If ElementIndex >= 0 Then
                ' Right-click menus: an expanded summary task gets ctx2mnu_Element, which can add
                ' a subtask, and every other element gets ctx1mnu_Element. The test reads the
                ' selection, which the click has just set unless Shift or Ctrl was held.
                If e.Button = Windows.Forms.MouseButtons.Right Then
                    If gDok.ElementTyp(mAktuellesElementIndex) = clsTP.enumElementTyp.Sammelvorgang AndAlso
                            Not gDok.Element(mAktuellesElementIndex).Verbergen Then
                        ctx2mnu_Element.Show(CType(sender, Control), e.X, e.Y)
                    Else
                        ctx1mnu_Element.Show(CType(sender, Control), e.X, e.Y)
                    End If
                End If
            End If

        ElseIf sender Is picKal Then
            '-- Kreis mit berechneter Abhängigkeit unter Cursor

            If gAnzeige.AbhängigkeitsEndpunkt(e.X, e.Y) Then
                ' The end point list has one line per dependency, with lines split by CR LF and
                ' fields by tab. Field 0 is the index of the element holding the dependency, field
                ' 1 goes to Element_TextAbhängigkeit, and field 2 is the index of the element it
                ' refers to. Blank lines are skipped.
                Dim v() As String = Split(gAnzeige.AbhängigkeitsEndpunkt_Liste(e.X, e.Y), vbCrLf)

                ' The dropdown is rebuilt on each click, so it lists only the dependencies at this
                ' point.
                Dim items As ToolStripItemCollection = ctx3mnu_AbhängigkeitEntfernen.DropDownItems
                items.Clear()

                For Each a As String In v
                    If String.IsNullOrWhiteSpace(a) Then Continue For
                    Dim b() As String = Split(a, vbTab)
                    Dim ae_index As Integer = CInt(b(0))
                    Dim v1 As String = b(1)
                    Dim ze_index As Integer = CInt(b(2))
                    Dim text_abh As String = gDok.Element_TextAbhängigkeit(v1, ae_index, ze_index)

                    Dim ctxItem As New ToolStripMenuItem(text_abh)
                    ' The whole line is kept in Tag and parsed again by ctx3mnu_Vx_Click.
                    ctxItem.Tag = a
                    AddHandler ctxItem.Click, AddressOf Me.ctx3mnu_Vx_Click

                    items.Add(ctxItem)
                Next

                ctx3mnu_Element.Show(CType(sender, Control), e.X, e.Y)
            End If

        End If

    End Sub

    ''' <summary>
    ''' Removes the dependency chosen in the end point menu. The copy of the holding element is
    ''' taken before the removal, so the undo entry restores the list as it was. Nothing is recorded
    ''' when no entry referring to the second element is found.
    ''' </summary>
    Private Sub ctx3mnu_Vx_Click(sender As Object, e As EventArgs)
        Dim v() As String = Split(CType(sender, ToolStripMenuItem).Tag.ToString, vbTab)
        Dim ae_index As Integer = CInt(v(0))
        Dim ze_index As Integer = CInt(v(2))
        Dim elem As clsTP.E_Element = gDok.Element(ae_index).DeepCopy

        If p_Abh_Entfernen(ae_index, ze_index) Then
            GoBack_Elem_geändert("Abhängigkeit löschen", elem.Text, ae_index, elem)
            p_AbhängigkeitTesten()
            p_NeuAnzeigen_Tabelle_und_Kalender()
        End If
    End Sub

    ''' <summary>
    ''' Every change of the first table row goes through this handler, including those from
    ''' p_ScrollUpDown and the calendar drag. While the bar is disabled, the value is ignored.
    ''' </summary>
    Private Sub vsbKal_ValueChanged(sender As Object, e As EventArgs) Handles vsbKal.ValueChanged
        If Not vsbKal.Enabled Then Exit Sub

        gAnzeige.ErsteDatenzeile = CType(sender, VScrollBar).Value
        p_NeuAnzeigen_Tabelle_und_Kalender()
    End Sub

    Private Sub picTab_MouseWheel(sender As Object, e As MouseEventArgs) Handles picTab.MouseWheel
        If gAnzeige.Gummilinie_IstAktiv Then Exit Sub
        ' Whole wheel notches: with the usual step of 120, a delta of -360 passes -3 and a delta
        ' of 240 passes 2, and a delta smaller than one step gives 0.
        Dim numberDatentabellenZeilenUpDown As Integer = e.Delta \ SystemInformation.MouseWheelScrollDelta

        p_ScrollUpDown(numberDatentabellenZeilenUpDown)
    End Sub

    Private Sub picKal_MouseWheel(sender As Object, e As MouseEventArgs) Handles picKal.MouseWheel
        If gAnzeige.Gummilinie_IstAktiv Then Exit Sub
        Dim numberDatentabellenZeilenUpDown As Integer = e.Delta \ SystemInformation.MouseWheelScrollDelta

        ' Ctrl with the wheel zooms the calendar around the mouse position instead of scrolling.
        If My.Computer.Keyboard.CtrlKeyDown Then
            p_MouseWheel_Ctrl_InKalender(e.X, e.Y, numberDatentabellenZeilenUpDown)
        Else
            p_ScrollUpDown(numberDatentabellenZeilenUpDown)
        End If
    End Sub

    ''' <summary>
    ''' Asks gAnzeige for the first row after moving AnzahlZeilen rows. Only a changed value is
    ''' written to the scroll bar, whose ValueChanged stores it and repaints.
    ''' </summary>
    Private Sub p_ScrollUpDown(AnzahlZeilen As Integer)
        Dim altZeile As Integer = gAnzeige.ErsteDatenzeile
        Dim neuZeile As Integer = gAnzeige.ErsteDatenzeile_ScrollUpDown(AnzahlZeilen)

        If neuZeile <> altZeile Then
            vsbKal.Value = neuZeile
        End If
    End Sub

    ''' <summary>
    ''' Zooms while keeping the date under the mouse in place. The date at MousePosX is read before
    ''' the scale changes, and a scale that comes out the same as before stops here.
    ''' </summary>
    Private Sub p_MouseWheel_Ctrl_InKalender(MousePosX As Integer, MousePosY As Integer,
                                             MouseWheelNotches As Integer)
        Dim altKalSkalierung As Integer = gAnzeige.Kalender_Skalierung
        Dim datum As Date = gAnzeige.KalenderDatum(MousePosX)

        gAnzeige.Kalender_Skalierung += MouseWheelNotches
        Dim neuKalSkalierung As Integer = gAnzeige.Kalender_Skalierung
        If neuKalSkalierung = altKalSkalierung Then Exit Sub

        ' Chooses the new start date so that the remembered date falls under MousePosX again at
        ' the new scale.
        Dim neuKalStart As Date = gAnzeige.KalenderStart_von_Datum_und_MausPosX(datum, MousePosX)

        ' The spin box is set with the flag raised, so its handler does nothing, since the scale
        ' is already in gAnzeige. The date picker is set after the flag is lowered, so its handler
        ' runs p_KalenderStart_Setzen, which re-anchors the scroll bar and repaints the calendar.
        _Function_MouseWheel_Ctrl_ = True
        Me.NumericUpDown1.Value = neuKalSkalierung
        _Function_MouseWheel_Ctrl_ = False
        Me.dtpKalenderStart.Value = neuKalStart

    End Sub

    ''' <summary>
    ''' Double-click in the table. On an element row it opens the element's dialog. On an empty row
    ''' directly below an element it inserts a new task after that element.
    ''' </summary>
    Private Sub picTab_MouseDoubleClick(sender As Object, e As MouseEventArgs) Handles picTab.MouseDoubleClick
        ' Element und Zeile bestimmen
        Dim ZeileElementIndex As Integer = gAnzeige.Tabelle_MousePosY_IstZeile(e.Y)
        If ZeileElementIndex < 0 Then Exit Sub

        Dim ElementIndex As Integer = gAnzeige.Tabelle_Zeile_IstElement(ZeileElementIndex)
        If ElementIndex >= 0 Then
            p_ElementEigenschaften(ElementIndex)
            Exit Sub
        End If

        '-- Element einfügen durch Doppelklick auf leere Zeile
        If ZeileElementIndex <= 0 Then Exit Sub

        ' The row above must hold an element, so row 0 or an empty row below another empty one
        ' inserts nothing. If the element above is a subtask, the new one is a subtask too and
        ' stays at subtask level.
        Dim ElementIndexSammelvorgang As Integer = gAnzeige.Tabelle_Zeile_IstElement(ZeileElementIndex - 1)
        If ElementIndexSammelvorgang < 0 Then Exit Sub

        Dim ElementTyp As clsTP.enumElementTyp = clsTP.enumElementTyp.Vorgang
        If gDok.ElementTyp(ElementIndexSammelvorgang) = clsTP.enumElementTyp.Teilvorgang Then
            ElementTyp = clsTP.enumElementTyp.Teilvorgang
        End If

        p_ElementEinfügen(ElementTyp, ElementIndexSammelvorgang, True)
    End Sub

#End Region


#Region "Ansichten aktualisieren"

    ''' <summary>
    ''' Empties the plan and the view. The undo history, document, file path and selection are
    ''' cleared, the view is rebuilt, and the calendar starts today. New, a failed open and closing
    ''' a plan all end here.
    ''' </summary>
    Private Sub p_Terminplan_und_Anzeige_Zurücksetzen()
        GoBack_Reset()

        gDok.Reset()
        gDok_Dateipfad = Nothing

        mAktuellesElementIndex = -1

        p_AnsichtAktualisieren()
        p_KalenderStart_Setzen(Today)
    End Sub

    Private Sub p_ProgrammtitelAnzeigen()
        Static pVergleichstext As String = Nothing

        If pVergleichstext = Nothing Then pVergleichstext = Me.Text

        Dim neuerText As String = pVergleichstext

        If gDok.TerminplanVorhanden Then
            Dim s As String = gDok.TP.Doc.DokName
            If Not String.IsNullOrWhiteSpace(gDok.TP.Doc.DokID) Then
                s &= "  [" & gDok.TP.Doc.DokID & "]"
            End If
            neuerText = s & "  -  " & neuerText
        End If

        If Not String.IsNullOrEmpty(gDok_Dateipfad) Then
            neuerText += String.Format("        [ {0} ]", gDok_Dateipfad)
        End If

        Me.Text = neuerText
    End Sub

    ''' <summary>
    ''' The document, element, option and extras menus are usable only while a plan exists.
    ''' </summary>
    Private Sub p_MenuSetzen()
        Dim b As Boolean = gDok.TerminplanVorhanden
        mnuDokument.Enabled = b
        mnuElement.Enabled = b
        mnuOptionen.Enabled = b
        mnuExtras.Enabled = b
    End Sub

    ''' <summary>
    ''' Picks the table columns from the plan's column code, or the fixed code "NTD" without a plan,
    ''' then lays out the four boxes inside panKalender.
    ''' </summary>
    Private Sub p_TabellenSetzen()
        Dim tabelleNachSpaltenCode As String
        If gDok.TerminplanVorhanden Then
            tabelleNachSpaltenCode = gDok.TP.Doc.SpaltenCode
        Else
            tabelleNachSpaltenCode = "NTD"

        End If

        gAnzeige.p_DatentabelleSetzen(tabelleNachSpaltenCode)

        ' The header height is twice the measure line height plus 2. Example: 15 gives 32, so the
        ' table and calendar start at y 32, and the headers are 33 high, overlapping them by one
        ' pixel.
        Dim akt_Tabellen_Kopfhöhe = gAnzeige.Kalender_Messstrichhöhe * 2 + 2
        Dim Tabelle_TVPosX As Integer = 0
        Dim Tabelle_TVPosY As Integer = 0
        Dim Tabelle_TVBreite As Integer = gAnzeige.Initialisierung_Breite_Datentabelle
        ' Example: panel height 500 and scroll bar height 17 give 481, so the table and calendar
        ' boxes are 481 - 32 = 449 high.
        Dim Tabelle_TVHöhe As Integer = panKalender.Height - hsbKal.Height - 2

        picTab.Location = New Point(Tabelle_TVPosX, Tabelle_TVPosY + akt_Tabellen_Kopfhöhe)
        picTab.Size = New Size(Tabelle_TVBreite, Tabelle_TVHöhe - akt_Tabellen_Kopfhöhe)
        picTabKopf.Location = New Point(Tabelle_TVPosX, Tabelle_TVPosY)
        picTabKopf.Size = New Size(Tabelle_TVBreite, akt_Tabellen_Kopfhöhe + 1)

        ' The calendar starts 4 pixels right of the table and ends 3 pixels short of the vertical
        ' scroll bar. Example: table width 300 gives x 304, and panel width 1000 with bar width 17
        ' gives a width of 1000 - 17 - 3 - 304 = 676.
        Tabelle_TVPosX = picTab.Left + picTab.Width + 4
        Tabelle_TVBreite = panKalender.Width - vsbKal.Width - 3 - Tabelle_TVPosX

        picKal.Location = New Point(Tabelle_TVPosX, Tabelle_TVPosY + akt_Tabellen_Kopfhöhe)
        picKal.Size = New Size(Tabelle_TVBreite, Tabelle_TVHöhe - akt_Tabellen_Kopfhöhe)
        picKalKopf.Location = New Point(Tabelle_TVPosX, Tabelle_TVPosY)
        picKalKopf.Size = New Size(Tabelle_TVBreite, akt_Tabellen_Kopfhöhe + 1)

        ' The date picker is aligned with the calendar's left edge.
        dtpKalenderStart.Left = picKal.Left

    End Sub

    ''' <summary>
    ''' Scrolls the selection into view before repainting, for keyboard moves that can take it off
    ''' screen.
    ''' </summary>
    Private Sub p_NeuAnzeigen_Tabelle_und_Kalender_Element()
        If mAktuellesElementIndex >= 0 Then
            p_AnsichtElementSichtbar(mAktuellesElementIndex)
        End If
        p_NeuAnzeigen_Tabelle_und_Kalender()
    End Sub

    Private Sub p_NeuAnzeigen_Tabelle_und_Kalender()
        p_NeuAnzeigen_Tabelle()
        p_NeuAnzeigen_Kalender()
    End Sub

    Private Sub p_NeuAnzeigen_Tabelle()
        picTabKopf.Refresh()
        picTab.Refresh()
    End Sub

    Private Sub p_NeuAnzeigen_Kalender()
        picKalKopf.Refresh()
        picKal.Refresh()
    End Sub

    ''' <summary>
    ''' Title, menus and layout come first, so the repaint draws into boxes of their final size.
    ''' </summary>
    Private Sub p_AnsichtAktualisieren()
        p_ProgrammtitelAnzeigen()
        p_MenuSetzen()
        p_TabellenSetzen()
        p_NeuAnzeigen_Tabelle_und_Kalender()
    End Sub

    ''' <summary>
    ''' Sets the calendar start and keeps the date picker, the horizontal scroll bar and gAnzeige in
    ''' step. Writing the picker or the bar raises their ValueChanged handlers, which call back
    ''' here, and the Static flag makes those nested calls return at once.
    ''' </summary>
    Private Sub p_KalenderStart_Setzen(Datum As Date, Optional sender As Object = Nothing)
        Static _ExecuteFunction As Boolean = False

        If _ExecuteFunction Then Exit Sub
        _ExecuteFunction = True

        ' A call from code sets the picker, stores the new anchor in the bar's Tag and puts the
        ' bar at 365. A picker change only re-anchors the bar. A bar change only updates the
        ' picker and keeps the anchor.
        If sender Is Nothing Then
            Me.dtpKalenderStart.Value = Datum
            Me.hsbKal.Tag = Datum.Date
            Me.hsbKal.Value = 365
        ElseIf sender Is Me.dtpKalenderStart Then
            Me.hsbKal.Tag = Datum.Date
            Me.hsbKal.Value = 365
        ElseIf sender Is Me.hsbKal Then
            Me.dtpKalenderStart.Value = Datum
        End If

        If gAnzeige IsNot Nothing Then
            ' Only the date part is used, and only the calendar is repainted, not the table.
            gAnzeige.KalenderStart = Datum.Date
            p_NeuAnzeigen_Kalender()
        End If

        _ExecuteFunction = False
    End Sub

    ''' <summary>
    ''' Finds the element shown TabelleZeilen rows away from the given one: gDok maps the element to
    ''' its table row and the moved row back to an element. Returns -1 when the element has no row
    ''' or the moved row holds no element, such as beyond the first or last row.
    ''' </summary>
    Private Function p_SichtbaresElement(ByVal ElementIndex As Integer, ByVal TabelleZeilen As Integer) As Integer
        Dim indexTabelle As Integer = gDok.ZeileIndex_von_ElementIndex(ElementIndex)
        If indexTabelle >= 0 Then
            indexTabelle += TabelleZeilen
            Dim index_Element As Integer = gDok.ElementIndex_von_ZeileIndex(indexTabelle)
            If index_Element >= 0 Then
                Return index_Element
            End If
        End If
        Return -1
    End Function

    ''' <summary>
    ''' gAbh is created on first use. Only result 2 reports gAbh.Fehlertext; results 0 and 1 pass
    ''' silently.
    ''' </summary>
    Private Sub p_AbhängigkeitTesten()
        If gAbh Is Nothing Then gAbh = New clsAbhängigkeit
        Select Case gAbh.Abhängigkeiten_testen
            Case 0
            Case 1
            Case 2
                MsgBox(gAbh.Fehlertext, MsgBoxStyle.Critical, "Fehler beim Testen der Abhängigkeiten")
        End Select
    End Sub

#End Region


#Region "Neu, Öffnen, Schliessen, Speichern, Speichern unter"

    ''' <summary>
    ''' Close, save, save as and print need an open plan.
    ''' </summary>
    Private Sub mnuDatei_DropDownOpening(sender As Object, e As EventArgs) Handles mnuDatei.DropDownOpening
        Dim b As Boolean = gDok.TerminplanVorhanden
        mnuSchliessen.Enabled = b
        mnuSpeichern.Enabled = b
        mnuSpeichernUnter.Enabled = b
        mnuDrucken.Enabled = b
    End Sub

    ''' <summary>
    ''' New plan. The current one is closed first, which may ask to save and can be refused. The
    ''' plan dialog then runs in new mode, and once it is accepted the save dialog follows at once.
    ''' If the plan dialog is cancelled, the old plan is already closed. A cancelled save dialog
    ''' leaves the plan open without a new path.
    ''' </summary>
    Private Sub mnuNeu_Click(sender As Object, e As EventArgs) Handles mnuNeu.Click
        If p_TerminplanGeschlossen() = False Then Exit Sub

        Using f As New frmTerminplan
            If f.Aufruf(True, Me) = False Then Exit Sub
        End Using

        GoBack_Reset()
        p_DateiSpeichernUnter()
        p_AnsichtAktualisieren()
        p_KalenderStart_Setzen(Today)
    End Sub

    Private Sub mnuÖffnen_Click(sender As Object, e As EventArgs) Handles mnuÖffnen.Click
        If p_TerminplanGeschlossen() = False Then Exit Sub

        p_DateiÖffnen()
    End Sub

    ''' <summary>
    ''' Opens a plan file, from the startup name if one is waiting and otherwise through the file
    ''' dialog. The startup name is cleared before reading, so a failed read does not retry it on
    ''' the next open.
    ''' </summary>
    Private Sub p_DateiÖffnen()
        GoBack_Reset()

        If gDatei_bei_Programmstart IsNot Nothing Then
            Dim f As String = gDatei_bei_Programmstart
            gDatei_bei_Programmstart = Nothing
            If Not p_DateiEinlesen(f) Then Exit Sub
        ElseIf p_DateiEinlesen(Nothing) Then
        Else
            Exit Sub
        End If

        ' A file that reads and parses but yields no plan is reported, and everything is reset.
        If gDok.TerminplanVorhanden = False Then
            MsgBox("Die eingelesene Datei ist fehlerhaft.", MsgBoxStyle.Critical, gTitel_MsgBox)
            p_Terminplan_und_Anzeige_Zurücksetzen()
            Exit Sub
        End If

        p_AbhängigkeitTesten()

        p_AnsichtAktualisieren()

        ' The calendar starts two days before the plan's oldest date, leaving a margin on the
        ' left.
        Dim datum As Date = gDok.DatumÄltestes
        datum = DateAdd(DateInterval.Day, -2, datum)
        p_KalenderStart_Setzen(datum, Nothing)
    End Sub

    ''' <summary>
    ''' The result is not needed, because the reset inside p_TerminplanGeschlossen already updates
    ''' the view.
    ''' </summary>
    Private Sub mnuSchliessen_Click(sender As Object, e As EventArgs) Handles mnuSchliessen.Click
        p_TerminplanGeschlossen()
    End Sub

    ''' <summary>
    ''' Returns True when no plan is open or the plan has been reset, and False when the user keeps
    ''' the current plan or it could not be saved. Closing the box with the window button returns
    ''' Cancel.
    ''' </summary>
    Private Function p_TerminplanGeschlossen() As Boolean
        '-- ist Terminplan nicht vorhanden, so True zurückgeben
        If gDok.TerminplanVorhanden = False Then
            Return True
        End If

        '-- abklären ob Terminplan gespeichert werden soll
        Select Case MsgBox("Soll der aktuelle Terminplan gespeichert werden?", _
                           MsgBoxStyle.Question + MsgBoxStyle.YesNoCancel, gTitel_MsgBox)
            Case MsgBoxResult.Yes
                If Not p_DateiSpeichern() Then Return False
            Case MsgBoxResult.No
                If p_TerminplanGeschlossen_Achtung_Schliessen() = False Then Return False
            Case MsgBoxResult.Cancel
                Return False
        End Select

        ' Reached after a successful save or a confirmed discard; the plan is removed either way.
        p_Terminplan_und_Anzeige_Zurücksetzen()
        Return True
    End Function

    ''' <summary>
    ''' Second confirmation before changes are discarded. DefaultButton2 makes No the default, so
    ''' Enter keeps the plan.
    ''' </summary>
    Private Function p_TerminplanGeschlossen_Achtung_Schliessen() As Boolean
        Dim r As MsgBoxResult = MsgBox(
"Achtung:" & vbCrLf & vbCrLf &
"Der Terminplan wird alle Änderungen seit der letzten Speicherung verwerfen!" & vbCrLf & vbCrLf &
"Wollen Sie das wirklich?", _
MsgBoxStyle.Exclamation + MsgBoxStyle.YesNo + MsgBoxStyle.DefaultButton2, _
gTitel_MsgBox)
        Return r = MsgBoxResult.Yes
    End Function

    ''' <summary>
    ''' The title is refreshed only after a successful save.
    ''' </summary>
    Private Sub mnuSpeichern_Click(sender As Object, e As EventArgs) Handles mnuSpeichern.Click
        If p_DateiSpeichern() Then p_ProgrammtitelAnzeigen()
    End Sub

    ''' <summary>
    ''' Save as changes the path in the title, so the whole view is refreshed.
    ''' </summary>
    Private Sub mnuSpeichernUnter_Click(sender As Object, e As EventArgs) Handles mnuSpeichernUnter.Click
        If p_DateiSpeichernUnter() Then
            p_AnsichtAktualisieren()
        End If
    End Sub

    Private Sub mnuBeenden_Click(sender As Object, e As EventArgs) Handles mnuBeenden.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' Asks for a new path and writes the plan there. Returns True without writing when
    ''' Prog1000NurLesen is True. Returns False when the dialog is cancelled or the write fails.
    ''' Only a successful write replaces gDok_Dateipfad.
    ''' </summary>
    Private Function p_DateiSpeichernUnter() As Boolean
        If Prog1000NurLesen() Then Return True

        Dim f As String = gDateipfad_SpeichernUnter(Nothing)

        If String.IsNullOrEmpty(f) Then Return False

        If p_DateiSpeichern_(f) = False Then
            MsgBox("Fehler beim Speichern" & vbCrLf & "Dateiname: " & f, MsgBoxStyle.Critical, gTitel_MsgBox)
            Return False
        End If

        gDok_Dateipfad = f

        Return True
    End Function

    Private Function p_DateiSpeichern() As Boolean
        If Prog1000NurLesen() Then Return True
        ' A new plan whose save dialog was cancelled has no path yet: it is saved under a name.
        If gDok_Dateipfad Is Nothing Then Return p_DateiSpeichernUnter()

        ' On failure the message names the path, and returning False keeps the window open when
        ' called from FormClosing.
        If p_DateiSpeichern_(gDok_Dateipfad) Then Return True
        MsgBox("Fehler beim Speichern" & vbCrLf & "Dateiname: " & gDok_Dateipfad, MsgBoxStyle.Critical, gTitel_MsgBox)
        Return False
    End Function

    ''' <summary>
    ''' Serialises gDok to XML and writes it through the shared save helper. An empty result writes
    ''' nothing and returns False with the undo history intact. Otherwise the history is cleared
    ''' whether or not the write succeeded.
    ''' </summary>
    Private Function p_DateiSpeichern_(Dateipfad As String) As Boolean
        ' Without a path, nothing is saved and False is returned.
        If Dateipfad Is Nothing Then Return False

        Dim InhaltDok As String = gDok.Dok_XMLString
        If String.IsNullOrEmpty(InhaltDok) Then Return False

        Dim b As Boolean = gSaveBRIROTECFile(Dateipfad, InhaltDok)
        ' In the development environment the plain XML also goes to a second file named like the
        ' first with "_xml" appended.
        If EntwicklungsUmgebung() Then System.IO.File.WriteAllText(Dateipfad & "_xml", InhaltDok)

        '-- GoBack aufheben
        GoBack_Reset()

        Return b
    End Function

    ''' <summary>
    ''' Reads and parses a plan file. A Nothing path asks through the open dialog, and cancelling
    ''' that dialog returns False without a message. A read failure and a parse failure each show
    ''' their own message.
    ''' </summary>
    Private Function p_DateiEinlesen(ByVal Dateipfad As String) As Boolean
        If Dateipfad Is Nothing Then
            Dateipfad = gDateipfad_Einlesen(Nothing)
            If Dateipfad Is Nothing Then Return False
        End If

        Dim InhaltDok As String = Nothing

        If gReadBRIROTECFile(Dateipfad, InhaltDok) = False Then
            MsgBox("Fehler beim Öffnen der Datei:" & vbCrLf & "Dateiname: " & Dateipfad, MsgBoxStyle.Critical, gTitel_MsgBox)
            Return False
        End If

        Try
            ' Assigning the XML string loads the document. LastError 0 means success, and only
            ' then is the path stored. A non-zero error and any exception both lead to the message
            ' below.
            gDok.Dok_XMLString = InhaltDok

            If gDok.LastError = 0 Then
                gDok_Dateipfad = Dateipfad
                Return True
            End If
        Catch ex As Exception
        End Try

        MsgBox("Fehler beim Lesen der Datei:" & vbCrLf & "Dateiname: " & Dateipfad, MsgBoxStyle.Critical, gTitel_MsgBox)
        Return False
    End Function

#End Region


#Region "Projekt"

    ''' <summary>
    ''' The project menu's properties and print entries need an open plan.
    ''' </summary>
    Private Sub mnuProjekt_DropDownOpening(sender As Object, e As EventArgs) Handles mnuDokument.DropDownOpening
        Dim b As Boolean = gDok.TerminplanVorhanden
        mnuEigenschaften.Enabled = b
        mnuDrucken.Enabled = b
    End Sub

    ''' <summary>
    ''' Once the plan dialog is accepted in edit mode, the plan is saved and weekends are set from
    ''' its working days. Then dependencies are rechecked and the whole view, including the column
    ''' layout, is rebuilt.
    ''' </summary>
    Private Sub mnuEigenschaften_Click(sender As Object, e As EventArgs) Handles mnuEigenschaften.Click
        Using f As New frmTerminplan
            If f.Aufruf(False, Me) = False Then Exit Sub
        End Using

        p_DateiSpeichern()

        gDok.WochenendeSetzen(gDok.TP.Doc.Arbeitstage)
        p_AbhängigkeitTesten()
        p_AnsichtAktualisieren()
    End Sub

    ''' <summary>
    ''' Printing requires a complete plan: TesteVollständigkeit returns Nothing when nothing is
    ''' missing and otherwise the text shown. The plan is saved before the print dialog opens.
    ''' </summary>
    Private Sub mnuDrucken_Click(sender As Object, e As EventArgs) Handles mnuDrucken.Click
        If Not gDok.TerminplanVorhanden Then Exit Sub

        Dim s As String = gDok.TesteVollständigkeit
        If s IsNot Nothing Then
            MsgBox("Kein Druck des Terminplans möglich:" & vbCrLf & vbCrLf & s, _
                   MsgBoxStyle.Critical, gTitel_MsgBox)
            Exit Sub
        End If

        p_DateiSpeichern()

        Using f As New frmDrucken()
            f.Aufruf(Me)
        End Using
    End Sub

#End Region


#Region "Element"

    ''' <summary>
    ''' Properties, move and delete need a selection. The insert entries also work without a
    ''' selection as long as the plan is empty. With a subtask selected, the summary task entry and
    ''' its separator are hidden.
    ''' </summary>
    Private Sub mnuElement_DropDownOpening(sender As Object, e As EventArgs) Handles mnuElement.DropDownOpening
        Dim ElementAnzahlIstNull As Boolean = (gDok.ElementAnzahl = 0)

        Dim ObjList As Boolean = mAktuellesElementIndex >= 0
        mnuE_Eigenschaften.Enabled = ObjList
        mnuE_VorgangEinfügen.Enabled = ObjList Or ElementAnzahlIstNull
        mnuE_SammelvorgangEinfügen.Enabled = ObjList Or ElementAnzahlIstNull
        mnuE_Verschieben.Enabled = ObjList
        mnuE_Löschen.Enabled = ObjList

        Dim bAndereElementeAnzeigen As Boolean = True
        If ObjList AndAlso gDok.ElementTyp(mAktuellesElementIndex) = clsTP.enumElementTyp.Teilvorgang Then bAndereElementeAnzeigen = False
        mnuE_Sep11.Visible = bAndereElementeAnzeigen
        mnuE_SammelvorgangEinfügen.Visible = bAndereElementeAnzeigen
    End Sub

    Private Sub mnuE_Eigenschaften_Click(sender As Object, e As EventArgs) Handles mnuE_Eigenschaften.Click
        p_ElementEigenschaften(mAktuellesElementIndex)
    End Sub

    ''' <summary>
    ''' Opens the element's dialog on a copy. Only OK puts the copy in its place, with an undo
    ''' entry holding the element as it was.
    ''' </summary>
    Private Sub p_ElementEigenschaften(ElementIndex As Integer)
        Dim alt As clsTP.E_Element = gDok.Element(ElementIndex)
        If alt Is Nothing Then Exit Sub
        Dim e As clsTP.E_Element = alt.DeepCopy

        Dim ok As Boolean
        ' Summary tasks open their own dialog; tasks and subtasks share frmVorgang, which receives
        ' the type.
        If alt.ElementTyp = clsTP.enumElementTyp.Sammelvorgang Then
            Using f As New frmSammelvorgang
                ok = f.Aufruf(e, alt.ElementTyp)
            End Using
        Else
            Using f As New frmVorgang
                ok = f.Aufruf(e, alt.ElementTyp)
            End Using
        End If
        If Not ok Then Exit Sub

        ' The edited copy replaces the element, and the untouched original becomes the undo state.
        gDok.Element(ElementIndex) = e
        GoBack_Elem_geändert("Eigenschaften ändern", alt.Text, ElementIndex, alt)
        p_AbhängigkeitTesten()
        p_NeuAnzeigen_Tabelle_und_Kalender()
    End Sub

    ''' <summary>
    ''' Changes the duration of a task or subtask by Änderung days, not below 0 (a milestone). A
    ''' summary task is left alone.
    ''' </summary>
    Private Sub p_Dauer_Ändern_und_Anzeigen(ElementIndex As Integer, Änderung As Integer)
        Dim e As clsTP.E_Element = gDok.Element(ElementIndex)
        If e Is Nothing OrElse e.IstSammelvorgang Then Exit Sub
        ' Example: duration 1 with change -1 gives 0. A second -1 gives Max(0, -1) = 0, equal to
        ' the old value, so nothing changes and no undo entry is made.
        Dim Dauer As Integer = Math.Max(0, e.Dauer + Änderung)
        If Dauer = e.Dauer Then Exit Sub

        ' The undo entry gets a copy taken before the element is changed in place.
        GoBack_Elem_geändert("Dauer ändern", e.Text, ElementIndex, e.DeepCopy)
        e.Dauer = Dauer
        p_AbhängigkeitTesten()
        p_NeuAnzeigen_Tabelle_und_Kalender()
    End Sub

    ''' <summary>
    ''' With an empty plan only the first-task entry shows. Otherwise "insert above" shows, and for
    ''' a selected expanded summary task "add subtask" replaces "insert below".
    ''' </summary>
    Private Sub mnuE_VorgangEinfügen_DropDownOpening(sender As Object, e As EventArgs) Handles mnuE_VorgangEinfügen.DropDownOpening
        Dim ElementAnzahlIstNull As Boolean = (gDok.ElementAnzahl = 0)

        mnuE_VorgangEinfügenErster.Visible = ElementAnzahlIstNull
        mnuE_VorgangEinfügenOberhalb.Visible = Not ElementAnzahlIstNull
        mnuE_VorgangEinfügenUnterhalb.Visible = Not ElementAnzahlIstNull

        mnuE_TeilvorgangHinzufügen.Visible = Not ElementAnzahlIstNull
        If Not ElementAnzahlIstNull Then
            ' Wenn Selektiertes Element ein nicht-zusammengefaltetes Sammelvorgangselement 
            Dim TeilvorgangVorgang As Boolean = False
            If gDok.ElementTyp(mAktuellesElementIndex) = clsTP.enumElementTyp.Sammelvorgang Then
                If gDok.Element(mAktuellesElementIndex).Verbergen = False Then TeilvorgangVorgang = True
            End If

            mnuE_TeilvorgangHinzufügen.Visible = TeilvorgangVorgang
            mnuE_VorgangEinfügenUnterhalb.Visible = Not TeilvorgangVorgang
        End If
    End Sub

    Private Sub mnuE_VorgangEinfügenErster_Click(sender As Object, e As EventArgs) Handles mnuE_VorgangEinfügenErster.Click
        p_ElementEinfügen(clsTP.enumElementTyp.Vorgang, 0, False)
    End Sub

    ''' <summary>
    ''' A task inserted next to a subtask becomes a subtask too, so it stays at subtask level.
    ''' </summary>
    Private Sub mnuE_VorgangEinfügenOberhalb_Click(sender As Object, e As EventArgs) Handles mnuE_VorgangEinfügenOberhalb.Click
        Dim eTyp As clsTP.enumElementTyp = clsTP.enumElementTyp.Vorgang
        If gDok.ElementTyp(mAktuellesElementIndex) = clsTP.enumElementTyp.Teilvorgang Then eTyp = clsTP.enumElementTyp.Teilvorgang
        p_ElementEinfügen(eTyp, mAktuellesElementIndex, False)
    End Sub

    Private Sub mnuE_VorgangEinfügenUnterhalb_Click(sender As Object, e As EventArgs) Handles mnuE_VorgangEinfügenUnterhalb.Click
        Dim eTyp As clsTP.enumElementTyp = clsTP.enumElementTyp.Vorgang
        If gDok.ElementTyp(mAktuellesElementIndex) = clsTP.enumElementTyp.Teilvorgang Then eTyp = clsTP.enumElementTyp.Teilvorgang
        p_ElementEinfügen(eTyp, mAktuellesElementIndex, True)
    End Sub


    ''' <summary>
    ''' Adds a subtask after the selected summary task.
    ''' </summary>
    Private Sub mnuE_TeilvorgangHinzufügen_Click(sender As Object, e As EventArgs) Handles mnuE_TeilvorgangHinzufügen.Click
        p_ElementEinfügen(clsTP.enumElementTyp.Teilvorgang, mAktuellesElementIndex, True)
    End Sub

    ''' <summary>
    ''' Inserts one task or subtask through frmVorgang. A proposed start date is worked out first,
    ''' and the insert place is marked in the table while the dialog is open. Finally removes the
    ''' marker even if the dialog throws, and an exception leaves ok False, so nothing is inserted.
    ''' </summary>
    Private Sub p_ElementEinfügen(ElementTyp As clsTP.enumElementTyp, ElementIndex As Integer, Danach As Boolean)
        Dim e As clsTP.E_Element = Nothing

        Dim dat As Date = p_ElementEinfügen_Datum(ElementIndex, Danach)
        Dim ok As Boolean
        Try
            p_ElementEinfügen_OrtAnzeigen(ElementIndex, Danach)

            Using f As New frmVorgang
                ok = f.Aufruf(e, ElementTyp, dat)
            End Using

        Catch ex As Exception

        Finally
            p_ElementEinfügen_OrtAnzeigenReset()
        End Try

        If ok Then
            ' gDok.ElementEinfügen returns the index of the new element. It becomes the selection
            ' and the undo entry's position for one inserted element.
            mAktuellesElementIndex = gDok.ElementEinfügen(e, ElementIndex, Danach)
            GoBack_Elem_eingefügt("Vorgang einfügen", e.Text, mAktuellesElementIndex, 1)
            p_AbhängigkeitTesten()
            p_NeuAnzeigen_Tabelle_und_Kalender()
        End If
    End Sub

    ''' <summary>
    ''' Proposes a start date for a new element; ElementIndex -1 gives today. For an insert after,
    ''' the loop walks upward from ElementIndex to the first element with an end date and proposes
    ''' the next working day after it. For an insert before, it proposes the start of ElementIndex
    ''' itself. Without such a date it returns today.
    ''' </summary>
    Private Function p_ElementEinfügen_Datum(ElementIndex As Integer, Danach As Boolean) As Date

        If ElementIndex = -1 Then Return Today
        For i As Integer = ElementIndex To 0 Step -1
            If Danach Then
                Dim dat As Date = gDok.DatumBis(i)
                ' A Date compared with Nothing is compared with its default value, which stands
                ' here for no date.
                If dat = Nothing Then Continue For
                Return gDok.DatumNächsterArbeitstag(dat.AddDays(1), False)
            Else
                Dim dat As Date = gDok.DatumVon(ElementIndex)
                If Not dat = Nothing Then Return dat
            End If
        Next
        Return Today
    End Function

    ''' <summary>
    ''' Marks where a new element will appear. Example: inserting after an expanded summary task at
    ''' index 4 with 3 subtasks gives 4 + 1 + 3 = 8, the row after its last subtask. After a
    ''' collapsed one the marker stays at 5.
    ''' </summary>
    Private Sub p_ElementEinfügen_OrtAnzeigen(ElementIndex As Integer, Danach As Boolean)
        _tmp_AnzeigenElementEinfügen = ElementIndex + 1
        _tmp_AnzeigenElementEinfügenDanach = Danach

        If Danach AndAlso gDok.ElementTyp(ElementIndex) = clsTP.enumElementTyp.Sammelvorgang Then
            If gDok.Element(ElementIndex).Verbergen = False Then
                _tmp_AnzeigenElementEinfügen += gDok.AnzahlTeilvorgängeInSammelvorgang(ElementIndex)
            End If
        End If

        p_NeuAnzeigen_Tabelle_und_Kalender()
    End Sub

    ''' <summary>
    ''' 0 removes the marker, and the table is repainted without it.
    ''' </summary>
    Private Sub p_ElementEinfügen_OrtAnzeigenReset()
        _tmp_AnzeigenElementEinfügen = 0
        _tmp_AnzeigenElementEinfügenDanach = False

        p_NeuAnzeigen_Tabelle_und_Kalender()
    End Sub

#End Region


#Region "Sammelvorgang"

    Private Sub mnuE_SammelvorgangEinfügen_DropDownOpening(sender As Object, e As EventArgs) Handles mnuE_SammelvorgangEinfügen.DropDownOpening
        Dim ElementAnzahlIstNull As Boolean = (gDok.ElementAnzahl = 0)

        mnuE_SammelvorgangEinfügenErster.Visible = ElementAnzahlIstNull
        mnuE_SammelvorgangEinfügenOberhalb.Visible = Not ElementAnzahlIstNull
        mnuE_SammelvorgangEinfügenUnterhalb.Visible = Not ElementAnzahlIstNull
    End Sub

    Private Sub mnuE_SammelvorgangEinfügenErster_Click(sender As Object, e As EventArgs) Handles mnuE_SammelvorgangEinfügenErster.Click
        p_SammelvorgangEinfügen(0, False)
    End Sub

    Private Sub mnuE_SammelvorgangEinfügenOberhalb_Click(sender As Object, e As EventArgs) Handles mnuE_SammelvorgangEinfügenOberhalb.Click
        p_SammelvorgangEinfügen(mAktuellesElementIndex, False)
    End Sub

    Private Sub mnuE_SammelvorgangEinfügenUnterhalb_Click(sender As Object, e As EventArgs) Handles mnuE_SammelvorgangEinfügenUnterhalb.Click
        p_SammelvorgangEinfügen(mAktuellesElementIndex, True)
    End Sub

    ''' <summary>
    ''' Inserts one summary task the same way as p_ElementEinfügen, but through frmSammelvorgang and
    ''' without a proposed date.
    ''' </summary>
    Private Sub p_SammelvorgangEinfügen(ElementIndex As Integer, Danach As Boolean)
        Dim e As clsTP.E_Element = Nothing

        Dim ok As Boolean
        Try
            p_ElementEinfügen_OrtAnzeigen(ElementIndex, Danach)
            Using f As New frmSammelvorgang
                ok = f.Aufruf(e, clsTP.enumElementTyp.Sammelvorgang)
            End Using
        Catch ex As Exception

        Finally
            p_ElementEinfügen_OrtAnzeigenReset()
        End Try

        If ok Then
            mAktuellesElementIndex = gDok.ElementEinfügen(e, ElementIndex, Danach)
            GoBack_Elem_eingefügt("Sammelvorgang einfügen", e.Text, mAktuellesElementIndex, 1)

            p_AbhängigkeitTesten()
            p_NeuAnzeigen_Tabelle_und_Kalender()
        End If
    End Sub

#End Region


#Region "Mehrere Vorgänge"

    ''' <summary>
    ''' Same rules as the single insert menu; in addition, a selected summary task without subtasks
    ''' hides "insert above".
    ''' </summary>
    Private Sub mnuE_MehrereVorgängeEinfügen_DropDownOpening(sender As Object, e As EventArgs) Handles mnuE_MehrereVorgängeEinfügen.DropDownOpening
        Dim ElementAnzahlIstNull As Boolean = (gDok.ElementAnzahl = 0)

        mnuE_MV_EinfügenErste.Visible = ElementAnzahlIstNull
        mnuE_MV_EinfügenOberhalb.Visible = Not ElementAnzahlIstNull
        mnuE_MV_EinfügenUnterhalb.Visible = Not ElementAnzahlIstNull

        mnuE_MV_TeilvorgängeHinzufügen.Visible = Not ElementAnzahlIstNull
        If Not ElementAnzahlIstNull Then
            ' Wenn Selektiertes Element ein nicht-zusammengefaltetes Sammelvorgangselement 
            Dim TeilvorgangVorgang As Boolean = False
            If gDok.ElementTyp(mAktuellesElementIndex) = clsTP.enumElementTyp.Sammelvorgang Then
                If gDok.Element(mAktuellesElementIndex).Verbergen = False Then TeilvorgangVorgang = True
            End If

            mnuE_MV_TeilvorgängeHinzufügen.Visible = TeilvorgangVorgang
            mnuE_MV_EinfügenUnterhalb.Visible = Not TeilvorgangVorgang
        End If


        ' leerer Sammelvorgang -> kein einfügen oberhalb
        If gDok.ElementTyp(mAktuellesElementIndex) = clsTP.enumElementTyp.Sammelvorgang AndAlso
                gDok.AnzahlTeilvorgängeInSammelvorgang(mAktuellesElementIndex) = 0 Then
            mnuE_MV_EinfügenOberhalb.Visible = False
        End If

    End Sub

    Private Sub mnuE_MehrereVorgängeEinfügenErste_Click(sender As Object, e As EventArgs) _
            Handles mnuE_MV_EinfügenErste.Click
        ' -1 with Danach True is the place used for an empty plan, and p_ElementEinfügen_Datum
        ' then proposes today.
        p_MehrereVorgängeEinfügen(-1, True)
    End Sub

    Private Sub mnuE_MehrereVorgängeEinfügenOberhalb_Click(sender As Object, e As EventArgs) _
            Handles mnuE_MV_EinfügenOberhalb.Click
        p_MehrereVorgängeEinfügen(mAktuellesElementIndex, False)
    End Sub

    Private Sub mnuE_MehrereVorgängeEinfügenUnterhalb_Click(sender As Object, e As EventArgs) _
            Handles mnuE_MV_EinfügenUnterhalb.Click
        p_MehrereVorgängeEinfügen(mAktuellesElementIndex, True)
    End Sub

    Private Sub mnuE_MV_TeilvorgängeHinzufügen_Click(sender As Object, e As EventArgs) Handles mnuE_MV_TeilvorgängeHinzufügen.Click
        p_MehrereVorgängeEinfügen(mAktuellesElementIndex, True)
    End Sub

    ''' <summary>
    ''' Inserts a list of tasks from frmMVorgängeEinfügen, one per line of CodeTextDauerNr. Each
    ''' start date follows the previous element's end, and with eaAbh each element gets an "EA"
    ''' dependency on the one before. The whole batch becomes one undo entry.
    ''' </summary>
    Private Sub p_MehrereVorgängeEinfügen(ElementIndex As Integer, Danach As Boolean)
        Dim Listentyp As Integer
        Dim ok As Boolean
        Dim CodeTextDauerNr() As String = Nothing
        Dim eaAbh As Boolean = False    ' E->A-Abhängigkeit einfügen
        Dim Dat As Date = p_ElementEinfügen_Datum(ElementIndex, Danach)

        Try
            p_ElementEinfügen_OrtAnzeigen(ElementIndex, Danach)
            Using f As New frmMVorgängeEinfügen
                ' The dialog returns the line layout, the lines and the dependency flag, and it
                ' may change the start date.
                ok = f.Aufruf(Listentyp, CodeTextDauerNr, eaAbh, Dat, Me)
            End Using
        Catch ex As Exception

        Finally
            p_ElementEinfügen_OrtAnzeigenReset()
        End Try

        If ok AndAlso CodeTextDauerNr IsNot Nothing Then
            '-- Vorgang hinzufügen

            Dim tElemCount As Integer = CodeTextDauerNr.Length
            Dim ElemTyp As clsTP.enumElementTyp = clsTP.enumElementTyp.Vorgang
            ' The type is fixed once from the selection before the loop: next to a subtask or a
            ' summary task, all new elements are subtasks.
            If ElementIndex >= 0 AndAlso
                    (gDok.ElementTyp(mAktuellesElementIndex) = clsTP.enumElementTyp.Teilvorgang Or
                    gDok.ElementTyp(mAktuellesElementIndex) = clsTP.enumElementTyp.Sammelvorgang) Then
                ElemTyp = clsTP.enumElementTyp.Teilvorgang
            End If
            ' ID of the element inserted last when eaAbh is set. It is 0 for the first line, so
            ' that line gets no dependency.
            Dim AbhID As Integer = 0
            For i As Integer = 0 To tElemCount - 1
                Dim v() As String = Split(CodeTextDauerNr(i), vbTab)

                ' Blank fields become Nothing, so a blank code or text is stored as Nothing.
                For j As Integer = 0 To v.Length - 1
                    If String.IsNullOrWhiteSpace(v(j)) Then
                        v(j) = Nothing
                    End If
                Next

                Dim ElemCode As String = Nothing
                Dim ElemText As String = Nothing
                Dim ElemDauer As Integer = Nothing
                Try
                    ' Listentyp, set by the dialog, selects the field layout of a tab-separated
                    ' line. 0 is text. 1 is text and duration. 2 is code and text. 3 is code, text
                    ' and duration. Without a duration field the duration is 1. If a conversion
                    ' fails or fields are missing, the fields read so far are kept and the line is
                    ' still inserted. ElemDauer then stays 0.
                    Select Case Listentyp
                        Case 0
                            ElemText = v(0)
                            ElemDauer = 1
                        Case 1
                            ElemText = v(0)
                            ElemDauer = CInt(v(1))
                        Case 2
                            ElemCode = v(0)
                            ElemText = v(1)
                            ElemDauer = 1
                        Case 3
                            ElemCode = v(0)
                            ElemText = v(1)
                            ElemDauer = CInt(v(2))
                    End Select
                Catch ex As Exception

                End Try

                p_MehrereVorgängeEinfügenVorgang(ElemTyp, ElementIndex + i, Danach,
                                                 ElemCode, ElemText, ElemDauer, eaAbh, Dat, AbhID)
                If mAktuellesElementIndex >= 0 Then
                    If eaAbh Then
                        AbhID = gDok.Element(mAktuellesElementIndex).ID
                    End If
                    ' The next start is the next working day, as gDok.DatumNächsterArbeitstag
                    ' finds it from the day after this element's end date.
                    Dat = gDok.Element(mAktuellesElementIndex).EndeDatum
                    Dat = gDok.DatumNächsterArbeitstag(Dat.AddDays(1), False)
                End If

            Next
            ' One undo entry for the whole batch, starting at the first new index. Example: three
            ' lines landing at 5, 6 and 7 leave the selection at 7. The entry then covers 3
            ' elements from index 5, and its text names number 6, counted from 1.
            GoBack_Elem_eingefügt("Mehrere Vorgänge einfügen",
                                  String.Format("{0} Vorgänge ab Vorgang Nr. {1}", tElemCount, mAktuellesElementIndex - (tElemCount - 1) + 1),
                                  mAktuellesElementIndex - (tElemCount - 1), tElemCount)
        End If
    End Sub

    ''' <summary>
    ''' Builds one element from the parsed fields and inserts it. The dependency is added only when
    ''' InklEAAbh is set and AbhID is non-zero. Dependencies are checked and the view repainted
    ''' after each element of a batch.
    ''' </summary>
    Private Sub p_MehrereVorgängeEinfügenVorgang(ElementTyp As clsTP.enumElementTyp, ElementIndex As Integer, Danach As Boolean,
                     Code As String, Text As String, Dauer As Integer,
                    InklEAAbh As Boolean, Beginn As Date, AbhID As Integer)

        Dim e As New clsTP.E_Element
        With e
            .ElementTyp = ElementTyp
            .Code = Code
            .Text = Text
            .Beginn = Beginn
            .Dauer = Dauer
            If InklEAAbh AndAlso AbhID Then
                ReDim Preserve .Abh(0)
                .Abh(0) = New clsTP.E_Element.E_Element_Abh
                With .Abh(0)
                    .Typ = "EA"
                    .E_ID = AbhID
                End With
            End If
        End With

        mAktuellesElementIndex = gDok.ElementEinfügen(e, ElementIndex, Danach)

        p_AbhängigkeitTesten()
        p_NeuAnzeigen_Tabelle_und_Kalender()
    End Sub

#End Region


#Region "Vorgänge verschieben"

    Private Sub mnuE_VerschiebenNachOben_Click(sender As Object, e As EventArgs) Handles mnuE_VerschiebenNachOben.Click
        p_ElementeVerschiebenNachOben()
    End Sub

    Private Sub mnuVerschiebenNachUnten_Click(sender As Object, e As EventArgs) Handles mnuVerschiebenNachUnten.Click
        p_ElementeVerschiebenNachUnten()
    End Sub

    ''' <summary>
    ''' Works on a copy of the index. Only a successful move updates the selection and records an
    ''' undo entry with direction -1, which undo reverses with a move down.
    ''' </summary>
    Private Sub p_ElementeVerschiebenNachOben()
        Dim ix As Integer = mAktuellesElementIndex
        If p_Element_VerschiebenNachOben(ix) Then
            mAktuellesElementIndex = ix
            GoBack_Elem_verschoben("Verschieben nach oben", gDok.Element(mAktuellesElementIndex).Text, mAktuellesElementIndex, -1)
            p_NeuAnzeigen_Tabelle_und_Kalender_Element()
        End If
    End Sub

    ''' <summary>
    ''' Moves the element up one visible step, or changes its level instead. A task below an
    ''' expanded summary task or below a subtask becomes a subtask in place. A subtask below a
    ''' summary task moves above it and becomes a task. A summary task moves only when collapsed,
    ''' together with its subtasks, and only past a task or another collapsed summary task. The
    ''' ByRef index follows the element.
    ''' </summary>
    Private Function p_Element_VerschiebenNachOben(ByRef _Akt_Elem_Index_ As Integer) As Boolean
        If _Akt_Elem_Index_ = 0 Then Return False
        Dim eTyp_1 As clsTP.enumElementTyp = gDok.ElementTyp(_Akt_Elem_Index_)

        ' A type equal to Nothing, the enumeration's zero value, stops the move.
        If eTyp_1 = Nothing Then
            Return False
        End If

        '-- teste Sichtbarkeit vorhergehendes Element => "_Ziel_Elem_Index_"
        Dim _Ziel_Elem_Index_ As Integer = p_SichtbaresElement(_Akt_Elem_Index_, -1)
        If _Ziel_Elem_Index_ = -1 Then
            Return False
        End If
        '-- teste Sichtbarkeit aktuelles Element => "_Akt_Elem_Index_"
        Dim eTyp_2 As clsTP.enumElementTyp = gDok.ElementTyp(_Ziel_Elem_Index_)

        If eTyp_2 = Nothing Then
            Return False
        End If

        Select Case eTyp_1
            Case clsTP.enumElementTyp.Vorgang
                '-- Outline 0 vor ALVEIBIAR 
                Select Case eTyp_2
                    Case clsTP.enumElementTyp.Vorgang   '-- Outline 0 vor ALVEIBIAR
                        p_Element_VerschiebenNachOben_StepCount(1, 1, _Akt_Elem_Index_)
                    Case clsTP.enumElementTyp.Sammelvorgang
                        ' Example: a collapsed summary task above with 3 subtasks gives a step of
                        ' 4, so the task lands above the summary task.
                        If gDok.Element(_Ziel_Elem_Index_).Verbergen Then
                            '-- Vorgang einen Schritt nach oben oder in Sammelvorgang integrieren
                            p_Element_VerschiebenNachOben_StepCount(1 + gDok.AnzahlTeilvorgängeInSammelvorgang(_Ziel_Elem_Index_), 1, _Akt_Elem_Index_)
                        Else
                            '-- Vorgang im Sammelvorgang integrieren
                            gDok.ElementTyp(_Akt_Elem_Index_) = clsTP.enumElementTyp.Teilvorgang
                        End If
                    Case clsTP.enumElementTyp.Teilvorgang
                        '-- Vorgang im Sammelvorgang integrieren
                        gDok.ElementTyp(_Akt_Elem_Index_) = clsTP.enumElementTyp.Teilvorgang
                End Select

            Case clsTP.enumElementTyp.Sammelvorgang
                Dim _AdT As String = "Ein Sammelvorgang kann nur verschoben oder übersprungen werden, wenn die Teilmengen ausgeblendet sind."
                ' An expanded summary task shows the message and stays.
                If gDok.Element(_Akt_Elem_Index_).Verbergen = False Then
                    MsgBox(_AdT, MsgBoxStyle.Exclamation, gTitel_MsgBox)
                    Return False
                End If
                Select Case eTyp_2
                    Case clsTP.enumElementTyp.Vorgang
                        '-- Outline 0 vor zusammengefaltetem Sammelvorgang
                        '-- Vorgang einen Schritt nach oben oder Sammelvorgang aufklappen
                        p_Element_VerschiebenNachOben_StepCount(1,
                                                                1 + gDok.AnzahlTeilvorgängeInSammelvorgang(_Akt_Elem_Index_),
                                                                _Akt_Elem_Index_)
                    Case clsTP.enumElementTyp.Sammelvorgang
                        '-- zusammengefalteten Sampelvorgang vor zusammengefaltetem Sammelvorgang
                        If gDok.Element(_Ziel_Elem_Index_).Verbergen = False Then
                            MsgBox(_AdT, MsgBoxStyle.Exclamation, gTitel_MsgBox)
                            Return False
                        End If
                        '-- Aufklappen und vorletzten Vorgang kollabieren
                        p_Element_VerschiebenNachOben_StepCount(1 + gDok.AnzahlTeilvorgängeInSammelvorgang(_Ziel_Elem_Index_),
                                                                1 + gDok.AnzahlTeilvorgängeInSammelvorgang(_Akt_Elem_Index_),
                                                                _Akt_Elem_Index_)
                    Case clsTP.enumElementTyp.Teilvorgang
                        MsgBox(_AdT, MsgBoxStyle.Exclamation, gTitel_MsgBox)
                        Return False
                End Select

            ' For a subtask: below a summary task it moves one step up and becomes a task, below
            ' another subtask it swaps with it, and below a task it does not move.
            Case clsTP.enumElementTyp.Teilvorgang
                Select Case eTyp_2
                    Case clsTP.enumElementTyp.Vorgang
                        Return False
                    Case clsTP.enumElementTyp.Sammelvorgang
                        '-- Aus Sammelvorgang aufgehen
                        If p_Element_VerschiebenNachOben_StepCount(1, 1, _Akt_Elem_Index_) Then
                            gDok.ElementTyp(_Akt_Elem_Index_) = clsTP.enumElementTyp.Vorgang
                        End If
                    Case clsTP.enumElementTyp.Teilvorgang
                        '-- Teilvorgang über Teilvorgang schieben
                        p_Element_VerschiebenNachOben_StepCount(1, 1, _Akt_Elem_Index_)
                End Select
        End Select

        Return True
    End Function

    ''' <summary>
    ''' Asks gDok to move Count_ elements starting at the current index up by Step_ rows; on success
    ''' the index follows them. Example: a collapsed summary task at 4 with 2 subtasks below a task
    ''' at 3 uses Step_ 1 and Count_ 3, so the target is 3 and the index becomes 3.
    ''' </summary>
    Private Function p_Element_VerschiebenNachOben_StepCount(Step_ As Integer, Count_ As Integer, ByRef _Akt_Elem_Index_ As Integer) As Boolean
        If gDok.ElementVerschiebenNachOben(_Akt_Elem_Index_ - Step_, _Akt_Elem_Index_, Count_) Then
            _Akt_Elem_Index_ -= Step_
            Return True
        End If
        Return False
    End Function

    ''' <summary>
    ''' Same as the move up, but the undo entry records direction 1.
    ''' </summary>
    Private Sub p_ElementeVerschiebenNachUnten()
        Dim ix As Integer = mAktuellesElementIndex
        If p_Element_VerschiebenNachUnten(ix) Then
            mAktuellesElementIndex = ix
            GoBack_Elem_verschoben("Verschieben nach unten", gDok.Element(mAktuellesElementIndex).Text, mAktuellesElementIndex, 1)
            p_NeuAnzeigen_Tabelle_und_Kalender_Element()
        End If
    End Sub

    ''' <summary>
    ''' Moves the element down one visible step, or changes its level. The last element can only
    ''' leave its group, so a subtask becomes a task. A task above an expanded summary task moves
    ''' below its header and becomes a subtask. A task above a collapsed one jumps past it and its
    ''' subtasks. A subtask above a task or a summary task becomes a task in place.
    ''' </summary>
    Private Function p_Element_VerschiebenNachUnten(ByRef _Akt_Elem_Index_ As Integer) As Boolean

        If _Akt_Elem_Index_ = gDok.ElementAnzahl - 1 Then
            ' wenn letztes Element -> Gehe zu Outline 0
            If gDok.ElementTyp(_Akt_Elem_Index_) = clsTP.enumElementTyp.Teilvorgang Then
                gDok.ElementTyp(_Akt_Elem_Index_) = clsTP.enumElementTyp.Vorgang
                Return True
            Else
                Return False
            End If
        End If

        Dim eTyp_1 As clsTP.enumElementTyp = gDok.ElementTyp(_Akt_Elem_Index_)
        If eTyp_1 = Nothing Then Return False

        '-- teste Sichtbarkeit nachfolgendes Element => "_Ziel_Elem_Index_"
        Dim _Ziel_Elem_Index_ As Integer = p_SichtbaresElement(_Akt_Elem_Index_, 1)
        If _Ziel_Elem_Index_ = -1 Then
            Return False
        End If
        Dim eTyp_2 As clsTP.enumElementTyp = gDok.ElementTyp(_Ziel_Elem_Index_)

        If eTyp_2 = Nothing Then
            Return False
        End If

        Select Case eTyp_1

            Case clsTP.enumElementTyp.Vorgang
                '-- Outline 0 vor ALVEIBIAR 
                Select Case eTyp_2
                    Case clsTP.enumElementTyp.Vorgang   '-- Outline 0 vor ALVEIBIAR
                        p_Element_VerschiebenNachUnten_StepCount(1, 1, _Akt_Elem_Index_)
                    Case clsTP.enumElementTyp.Sammelvorgang
                        If Not gDok.Element(_Ziel_Elem_Index_).Verbergen Then
                            '-- Vorgang eine Schritt nach unten um sich ein Element anzusehen
                            If p_Element_VerschiebenNachUnten_StepCount(1, 1, _Akt_Elem_Index_) Then
                                '-- Vorgang in Sammelvorgang integrieren
                                gDok.ElementTyp(_Akt_Elem_Index_) = clsTP.enumElementTyp.Teilvorgang
                            End If
                        Else
                            '-- Vorgang hinter den zusammengefalteten Sammelvorgang schieben
                            p_Element_VerschiebenNachUnten_StepCount(1 + gDok.AnzahlTeilvorgängeInSammelvorgang(_Ziel_Elem_Index_), 1, _Akt_Elem_Index_)
                        End If
                    ' A task directly above a subtask does not move.
                    Case clsTP.enumElementTyp.Teilvorgang
                        Return False
                End Select

            Case clsTP.enumElementTyp.Sammelvorgang
                Dim _AdT As String = "Ein Sammelvorgang kann nur verschoben oder übersprungen werden, wenn die Teilmengen ausgeblendet sind."
                If gDok.Element(_Akt_Elem_Index_).Verbergen = False Then
                    MsgBox(_AdT, MsgBoxStyle.Exclamation, gTitel_MsgBox)
                    Return False
                End If
                Select Case eTyp_2
                    Case clsTP.enumElementTyp.Vorgang
                        '-- Outline 0 nach zusammengefaltetem Sammelvorgang
                        '-- Vorgang einen Schritt nach unten
                        p_Element_VerschiebenNachUnten_StepCount(1, 1 + gDok.AnzahlTeilvorgängeInSammelvorgang(_Akt_Elem_Index_),
                                                                 _Akt_Elem_Index_)
                    Case clsTP.enumElementTyp.Sammelvorgang
                        '-- zusammengefaltetem Sampelvorgang hinter anderen zusammengefaltetem Sammelvorgang
                        If gDok.Element(_Ziel_Elem_Index_).Verbergen = False Then
                            MsgBox(_AdT, MsgBoxStyle.Exclamation, gTitel_MsgBox)
                            Return False
                        End If
                        p_Element_VerschiebenNachUnten_StepCount(1 + gDok.AnzahlTeilvorgängeInSammelvorgang(_Ziel_Elem_Index_),
                                                                 1 + gDok.AnzahlTeilvorgängeInSammelvorgang(_Akt_Elem_Index_), _Akt_Elem_Index_)
                    Case clsTP.enumElementTyp.Teilvorgang
                        Return False
                End Select

            Case clsTP.enumElementTyp.Teilvorgang
                Select Case eTyp_2
                    Case clsTP.enumElementTyp.Vorgang
                        '-- Aus Sammelvorgang aufgehen -> Outline 0
                        gDok.ElementTyp(_Akt_Elem_Index_) = clsTP.enumElementTyp.Vorgang
                    Case clsTP.enumElementTyp.Sammelvorgang
                        '-- Aus Sammelvorgang aufgehen -> Outline 0
                        gDok.ElementTyp(_Akt_Elem_Index_) = clsTP.enumElementTyp.Vorgang
                    Case clsTP.enumElementTyp.Teilvorgang
                        '-- Teilvorgang hinter Teilvorgang schieben
                        p_Element_VerschiebenNachUnten_StepCount(1, 1, _Akt_Elem_Index_)
                End Select
        End Select

        Return True
    End Function

    ''' <summary>
    ''' Step_tmp is the first index after the moving block: the next index, plus the subtask count
    ''' for a summary task. The target is Step_ rows further on, and the new index is the target
    ''' minus Count_. Example: a task at 2 above a collapsed summary task at 3 with 2 subtasks uses
    ''' Step_ 3 and Count_ 1. That gives target 6 and new index 5, right after the last subtask.
    ''' </summary>
    Private Function p_Element_VerschiebenNachUnten_StepCount(Step_ As Integer, Count_ As Integer, ByRef _Akt_Elem_Index_ As Integer) As Boolean
        Dim Step_tmp As Integer = _Akt_Elem_Index_ + 1
        If gDok.ElementTyp(_Akt_Elem_Index_) = clsTP.enumElementTyp.Sammelvorgang Then
            Step_tmp += gDok.AnzahlTeilvorgängeInSammelvorgang(_Akt_Elem_Index_)
        End If
        If gDok.ElementVerschiebenNachUnten(Step_tmp + Step_, _Akt_Elem_Index_, Count_) Then
            _Akt_Elem_Index_ = Step_tmp + Step_ - Count_
            Return True
        End If
        Return False
    End Function

#End Region


#Region "Löschen"

    ''' <summary>
    ''' Deletes the selected element after a confirmation; a summary task that still has subtasks is
    ''' refused.
    ''' </summary>
    Private Sub mnuElementLöschen_Click(sender As Object, e As EventArgs) Handles mnuE_Löschen.Click
        Dim e_Element As clsTP.E_Element = gDok.Element(mAktuellesElementIndex)
        If e_Element Is Nothing Then Exit Sub

        If e_Element.ElementTyp = clsTP.enumElementTyp.Sammelvorgang AndAlso
                gDok.AnzahlTeilvorgängeInSammelvorgang(mAktuellesElementIndex) > 0 Then
            MsgBox("Ein Sammelvorgang kann nur gelöscht werden, wenn ihr keine Teilvorgänge zugewiesen sind.",
                   MsgBoxStyle.Exclamation)
            Exit Sub
        End If

        Dim s As String
        If e_Element.ElementTyp = clsTP.enumElementTyp.Sammelvorgang Then
            s = "Sammelvorgang"
        Else
            s = "Vorgang"
        End If
        Dim t As String = e_Element.Text
        If Not String.IsNullOrWhiteSpace(e_Element.Code) Then t &= "  [" & e_Element.Code & "]"

        ' Only Yes deletes; No and Cancel both keep the element.
        If MsgBox(String.Format("{0}:  {1}", s, t) & vbCrLf & vbCrLf & "Soll dieses Element gelöscht werden?",
                  MsgBoxStyle.YesNoCancel + MsgBoxStyle.Question, "Löschung bestätigen") = MsgBoxResult.Yes Then

            '-- Element löschen und anzeige aktualisieren
            GoBack_Elem_gelöscht("Vorgang löschen", e_Element.Text, mAktuellesElementIndex, e_Element)
            ' Undoing this entry inserts e_Element again at this index.
            gDok.ElementLöschen(mAktuellesElementIndex)

            ' The selection stays on the same index, which now holds the next element, or moves to
            ' the new last one. Example: of 5 elements, deleting index 4 leaves 4 and selects 3,
            ' and deleting the only element gives -1.
            If mAktuellesElementIndex >= gDok.ElementAnzahl Then
                mAktuellesElementIndex -= 1
            End If

            p_NeuAnzeigen_Tabelle_und_Kalender()
        End If

    End Sub

#End Region


#Region "Optionen"

    ''' <summary>
    ''' Without a plan the options menu is disabled. Otherwise its check marks come from the shared
    ''' option flags.
    ''' </summary>
    Private Sub mnuOptionen_DropDownOpening(sender As Object, e As EventArgs) Handles mnuOptionen.DropDownOpening
        If Not gDok.TerminplanVorhanden Then
            mnuOptionen.Enabled = False
            Exit Sub
        Else
            mnuOptionen.Enabled = True
        End If

        Dim b As Boolean = gDok.TerminplanVorhanden
        mnuOption_Trennlinie5.Enabled = b
        mnuOption_DauerImKalenderAnzeigen.Enabled = b
        If b = False Then
            mnuOption_Trennlinie5.Enabled = False
            mnuOption_DauerImKalenderAnzeigen.Checked = False
        Else
            mnuOption_Trennlinie5.Checked = gOption_TrennlinieNach5Elementen
            mnuOption_DauerImKalenderAnzeigen.Checked = gOption_DauerImKalenderAnzeigen
        End If
    End Sub

    ''' <summary>
    ''' Each option toggles its shared flag and repaints. The duration flag also enables Ctrl with
    ''' keypad plus and minus in the keyboard handler.
    ''' </summary>
    Private Sub mnuOption_DauerImKalenderAnzeigen_Click(sender As Object, e As EventArgs) Handles mnuOption_DauerImKalenderAnzeigen.Click
        gOption_DauerImKalenderAnzeigen = Not gOption_DauerImKalenderAnzeigen
        p_NeuAnzeigen_Tabelle_und_Kalender()
    End Sub

    Private Sub mnuOption_Trennlinie5_Click(sender As Object, e As EventArgs) Handles mnuOption_Trennlinie5.Click
        gOption_TrennlinieNach5Elementen = Not gOption_TrennlinieNach5Elementen
        p_NeuAnzeigen_Tabelle_und_Kalender()
    End Sub

#End Region


#Region "Extras"

    ''' <summary>
    ''' Shows the tasks as a text list, given the selected index and this window.
    ''' </summary>
    Private Sub mnuExtrasVorgängeAlsTextlisteAnzeigen_Click(sender As Object, e As EventArgs) Handles mnuExtrasVorgängeAlsTextlisteAnzeigen.Click
        frmMVorgängeAnzeigen.Aufruf(Me.mAktuellesElementIndex, Me)
    End Sub

#End Region


#Region "Hilfe"

    Private Sub mnuHilfeHilfe_Click(sender As Object, e As EventArgs) Handles mnuHilfeHilfe.Click
        Hilfe_Aufrufen(Me, Nothing)
    End Sub

    Private Sub mnuHilfeTipps_Click(sender As Object, e As EventArgs) Handles mnuHilfeTipps.Click
        Hilfe_Aufrufen(Me, "Tipps")
    End Sub

    Private Sub mnuHilfeTutorial_Click(sender As Object, e As EventArgs) Handles mnuHilfeTutorial.Click
        Tutorial_Aufrufen("BRIROTEC_ErsteSchritte.htm")
    End Sub

    ''' <summary>
    ''' Version check: downloads a text file from a fixed web address and looks for the first line
    ''' starting with "Version=". Any exception, or a file without such a line, ends in the message
    ''' that the version could not be found.
    ''' </summary>
    Private Sub mnuHilfeNachUpdatesSuchen_Click(sender As Object, e As EventArgs) Handles mnuHilfeNachUpdatesSuchen.Click
        Try
            Dim s As String
            Using Client As New Net.WebClient
                Dim p() As String = {"www.valdalor.example", "BRIROTECLicense", "Info", "Version.txt.bin"}
                Dim Url As String = "http://" & Join(p, "/")
                s = Client.DownloadString(Url)
            End Using
            For Each Zeile As String In Split(s, vbCrLf)
                If String.IsNullOrWhiteSpace(Zeile) Then Continue For
                Dim Eintrag As String = Zeile.Trim
                If Eintrag.StartsWith("Version=") Then
                    ' 8 is the length of "Version=", so the rest of the line is the version text.
                    Dim VersionAktuell As String = Eintrag.Substring(8)
                    Dim v As String = My.Application.Info.Version.ToString

                    Dim t As String
                    ' The comparison is plain text equality with the installed version's full
                    ' ToString. Any difference, older or newer, shows the install hint.
                    If v = VersionAktuell Then
                        t = "Sie arbeiten mit der aktuellsten Version."
                    Else
                        t = String.Format("Die installierte Version ist {0}" & vbCrLf & vbCrLf &
                                          "Die aktuelle Version ist {1}" & vbCrLf &
                                          "Installieren Sie die aktuelle Version unter" &
                                          " www.valdalor.example/support", v, VersionAktuell)
                    End If
                    MsgBox(t, MsgBoxStyle.Information, gTitel_MsgBox)
                    Exit Sub
                End If
            Next
        Catch ex As Exception
        End Try
        MsgBox("Die Versionsinformationen konnten nicht ermittelt werden.", MsgBoxStyle.Information, gTitel_MsgBox)
    End Sub

    ''' <summary>
    ''' Info box. The displayed version is the two-digit year and two-digit month of
    ''' PE_Kompilierungsdatum, four digits in all. The build line adds major.minor, the build
    ''' number, and the month and year of that same date.
    ''' </summary>
    Private Sub mnuAppInfo_Click(sender As Object, e As EventArgs) Handles mnuAppInfo.Click
        Dim DateTimeInfo As Date = PE_Kompilierungsdatum()
        Dim Version As String = DateTimeInfo.ToString("yy") & DateTimeInfo.ToString("MM")

        Dim v As System.Version = My.Application.Info.Version
        Dim mmbb As String = String.Format("{0}.{1}", v.Major, v.Minor)
        Dim rr As String = String.Format("{0}", v.Build)

        ' In the format, the quoted "'" is a literal apostrophe between the abbreviated month name
        ' and the two-digit year.
        Dim Buildtext As String = String.Format("(Build  {0}-{1},  {2})", mmbb, rr, DateTimeInfo.ToString("MMM ""'""yy"))
        Dim Copyright As String = My.Application.Info.Copyright
        Dim CompanyName As String = My.Application.Info.CompanyName
        Dim s As String = "Valdalor Terminplan" & vbCrLf & _
                          "Version " & Version & vbCrLf & vbCrLf & _
                          vbCrLf & Copyright & vbCrLf & CompanyName & vbCrLf & vbCrLf & _
                          Buildtext & vbCrLf & vbCrLf & vbCrLf & _
                          "Angemeldeter Benutzer:" & vbCrLf & gBenutzername
        Dim TitelBox As String = gTitel_MsgBox

        If mOS_ist_Windows7 Then
            TitelBox &= "     (Win7)"
        End If

        MsgBox(s, MsgBoxStyle.Information + MsgBoxStyle.OkOnly, TitelBox)

        ' Holding Ctrl while the box closes turns off the Windows 7 handling for the rest of the
        ' session.
        If My.Computer.Keyboard.CtrlKeyDown Then
            ' TestOS
            mOS_ist_Windows7 = False
        End If
    End Sub

#End Region


#Region "Programmierung"

    ''' <summary>
    ''' Runs the development functions; the entry is visible only in the development environment.
    ''' </summary>
    Private Sub mnuHilfeProgrammierung_Click(sender As Object, e As EventArgs) Handles mnuHilfeProgrammierung.Click
        Funktionen_Während_Entwicklung()
    End Sub

#End Region


#Region "Kontextmenü Eleme"

    Private Sub ctx1mnu_VorgangEinfügenOberhalb_Click(sender As Object, e As EventArgs) Handles ctx1mnu_VorgangEinfügenOberhalb.Click
        ctx1mnu_VorgangEinfügen(False)
    End Sub

    Private Sub ctx1mnu_VorgangEinfügenUnterhalb_Click(sender As Object, e As EventArgs) Handles ctx1mnu_VorgangEinfügenUnterhalb.Click
        ctx1mnu_VorgangEinfügen(True)
    End Sub

    ''' <summary>
    ''' Inserts above or below the selection, and next to a subtask the new element is a subtask
    ''' too.
    ''' </summary>
    Private Sub ctx1mnu_VorgangEinfügen(Danach As Boolean)
        Dim eTyp As clsTP.enumElementTyp = clsTP.enumElementTyp.Vorgang
        If gDok.ElementTyp(mAktuellesElementIndex) = clsTP.enumElementTyp.Teilvorgang Then eTyp = clsTP.enumElementTyp.Teilvorgang
        p_ElementEinfügen(eTyp, mAktuellesElementIndex, Danach)
    End Sub

    Private Sub ctx2mnu_TeilvorgangHinzufügen_Click(sender As Object, e As EventArgs) Handles ctx2mnu_TeilvorgangHinzufügen.Click
        p_ElementEinfügen(clsTP.enumElementTyp.Teilvorgang, mAktuellesElementIndex, True)
    End Sub

    Private Sub ctx1mnu_ImKalenderAnzeigen_Click(sender As Object, e As EventArgs) Handles ctx1mnu_ImKalenderAnzeigen.Click
        ctx12mnu_ImKalenderAnzeigen()
    End Sub

    Private Sub ctx2mnu_ImKalenderAnzeigen_Click(sender As Object, e As EventArgs) Handles ctx2mnu_ImKalenderAnzeigen.Click
        ctx12mnu_ImKalenderAnzeigen()
    End Sub

    ''' <summary>
    ''' Starts the calendar three days before the selected element's start; any exception is
    ''' ignored.
    ''' </summary>
    Private Sub ctx12mnu_ImKalenderAnzeigen()
        Try
            Dim datum As Date = gDok.DatumVon(mAktuellesElementIndex)
            datum = DateAdd(DateInterval.Day, -3, datum)
            p_KalenderStart_Setzen(datum)
        Catch ex As Exception
        End Try
    End Sub

#End Region


#Region "Mouse-Events"

    ''' <summary>
    ''' A press starts a rubber line for a new dependency when gAnzeige accepts the point, and
    ''' otherwise starts dragging the calendar.
    ''' </summary>
    Private Sub picKal_MouseDown(sender As Object, e As MouseEventArgs) Handles picKal.MouseDown

        If gAnzeige.Gummilinie_Start(e.X, e.Y) Then
            picKal.Refresh()
        Else
            gAnzeige.KalenderVerschieben_Start(e.X, e.Y)
        End If
    End Sub

    ''' <summary>
    ''' Every move updates the tooltip first. A rubber line in progress only repaints. Otherwise a
    ''' calendar drag may shift the start date and first row. Failing that, the pointer is checked
    ''' against dependency end points for highlighting.
    ''' </summary>
    Private Sub picKal_MouseMove(sender As Object, e As MouseEventArgs) Handles picKal.MouseMove
        picKal_MouseMove_ToolTip(e)

        If gAnzeige.Gummilinie_Move(e.X, e.Y) Then
            picKal.Refresh()
            Exit Sub
        End If

        Dim KalenderStart As Date = gAnzeige.KalenderStart
        Dim ErsteDatenzeile As Integer = gAnzeige.ErsteDatenzeile

        Dim vbIstAktiv As Boolean = gAnzeige.KalenderVerschieben_IstAktiv
        ' KalenderVerschieben_Move takes the current start date and first row and hands back new
        ' ones, which are then compared with gAnzeige. The cursor changes to SizeAll on the move
        ' where the drag becomes active.
        If gAnzeige.KalenderVerschieben_Move(e.X, e.Y, KalenderStart, ErsteDatenzeile) Then
            If Not vbIstAktiv AndAlso gAnzeige.KalenderVerschieben_IstAktiv Then
                picKal.Cursor = Cursors.SizeAll
            End If

            ' New values go through the date picker and the scroll bar, whose handlers store them
            ' in gAnzeige and repaint, so all three stay in step.
            If Not KalenderStart = gAnzeige.KalenderStart Then
                dtpKalenderStart.Value = KalenderStart
            End If
            If Not ErsteDatenzeile = gAnzeige.ErsteDatenzeile Then
                vsbKal.Value = ErsteDatenzeile
            End If
        ElseIf gAnzeige.AbhängigkeitsEndpunkt(e.X, e.Y) Then
            ' The stored position lets the calendar painter highlight the end point under the
            ' mouse.
            _tmp_Anzeigen_Kalender_MousPosX = e.X
            _tmp_Anzeigen_Kalender_MousPosY = e.Y
            picKal.Refresh()
        Else
            ' A non-zero coordinate means a highlight is showing. It is cleared and repainted
            ' once, and later moves away from end points do nothing.
            If _tmp_Anzeigen_Kalender_MousPosX Or _tmp_Anzeigen_Kalender_MousPosY Then
                _tmp_Anzeigen_Kalender_MousPosX = 0
                _tmp_Anzeigen_Kalender_MousPosY = 0
                picKal.Refresh()
            End If
        End If

    End Sub

    ''' <summary>
    ''' Shows the name of the calendar block under the mouse, using the rectangles from the last
    ''' paint. Inside a block the tooltip is set only when none is set yet, so it is not reset on
    ''' every move. Its text is the element text and its number counted from 1, for example "[#5]"
    ''' for index 4.
    ''' </summary>
    Private Function picKal_MouseMove_ToolTip(ByVal e As MouseEventArgs) As Boolean
        Try
            For i As Integer = 0 To _KalBlk_Anz - 1
                If _KalBlk_Rect(i).Contains(e.Location) Then
                    If String.IsNullOrEmpty(Me.ToolTip1.GetToolTip(picKal)) Then
                        Dim ix As Integer = _KalBlk_EId(i)
                        Dim ts As String = String.Format("{1}   [#{0}]", 1 + ix, gDok.Element(ix).Text)
                        Me.ToolTip1.SetToolTip(picKal, ts)
                        Return True
                    Else
                        Return False
                    End If
                End If
            Next i
        Catch
        End Try

        ' Outside every block, or after any exception, the tooltip is removed. The caller ignores
        ' the return value.
        Me.ToolTip1.SetToolTip(picKal, Nothing)
        Return False
    End Function

    ''' <summary>
    ''' Ending a rubber line repaints and then tries to add the dependency. Otherwise a calendar
    ''' drag ends and the cursor goes back to the default.
    ''' </summary>
    Private Sub picKal_MouseUp(sender As Object, e As MouseEventArgs) Handles picKal.MouseUp
        If gAnzeige.Gummilinie_End() Then
            picKal.Refresh()
            p_Abhängigkeit_durch_Gummilinie()
            Exit Sub
        End If

        If gAnzeige.KalenderVerschieben_End(e.X, e.Y) Then
            picKal.Cursor = Cursors.Default
        End If
    End Sub

    ''' <summary>
    ''' Turns a finished rubber line into a dependency; gAnzeige supplies the two elements and the
    ''' type. An existing dependency between them is reported with both numbers counted from 1.
    ''' Otherwise the dependency is added to iElementVon, pointing at iElement, and a copy of
    ''' iElementVon is kept for undo.
    ''' </summary>
    Private Sub p_Abhängigkeit_durch_Gummilinie()
        Dim iElement As Integer
        Dim iElementVon As Integer
        Dim AbhTyp As String = Nothing

        If gAnzeige.Gummilinie_Result(iElement, iElementVon, AbhTyp) Then
            If gDok.ElementAbhängigkeitVorhanden(iElementVon, iElement, -1) Then
                MsgBox(String.Format("Die Abhängigkeit der beiden Vorgänge (Nr. {0} und Nr. {1}) ist bereits vorhanden.", 1 + iElementVon, 1 + iElement),
                       MsgBoxStyle.Exclamation, gTitel_MsgBox)
            Else
                Dim elem As clsTP.E_Element = gDok.Element(iElementVon).DeepCopy

                If p_Abh_Hinzufügen(iElementVon, iElement, AbhTyp) Then
                    GoBack_Elem_geändert("Abhängigkeit hinzufügen", elem.Text, iElementVon, elem)
                    p_AbhängigkeitTesten()
                    p_NeuAnzeigen_Tabelle_und_Kalender()

                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Appends one dependency of type AbhTyp, with Diff 0, to element ixElement, pointing to the ID
    ''' of element ixElementVon. An unset list becomes one entry. Duplicates are not checked here;
    ''' p_Abhängigkeit_durch_Gummilinie checks before calling.
    ''' </summary>
    Private Function p_Abh_Hinzufügen(ixElement As Integer, ixElementVon As Integer, AbhTyp As String) As Boolean
        Dim e As clsTP.E_Element = gDok.Element(ixElement)
        If e Is Nothing Then Return False

        Dim e_v As clsTP.E_Element = gDok.Element(ixElementVon)
        If e_v Is Nothing Then Return False

        With e
            ' Works on the array in a local variable and assigns it back at the end. Example: 2
            ' entries grow to 3, with the new one at index 2.
            Dim v() As clsTP.E_Element.E_Element_Abh = .Abh
            Dim anz As Integer = If(v Is Nothing, 0, v.Length)
            anz += 1
            ReDim Preserve v(anz - 1)

            v(anz - 1) = New clsTP.E_Element.E_Element_Abh
            With v(anz - 1)
                .Typ = AbhTyp
                .E_ID = e_v.ID
                .Diff = 0
                .Diff_fT = False
            End With
            .Abh = v
        End With

        Return True
    End Function

    ''' <summary>
    ''' Removes from element ixElement the first dependency whose E_ID is the ID of element
    ''' ixElementVon; later entries with the same ID stay. Returns False when either element is
    ''' missing, the list is empty or no entry matches.
    ''' </summary>
    Private Function p_Abh_Entfernen(ixElement As Integer, ixElementVon As Integer) As Boolean
        Dim e As clsTP.E_Element = gDok.Element(ixElement)
        If e Is Nothing Then Return False

        Dim e_v As clsTP.E_Element = gDok.Element(ixElementVon)
        If e_v Is Nothing Then Return False
        Dim e_v_ID As Integer = e_v.ID

        With e
            Dim v() As clsTP.E_Element.E_Element_Abh = .Abh
            If v Is Nothing Then Return False
            Dim anz As Integer = v.Length

            Dim ipos As Integer = -1
            For i As Integer = 0 To anz - 1
                If v(i).E_ID = e_v_ID Then
                    ipos = i
                    Exit For
                End If
            Next

            If ipos = -1 Then Return False

            ' Removing the only entry leaves Nothing rather than an empty array. Otherwise later
            ' entries shift down one place and the array shrinks. Example: removing B from A, B, C
            ' gives A, C, C and then A, C.
            If anz = 1 Then
                v = Nothing
            Else
                For i2 As Integer = ipos To anz - 2
                    v(i2) = v(i2 + 1)
                Next
                ReDim Preserve v(anz - 2)
            End If

            .Abh = v
        End With

        Return True

    End Function

#End Region


#Region "Window7-Test"

    ''' <summary>
    ''' True on Windows version 6.1, which is Windows 7.
    ''' </summary>
    Private mOS_ist_Windows7 As Boolean

    Private Sub p_Ini_Windows7()
        mOS_ist_Windows7 = Environment.OSVersion.Version.Major = 6 And _
                            Environment.OSVersion.Version.Minor = 1
        ' On Windows 7 the label stays but shows no text, so it can take focus after clicks;
        ' elsewhere it is hidden.
        If mOS_ist_Windows7 Then
            lblWindows7.Text = Nothing
        Else
            lblWindows7.Visible = False
        End If
    End Sub

    ' Windows7-bug: MouseWheel im Kopfbereich verursacht ein Program-freeze
    Private Sub lblWindows7_MouseWheel(sender As Object, e As MouseEventArgs) Handles lblWindows7.MouseWheel
        If mOS_ist_Windows7 Then
            p_Win7_MausradTesten(sender, e)
        End If
    End Sub

    ' Mono hands the wheel to the form, with a position relative to the box under the mouse. It is
    ' passed on to that box as on Windows 7, at the mouse position.
    Private Sub frmMain_MouseWheel(sender As Object, e As MouseEventArgs) Handles Me.MouseWheel
        Dim p As Point = PointToClient(MousePosition)
        p_Win7_MausradTesten(sender, New MouseEventArgs(e.Button, e.Clicks, p.X, p.Y, e.Delta))
    End Sub

    ''' <summary>
    ''' Forwards a wheel turn to picTab or picKal by screen position. The event point is turned into
    ''' screen coordinates through sender and tested against each box. The first box that contains
    ''' it gets its wheel handler with coordinates relative to that box, and True is returned. Over
    ''' neither box nothing happens and False is returned.
    ''' </summary>
    Private Function p_Win7_MausradTesten(ByRef sender As Object, ByRef e As MouseEventArgs) As Boolean
        Dim ScreenPosM As Point = CType(sender, Control).PointToScreen(e.Location)
        Dim cTabKal() As Control = New Control() {picTab, picKal}

        For Each c_ In cTabKal
            Dim ScreenPosC As Point = c_.PointToScreen(New Point(0, 0))
            Dim CPosX As Integer = ScreenPosM.X - ScreenPosC.X
            Dim CPosY As Integer = ScreenPosM.Y - ScreenPosC.Y
            If CPosX >= 0 And CPosX < c_.Width And _
                CPosY >= 0 And CPosY < c_.Height Then
                ' Control unter Maus gefunden
                Dim e1 As New MouseEventArgs(e.Button, e.Clicks, CPosX, CPosY, e.Delta)
                ' The boxes are matched by window handle.
                Select Case c_.Handle
                    Case picTab.Handle
                        picTab_MouseWheel(picTab, e1)
                    Case picKal.Handle
                        picKal_MouseWheel(picKal, e1)
                End Select
                Return True
            End If
        Next

        Return False
    End Function

#End Region


#Region "GoBack-Funktion"

    ''' <summary>
    ''' One undo entry. fkt is 1 for deleted, 2 for changed, 3 for inserted and 4 for moved. ix is
    ''' the element index. anz is the number of inserted elements or, for a move, the direction -1
    ''' or 1. elem holds the element state to restore for delete and change, and text is the menu
    ''' label.
    ''' </summary>
    Private Structure strucGoBack
        Dim fkt As Integer
        Dim ix As Integer
        Dim anz As Integer
        Dim elem As clsTP.E_Element
        Dim text As String
    End Structure

    ''' <summary>
    ''' Index 0 is the newest entry. GoBack_Anzahl counts the valid ones, at most GoBack_Max, which
    ''' is 10.
    ''' </summary>
    Private GoBack() As strucGoBack
    Private GoBack_Anzahl As Integer = 0
    Private GoBack_Max As Integer = 10

    ''' <summary>
    ''' Allocates the ten slots when they are missing. Old contents may stay, but a count of 0 hides
    ''' them.
    ''' </summary>
    Private Sub GoBack_Reset()
        ReDim Preserve GoBack(GoBack_Max - 1)
        GoBack_Anzahl = 0
    End Sub

    ''' <summary>
    ''' Each wrapper builds the label as "Aktion:  Text" and sets the kind of entry.
    ''' </summary>
    Private Sub GoBack_Elem_eingefügt(Aktion As String, Text As String, ElementIndex As Integer, Optional Anzahl As Integer = 1)
        p_GoBack_add(Aktion & ":  " & Text, 3, ElementIndex, Anzahl, Nothing)
    End Sub

    Private Sub GoBack_Elem_geändert(Aktion As String, Text As String, ElementIndex As Integer, Element As clsTP.E_Element)
        p_GoBack_add(Aktion & ":  " & Text, 2, ElementIndex, 1, Element)
    End Sub

    Private Sub GoBack_Elem_gelöscht(Aktion As String, Text As String, ElementIndex As Integer, Element As clsTP.E_Element)
        p_GoBack_add(Aktion & ":  " & Text, 1, ElementIndex, 1, Element)
    End Sub

    Private Sub GoBack_Elem_verschoben(Aktion As String, Text As String, ElementIndex As Integer, Richtung As Integer)
        p_GoBack_add(Aktion & ":  " & Text, 4, ElementIndex, Richtung, Nothing)
    End Sub

    ''' <summary>
    ''' Undoes the newest entry. An exception during the undo is dropped, and the entry is removed
    ''' anyway by shifting all slots down one. The selection is then pulled back inside the element
    ''' list, dependencies are rechecked and the view repainted.
    ''' </summary>
    Private Sub GoBack_GoBack()
        If GoBack_Anzahl = 0 Then Exit Sub
        Try
            GoBack_GoBack_fkt()
        Catch ex As Exception
        End Try

        For i As Integer = 0 To GoBack_Max - 2
            GoBack(i) = GoBack(i + 1)
        Next
        GoBack(GoBack_Max - 1) = Nothing
        GoBack_Anzahl -= 1

        '-- Element-Index
        If mAktuellesElementIndex >= gDok.ElementAnzahl Then
            mAktuellesElementIndex -= 1
        End If

        ' -- neu Anzeigen
        p_AbhängigkeitTesten()
        p_NeuAnzeigen_Tabelle_und_Kalender()
    End Sub

    ''' <summary>
    ''' Undoes GoBack(0): a deleted element goes back to ix, a changed one is replaced by the stored
    ''' copy, inserted ones are removed, and a move is reversed by the move in the other direction.
    ''' </summary>
    Private Sub GoBack_GoBack_fkt()
        With GoBack(0)
            Select Case .fkt
                Case 1
                    ' A deleted element goes back before index ix, or after the new last element
                    ' when ix is now past the end. Example: deleting the last of 6 elements, at
                    ' index 5, leaves 5 elements, so it goes back after index 4.
                    If .ix < gDok.ElementAnzahl Then
                        mAktuellesElementIndex = gDok.ElementEinfügen(.elem, .ix, False)
                    Else
                        mAktuellesElementIndex = gDok.ElementEinfügen(.elem, .ix - 1, True)
                    End If
                Case 2
                    gDok.Element(.ix) = .elem
                    mAktuellesElementIndex = .ix
                ' Each removal at ix shifts the next inserted element into ix, so anz removals
                ' there take out the whole batch. The selection then goes to ix, or to the last
                ' element if fewer remain.
                Case 3
                    For i As Integer = 1 To .anz
                        gDok.ElementLöschen(.ix)
                    Next
                    mAktuellesElementIndex = Math.Min(.ix, gDok.ElementAnzahl - 1)
                ' A move is reversed by moving the element from its recorded place in the other
                ' direction, under the same level rules as the original move.
                Case 4
                    Dim ix As Integer = .ix
                    If .anz < 0 Then
                        p_Element_VerschiebenNachUnten(ix)
                    Else
                        p_Element_VerschiebenNachOben(ix)
                    End If
                    mAktuellesElementIndex = ix
            End Select
        End With
    End Sub

    ''' <summary>
    ''' Pushes a new entry at index 0. All others shift down one, and the entry in the last slot
    ''' falls off. The count stops at GoBack_Max.
    ''' </summary>
    Private Sub p_GoBack_add(text As String, fkt As Integer, ix As Integer, anz As Integer, elem As clsTP.E_Element)

        If GoBack Is Nothing Then GoBack_Reset()

        For i As Integer = GoBack_Max - 1 To 1 Step -1
            GoBack(i) = GoBack(i - 1)
        Next

        With GoBack(0)
            .fkt = fkt
            .ix = ix
            .anz = anz
            .elem = elem
            .text = text
        End With

        If GoBack_Anzahl < GoBack_Max Then GoBack_Anzahl += 1

    End Sub

    ''' <summary>
    ''' Rebuilds the undo submenu from the stack, newest first. Each item's Tag is how many entries
    ''' clicking it undoes, 1 + i. Without Ctrl held while opening, only the newest item is enabled.
    ''' With Ctrl the deeper items are enabled too, and their tooltips show the count.
    ''' </summary>
    Private Sub mnuExtras_DropDownOpening(sender As Object, e As EventArgs) Handles mnuExtras.DropDownOpening
        mnuRückgängig.Enabled = GoBack_Anzahl > 0
        If GoBack_Anzahl > 0 Then
            mnuRückgängig.DropDownItems.Clear()

            Dim bCtrlDown As Boolean = My.Computer.Keyboard.CtrlKeyDown

            For i As Integer = 0 To GoBack_Anzahl - 1
                Dim tsr As New ToolStripMenuItem
                tsr.Text = GoBack(i).text
                If i > 0 Then
                    If bCtrlDown Then
                        tsr.ToolTipText = (1 + i).ToString & " Aktionen"
                    End If
                End If

                tsr.Tag = 1 + i
                mnuRückgängig.DropDownItems.Add(tsr)
                ' The items are created anew on every opening, so each one gets a Click handler
                ' here.
                AddHandler mnuRückgängig.DropDownItems.Item(i).Click, AddressOf Me.mnuRückgängigAktion_Click

                If i > 0 AndAlso Not bCtrlDown Then
                    mnuRückgängig.DropDownItems.Item(i).Enabled = False
                End If
            Next
        End If
    End Sub

    ''' <summary>
    ''' Undoes as many entries as the Tag says, each call taking the newest remaining one. Example:
    ''' Tag 3 undoes the three newest actions, newest first.
    ''' </summary>
    Private Sub mnuRückgängigAktion_Click(sender As Object, e As EventArgs) Handles mnuRückgängigAktion.Click
        Dim anz As Integer = CInt(CType(sender, ToolStripMenuItem).Tag)

        For i As Integer = 0 To anz - 1
            GoBack_GoBack()

        Next
    End Sub

#End Region


End Class
