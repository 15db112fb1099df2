''' <summary>
''' Viewing the plan in frmMain (collapse and expand, zoom, dragging the calendar, "Im Kalender
''' anzeigen", bar tooltips), the two options and Extras > Vorgänge als Textliste anzeigen.
''' </summary>
Public Class AnsichtTests

    ''' <summary>
    ''' Joins row indices with commas so a visible-row list compares as one string; for example {0,
    ''' 1, 4} becomes "0,1,4".
    ''' </summary>
    Private Shared Function Zeilen(Liste() As Integer) As String
        Return String.Join(",", Liste)
    End Function

    <Fact>
    Public Sub Sammelvorgang_zuklappen_und_aufklappen()
        Ausführen(Sub()
                      ' Index 1 ("S") acts as the summary of indices 2 and 3, as the rows hidden
                      ' by the click show; V1 and V2 stay visible throughout.
                      Dim f As frmMain = Plan("V1", "S", "T1", "T2", "V2")
                      Assert.Equal("0,1,2,3,4", Zeilen(gDok.ListeElementeSichtbar))

                      ' a click on the summary's icon hides its subtasks, in table and calendar
                      Dim y As Integer = CInt(Balken(f)(1).Top + 3)
                      ' The icon's column comes from the private field mExpCol of gAnzeige, and +2
                      ' puts the click just inside it; y is taken from the summary's bar so the
                      ' click lands on row 1 of the table.
                      Dim x As Integer = CInt(Feld(gAnzeige, "mExpCol").X) + 2
                      Ereignis(f.picTab, "OnMouseClick", New MouseEventArgs(MouseButtons.Left, 1, x, y, 0))
                      Assert.True(gDok(1).Verbergen)
                      Assert.Equal("0,1,4", Zeilen(gDok.ListeElementeSichtbar))
                      ' Balken is keyed by element index, and a hidden subtask gets no bar at all.
                      Assert.False(Balken(f).ContainsKey(2))

                      ' Right opens the selected summary, Left on a subtask selects its summary
                      Auswählen(f, 1)
                      Taste(f, Keys.Right)
                      Assert.False(gDok(1).Verbergen)
                      Auswählen(f, 3)
                      Taste(f, Keys.Left)
                      ' The first Left only moves the selection from subtask 3 to its summary at
                      ' index 1; the summary stays open until the second Left below.
                      Assert.Equal(1, CInt(Feld(f, "mAktuellesElementIndex")))
                      Assert.False(gDok(1).Verbergen)
                      Taste(f, Keys.Left)
                      Assert.True(gDok(1).Verbergen)
                  End Sub)
    End Sub

    <Fact>
    Public Sub Kalender_zoomen_ziehen_zurückholen_und_Tooltip()
        Ausführen(Sub()
                      Dim f As frmMain = Plan("V1", "V2")
                      Dim b As RectangleF = Balken(f)(0)
                      f.NumericUpDown1.Value += 3
                      Dim b2 As RectangleF = Balken(f)(0)
                      ' The width pair goes into the failure message only.
                      Assert.True(b2.Width > b.Width, b.Width & " -> " & b2.Width)

                      ' dragging the empty calendar to the left shows later days
                      Dim Start0 As Date = f.dtpKalenderStart.Value.Date
                      Maus(f.picKal, 400, 200, 100, 200)
                      Maus(f.picKal, 400, 200, 100, 200)
                      Dim Start1 As Date = f.dtpKalenderStart.Value.Date
                      ' The check is against the first element's start, not against Start0, so it
                      ' holds whatever the calendar showed before; Start0 only feeds the failure
                      ' message.
                      Assert.True(Start1 > gDok(0).Beginn, Start0 & " -> " & Start1)

                      Auswählen(f, 0)
                      ' A right click on the table row of element 0 opens ctx1mnu_Element, whose
                      ' "Im Kalender anzeigen" item is clicked and the menu then closed.
                      Ereignis(f.picTab, "OnMouseClick", New MouseEventArgs(MouseButtons.Right, 1, 150, CInt(b2.Top + 3), 0))
                      f.ctx1mnu_ImKalenderAnzeigen.PerformClick()
                      f.ctx1mnu_Element.Close()
                      Assert.True(f.dtpKalenderStart.Value.Date <= gDok(0).Beginn)

                      ' the scrollbar a day on and back again returns to the same start
                      Dim Anker As Date = gAnzeige.KalenderStart
                      f.hsbKal.Value = 366
                      f.hsbKal.Value = 365
                      Assert.Equal(Anker, gAnzeige.KalenderStart)

                      Dim r As RectangleF = Balken(f)(1)
                      Ereignis(f.picKal, "OnMouseMove", New MouseEventArgs(MouseButtons.None, 0, CInt(r.Left + 2), CInt(r.Top + 2), 0))
                      ' The tooltip is the text, three spaces and the ID in brackets: element
                      ' index 1 has ID 2, hence "V2   [#2]".
                      Assert.Equal("V2   [#2]", f.ToolTip1.GetToolTip(f.picKal))
                  End Sub)
    End Sub

    <Fact>
    Public Sub Mausrad_über_der_Tabelle_blättert_die_Zeilen()
        Ausführen(Sub()
                      ' Sixty tasks make the table longer than one page, so the wheel has rows to
                      ' scroll.
                      Dim f As frmMain = Plan(Enumerable.Range(1, 60).Select(Function(i) "V" & i).ToArray())
                      Auswählen(f, 0)
                      Assert.Equal(0, gAnzeige.ErsteDatenzeile)
                      ' the wheel reaches the form, as under Mono, with the mouse over the table
                      Cursor.Position = f.picTab.PointToScreen(New Point(50, 50))
                      ' A negative delta of two notches scrolls down; the event goes to the form,
                      ' so only the cursor position set above places it over the table.
                      Ereignis(f, "OnMouseWheel", New MouseEventArgs(MouseButtons.None, 0, 0, 0, -2 * SystemInformation.MouseWheelScrollDelta))
                      Assert.True(gAnzeige.ErsteDatenzeile > 0)
                      ' The vertical scrollbar must follow the first data row.
                      Assert.Equal(gAnzeige.ErsteDatenzeile, f.vsbKal.Value)
                  End Sub)
    End Sub

    <Fact>
    Public Sub Optionen_Trennlinie_und_Dauer_im_Kalender()
        Ausführen(Sub()
                      Dim f As frmMain = Plan("V1", "V2", "V3", "V4", "V5", "V6")
                      ' Paints the table into its own bitmap through OnPaint and counts pixels
                      ' that are exactly Color.Green, which appear only while the Trennlinie
                      ' option is on.
                      Dim Grün = Function() As Integer
                                     Using bmp As New Bitmap(f.picTab.Width, f.picTab.Height), g As Graphics = Graphics.FromImage(bmp)
                                         Ereignis(f.picTab, "OnPaint", New PaintEventArgs(g, New Rectangle(0, 0, bmp.Width, bmp.Height)))
                                         Dim n As Integer = 0
                                         For x As Integer = 0 To bmp.Width - 1
                                             For y As Integer = 0 To bmp.Height - 1
                                                 If bmp.GetPixel(x, y).ToArgb() = Color.Green.ToArgb() Then n += 1
                                             Next
                                         Next
                                         Return n
                                     End Using
                                 End Function
                      Assert.Equal(0, Grün())
                      f.mnuOption_Trennlinie5.PerformClick()
                      ' The option's menu item toggles: the first click draws the lines (more than
                      ' 20 green pixels), the second removes them again.
                      Assert.True(Grün() > 20)
                      f.mnuOption_Trennlinie5.PerformClick()
                      Assert.Equal(0, Grün())

                      ' Ctrl+Num+ changes a duration only while durations are shown
                      Auswählen(f, 0)
                      Taste(f, Keys.Control Or Keys.Add)
                      Assert.Equal(1, gDok(0).Dauer)
                      f.mnuOption_DauerImKalenderAnzeigen.PerformClick()
                      Taste(f, Keys.Control Or Keys.Add)
                      ' The option is switched off again so that it does not carry into later
                      ' steps of the test.
                      f.mnuOption_DauerImKalenderAnzeigen.PerformClick()
                      Assert.Equal(2, gDok(0).Dauer)
                  End Sub)
    End Sub

    <Fact>
    Public Sub Textliste_zeigt_Teilvorgänge_oder_die_Vorgänge_daneben()
        Ausführen(Sub()
                      Dim f As frmMain = Plan("V1", "V2", "S", "T1", "T2")
                      ' T1 gets duration 4 so the second line format can tell it apart from the
                      ' duration 1 that every other task keeps.
                      gDok(3).Dauer = 4
                      ' The default instance from My.Forms is the window the menu shows, so its
                      ' controls can be read after the click.
                      Dim l As frmMVorgängeAnzeigen = Global.BRIROTEC.My.MyProject.Forms.frmMVorgängeAnzeigen
                      ' Drops CR, trims the final LF and joins the lines with "|", for example
                      ' "T1\r\nT2\r\n" gives "T1|T2".
                      Dim Liste = Function() l.rtbListe.Text.Replace(vbCr, "").TrimEnd(CChar(vbLf)).Replace(vbLf, "|")

                      Auswählen(f, 2)
                      f.mnuExtrasVorgängeAlsTextlisteAnzeigen.PerformClick()
                      Assert.True(l.Visible)
                      Assert.Equal("T1|T2", Liste())
                      ' Format 1 adds a tab and the duration to each line.
                      l.cbxZeilenformat.SelectedIndex = 1
                      Assert.Equal("T1" & vbTab & "4|T2" & vbTab & "1", Liste())

                      Auswählen(f, 1)
                      f.mnuExtrasVorgängeAlsTextlisteAnzeigen.PerformClick()
                      ' With a plain task selected the list holds the tasks at its level, V1 and
                      ' V2 without the summary S; format 1 chosen above still applies.
                      Assert.Equal("V1" & vbTab & "1|V2" & vbTab & "1", Liste())
                      l.Close()
                  End Sub)
    End Sub

End Class
