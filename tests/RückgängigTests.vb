''' <summary>
''' Editing, moving, deleting and inserting through frmMain's menus, and Extras > Rückgängig.
''' </summary>
Public Class RückgängigTests

    ''' <summary>
    ''' Opens Extras as a user would, then clicks the first entry of the Rückgängig submenu. The
    ''' tests below show that this entry takes back the latest step. DoEvents lets the repaint run
    ''' before the next assertion reads the plan.
    ''' </summary>
    Private Shared Sub Rückgängig(f As frmMain)
        f.mnuExtras.ShowDropDown()
        f.mnuRückgängig.DropDownItems(0).PerformClick()
        f.mnuExtras.HideDropDown()
        Application.DoEvents()
    End Sub

    <Fact>
    Public Sub Eigenschaften_Dauer_und_Abhängigkeit_ändern_und_zurücknehmen()
        Ausführen(Sub()
                      ' Plan gives two one-day tasks, both starting on the same day. Auswählen
                      ' clicks the table at the vertical centre of bar 1, so that row is selected.
                      Dim f As frmMain = Plan("V1", "V2")
                      Auswählen(f, 1)
                      Dim d As New Dialoge()
                      d.Bei("frmVorgang", Sub(v As frmVorgang)
                                              v.tbxText.Text = "Neu"
                                              v.tbxDauer.Text = "4"
                                              v.btnOK.PerformClick()
                                          End Sub)
                      f.mnuE_Eigenschaften.PerformClick()
                      d.Fertig()
                      Assert.Equal("Neu", gDok(1).Text)
                      Assert.Equal(4, gDok(1).Dauer)
                      ' A single undo restores both the text and the duration, so one dialog
                      ' confirmation counts as one undo step.
                      Rückgängig(f)
                      Assert.Equal("V2", gDok(1).Text)
                      Assert.Equal(1, gDok(1).Dauer)

                      ' Cancel changes nothing
                      d = New Dialoge().Bei("frmVorgang", Sub(v As frmVorgang)
                                                              v.tbxText.Text = "Nicht"
                                                              v.btnAbbrechen.PerformClick()
                                                          End Sub)
                      f.mnuE_Eigenschaften.PerformClick()
                      d.Fertig()
                      Assert.Equal("V2", gDok(1).Text)

                      Dim k = Balken(f)
                      ' Drags from 2 px inside the right end of bar 0 to 2 px inside the left end
                      ' of bar 1, 3 px below their tops, to draw a dependency. V1 lasts one day,
                      ' so the dependent V2 is moved to the day after V1's start.
                      Maus(f.picKal, k(0).Right - 2, k(0).Top + 3, k(1).Left + 2, k(1).Top + 3)
                      Assert.NotNull(gDok(1).Abh)
                      Assert.Equal(#1/5/2027#, gDok(1).Beginn)
                      Rückgängig(f)
                      Assert.Null(gDok(1).Abh)

                      ' The duration keys are sent while this option is on; it is set back to
                      ' False before undo.
                      gOption_DauerImKalenderAnzeigen = True
                      Taste(f, Keys.Control Or Keys.Add)
                      Assert.Equal(2, gDok(1).Dauer)
                      ' Trace: Ctrl+Add took the duration from 1 to 2, and three Ctrl+Subtract
                      ' take it 2, 1, 0, then stay at 0. Two undos return to 2, so the press that
                      ' changed nothing left no undo step.
                      Taste(f, Keys.Control Or Keys.Subtract)
                      Taste(f, Keys.Control Or Keys.Subtract)
                      Taste(f, Keys.Control Or Keys.Subtract)
                      Assert.Equal(0, gDok(1).Dauer)
                      gOption_DauerImKalenderAnzeigen = False
                      Rückgängig(f)
                      Rückgängig(f)
                      Assert.Equal(2, gDok(1).Dauer)
                  End Sub)
    End Sub

    <Fact>
    Public Sub Einfügen_auch_mehrerer_Vorgänge_und_Löschen_zurücknehmen()
        Ausführen(Sub()
                      Dim f As frmMain = Plan("V1", "V2")
                      Auswählen(f, 0)
                      VorgangEinfügen(f, "X", 2)
                      ' Texte joins each element's text with its numeric type. In Plan, V, S and T
                      ' map to 1, 2 and 3, so "X1" is a task X inserted below the selected V1.
                      Assert.Equal("V11,X1,V21", Texte())
                      Rückgängig(f)
                      Assert.Equal("V11,V21", Texte())

                      Auswählen(f, 0)
                      Dim d As New Dialoge()
                      d.Bei("frmMVorgängeEinfügen", Sub(m As frmMVorgängeEinfügen)
                                                        m.cbxZeilenformat.SelectedIndex = 1
                                                        ' With line format 1, each line is a name and a
                                                        ' duration separated by a tab. With the EA option
                                                        ' checked, each new task depends on the one before
                                                        ' it.
                                                        m.rtbListe.Text = "A" & vbTab & "2" & vbLf & "B" & vbTab & "3" & vbLf & "C" & vbTab & "1"
                                                        m.chkInklEAAbh.Checked = True
                                                        m.btnOK.PerformClick()
                                                    End Sub)
                      f.mnuE_MV_EinfügenUnterhalb.PerformClick()
                      d.Fertig()
                      Assert.Equal("V11,A1,B1,C1,V21", Texte())
                      Assert.Equal(3, gDok(2).Dauer)
                      ' B at index 2 depends on A at index 1 and starts the day after A's end, as
                      ' the chaining requires.
                      Assert.Equal(gDok(1).ID, gDok(2).Abh(0).E_ID)
                      Assert.Equal(gDok.DatumBis(1).AddDays(1), gDok(2).Beginn)
                      ' One undo removes all three inserted tasks, so the list insert is a single
                      ' step.
                      Rückgängig(f)
                      Assert.Equal("V11,V21", Texte())

                      Auswählen(f, 0)
                      Dim ID As Integer = gDok(0).ID
                      ' The delete confirmation is answered Yes. After undo the element comes back
                      ' with its former ID, not as a new element.
                      d = New Dialoge().Meldung(DialogResult.Yes)
                      f.mnuE_Löschen.PerformClick()
                      d.Fertig()
                      Assert.Equal("V21", Texte())
                      Rückgängig(f)
                      Assert.Equal("V11,V21", Texte())
                      Assert.Equal(ID, gDok(0).ID)
                  End Sub)
    End Sub

    <Fact>
    Public Sub Liste_mit_Code_und_Dauer_ohne_Verkettung_und_fehlerhafter_Zeile()
        Ausführen(Sub()
                      Dim f As frmMain = Plan("V1")
                      Auswählen(f, 0)
                      Dim d As New Dialoge()
                      d.Bei("frmMVorgängeEinfügen", Sub(m As frmMVorgängeEinfügen)
                                                        m.cbxZeilenformat.SelectedIndex = 3
                                                        m.rtbListe.Text = "K1" & vbTab & "A" & vbTab & "zwei"
                                                        m.btnOK.PerformClick()
                                                    End Sub).Meldung() _
                       .Bei("frmMVorgängeEinfügen", Sub(m As frmMVorgängeEinfügen)
                                                        m.rtbListe.Text = "K1" & vbTab & "A" & vbTab & "2" & vbLf & vbTab & "B"
                                                        m.chkInklEAAbh.Checked = False
                                                        m.btnOK.PerformClick()
                                                    End Sub)
                      f.mnuE_MV_EinfügenUnterhalb.PerformClick()
                      d.Fertig()
                      Assert.StartsWith("Die Zeile 1 ist gemäss dem Zeilenformat ungültig.", d.Meldungen(0))
                      Assert.Equal("V11,A1,B1", Texte())
                      Assert.Equal("K1", gDok(1).Code)
                      Assert.Equal(2, gDok(1).Dauer)
                      Assert.Equal(0, gDok(2).Dauer)
                      Assert.Null(gDok(2).Abh)
                  End Sub)
    End Sub

    <Fact>
    Public Sub Sammelvorgang_und_Teilvorgang_einfügen()
        Ausführen(Sub()
                      Dim f As frmMain = Plan("V1", "V2")
                      Auswählen(f, 1)
                      Dim d As New Dialoge()
                      d.Bei("frmSammelvorgang", Sub(s As frmSammelvorgang)
                                                    s.tbxText.Text = "S"
                                                    s.btnOK.PerformClick()
                                                End Sub)
                      ' The summary is inserted above the selected V2, at index 1, and gets type
                      ' 2.
                      f.mnuE_SammelvorgangEinfügenOberhalb.PerformClick()
                      d.Fertig()
                      Assert.Equal("V11,S2,V21", Texte())

                      ' an empty summary, selected, takes the new task as its subtask
                      Auswählen(f, 1)
                      d = New Dialoge()
                      d.Bei("frmVorgang", Sub(v As frmVorgang)
                                              v.tbxText.Text = "T"
                                              v.tbxDauer.Text = "3"
                                              v.btnOK.PerformClick()
                                          End Sub)
                      f.mnuE_TeilvorgangHinzufügen.PerformClick()
                      d.Fertig()
                      Assert.Equal("V11,S2,T3,V21", Texte())
                      ' The summary's span covers exactly the three working days of its only
                      ' subtask, so its dates follow T.
                      Assert.Equal(3, gDok.AnzahlArbeitstage(gDok.DatumVon(1), gDok.DatumBis(1)))
                  End Sub)
    End Sub

    <Fact>
    Public Sub Abgewiesene_Eingaben_bleiben_nach_Abbrechen_aus_dem_Element()
        Ausführen(Sub()
                      Dim f As frmMain = Plan("V1", "S")
                      ' the task dialog refuses an empty name, then a dependency without element; cancelled
                      Dim d As Dialoge = New Dialoge().Bei("frmVorgang", Sub(v As frmVorgang)
                                                                            v.tbxText.Text = ""
                                                                            v.btnOK.PerformClick()
                                                                            v.tbxText.Text = "Neu"
                                                                            v.dgvAbh.CurrentCell = v.dgvAbh.Rows(0).Cells(0)
                                                                            v.dgvAbh.BeginEdit(True)
                                                                            Dim c As ComboBox = v.dgvAbh.EditingControl
                                                                            c.SelectedIndex = c.Items.IndexOf("EA")
                                                                            v.dgvAbh.EndEdit()
                                                                            v.btnOK.PerformClick()
                                                                            v.btnAbbrechen.PerformClick()
                                                                        End Sub).Meldung().Meldung()
                      Using v As New frmVorgang
                          ' Aufruf is called directly on V1 and returns False because the dialog
                          ' ends with Abbrechen.
                          Assert.False(v.Aufruf(gDok(0), clsTP.enumElementTyp.Vorgang))
                      End Using
                      d.Fertig()
                      Assert.EndsWith("Das abhängige Element fehlt", d.Meldungen(1))
                      ' Although the dialog's fields were edited, V1 keeps its text after the
                      ' cancel.
                      Assert.Equal("V1", gDok(0).Text)

                      ' The summary dialog refuses only the empty name here, then is cancelled;
                      ' Aufruf returns False and S stays unchanged.
                      d = New Dialoge().Bei("frmSammelvorgang", Sub(v As frmSammelvorgang)
                                                                    v.tbxText.Text = ""
                                                                    v.btnOK.PerformClick()
                                                                    v.btnAbbrechen.PerformClick()
                                                                End Sub).Meldung()
                      Using v As New frmSammelvorgang
                          Assert.False(v.Aufruf(gDok(1), clsTP.enumElementTyp.Sammelvorgang))
                      End Using
                      d.Fertig()
                      Assert.Equal("S", gDok(1).Text)
                  End Sub)
    End Sub

    <Fact>
    Public Sub Sammelvorgang_mit_Teilvorgängen_wird_nicht_gelöscht()
        Ausführen(Sub()
                      Dim f As frmMain = Plan("S", "T1")
                      Auswählen(f, 0)
                      Dim d As Dialoge = New Dialoge().Meldung()
                      f.mnuE_Löschen.PerformClick()
                      d.Fertig()
                      ' A summary that still has a subtask is not deleted; the list stays exactly
                      ' as Plan built it.
                      Assert.StartsWith("Ein Sammelvorgang kann nur gelöscht werden", d.Meldungen(0))
                      Assert.Equal("S2,T13", Texte())
                  End Sub)
    End Sub

    <Fact>
    Public Sub Verschieben_mit_Gruppenregeln_und_zurücknehmen()
        Ausführen(Sub()
                      Dim f As frmMain = Plan("V1", "S", "T1", "V2")
                      ' V2 below the subtask joins the group, and leaves it again on undo
                      Auswählen(f, 3)
                      ' V2 moves up past T1 and takes on type 3, joining the group; the undo turns
                      ' it back into a type 1 task below the group.
                      Taste(f, Keys.Control Or Keys.Up)
                      Assert.Equal("V11,S2,T13,V23", Texte())
                      Rückgängig(f)
                      Assert.Equal("V11,S2,T13,V21", Texte())

                      ' V1 above the open summary steps in as its first subtask
                      Auswählen(f, 0)
                      ' Moving V1 down past the summary's header makes V1 the summary's first
                      ' subtask, so S ends up at index 0.
                      Taste(f, Keys.Control Or Keys.Down)
                      Assert.Equal("S2,V13,T13,V21", Texte())
                      Rückgängig(f)
                      Assert.Equal("V11,S2,T13,V21", Texte())

                      ' the subtask moves above its summary and becomes a task
                      Auswählen(f, 2)
                      ' T1 moving up past its summary leaves the group and becomes a type 1 task.
                      Taste(f, Keys.Control Or Keys.Up)
                      Assert.Equal("V11,T11,S2,V21", Texte())
                      Rückgängig(f)
                      Assert.Equal("V11,S2,T13,V21", Texte())

                      ' a collapsed summary moves as one block past a task, both ways
                      gDok(1).Verbergen = True
                      Auswählen(f, 1)
                      Taste(f, Keys.Control Or Keys.Down)
                      Assert.Equal("V11,V21,S2,T13", Texte())
                      Taste(f, Keys.Control Or Keys.Up)
                      Taste(f, Keys.Control Or Keys.Up)
                      Assert.Equal("S2,T13,V11,V21", Texte())
                      ' Each of the three moves is its own undo step, so three undos restore the
                      ' starting order.
                      Rückgängig(f)
                      Rückgängig(f)
                      Rückgängig(f)
                      Assert.Equal("V11,S2,T13,V21", Texte())
                  End Sub)
    End Sub

End Class
