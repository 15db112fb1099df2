''' <summary>
''' Datei > Neu, Speichern, Öffnen (also from the command line), a damaged file, and the holidays
''' imported from another plan in Terminplan > Eigenschaften.
''' </summary>
Public Class DateiTests

    <Fact>
    Public Sub Speichern_und_Öffnen_behalten_Feiertage_Arbeitstage_und_Abhängigkeiten()
        Ausführen(Sub()
                      Dim f As frmMain = Start()
                      Dim Datei As String = Temp("rund")
                      NeuerPlan(f, Datei, "Rund")
                      ' A holiday range from 11 to 12 January with the text Ferien, so 12 January
                      ' counts as a holiday after reopening.
                      gDok.Feiertage = "2027-01-11" & vbTab & "2027-01-12" & vbTab & "Ferien"
                      ' Seven working-day flags; with this string Saturday 9 January counts as a
                      ' working day (asserted below) and Sunday does not.
                      gDok.TP.Doc.Arbeitstage = "1111110"
                      VorgangEinfügen(f, "A", 3, #1/6/2027#)
                      VorgangEinfügen(f, "B", 2, #1/4/2027#)
                      ' The dependency is set directly on the element, not through a dialog; B's
                      ' start is checked only after the file is reopened.
                      gDok(1).Abh = {New clsTP.E_Element.E_Element_Abh With {.Typ = "EA", .E_ID = gDok(0).ID, .Diff = 1}}
                      f.mnuSpeichern.PerformClick()

                      ' closing asks whether to save: No, and yes, discard
                      Dim d As New Dialoge()
                      d.Meldung(DialogResult.No).Meldung(DialogResult.Yes)
                      f.mnuSchliessen.PerformClick()
                      d.Fertig()
                      Assert.False(gDok.TerminplanVorhanden)

                      ' Dialoge answers the coming file dialog with the given path; Fertig then
                      ' checks the queued answers.
                      d = New Dialoge().Datei(Datei)
                      f.mnuÖffnen.PerformClick()
                      d.Fertig()
                      Assert.Equal("Rund", gDok.TP.Doc.DokName)
                      Assert.True(gDok.IstFeiertag(#1/12/2027#))
                      Assert.False(gDok.IstWochenende(#1/9/2027#))
                      Assert.Equal("EA", gDok(1).Abh(0).Typ)
                      ' A ends Friday 8, Saturday 9 works; one more working day past Sunday and the
                      ' holidays: Wednesday 13
                      Assert.Equal(#1/13/2027#, gDok(1).Beginn)
                      ' The window title shows the open file's path in brackets.
                      Assert.Contains("[ " & Datei & " ]", f.Text)

                      ' Speichern unter: a second file, named in the title
                      Dim Kopie As String = Temp("kopie")
                      d = New Dialoge().Datei(Kopie)
                      f.mnuSpeichernUnter.PerformClick()
                      d.Fertig()
                      Assert.True(IO.File.Exists(Kopie))
                      Assert.Contains("[ " & Kopie & " ]", f.Text)

                      ' the file named on the command line, as the start opens it after the login
                      f = Start()
                      ' A fresh frmMain is given the path through the private method by
                      ' reflection, the way the program start passes the command-line file.
                      GetType(frmMain).GetMethod("p_DateiÖffnenBeiProgrammstart", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(f, {Kopie})
                      Assert.Equal("Rund", gDok.TP.Doc.DokName)
                      Assert.Equal("EA", gDok(1).Abh(0).Typ)

                      ' Programm beenden saves
                      gDok.TP.Doc.DokName = "Beendet"
                      f.mnuBeenden.PerformClick()
                      Dim Inhalt As String = Nothing
                      Assert.True(gReadBRIROTECFile(Kopie, Inhalt))
                      ' gReadBRIROTECFile returns the file's text, in which the changed name is
                      ' written as the attribute DokName="Beendet"; this shows that Beenden saved
                      ' to Kopie, the file currently open.
                      Assert.Contains("DokName=""Beendet""", Inhalt)
                  End Sub)
    End Sub

    <Fact>
    Public Sub Plan_ohne_Pfad_wird_beim_Schliessen_unter_einem_Namen_gespeichert()
        Ausführen(Sub()
                      Dim f As frmMain = Start()
                      ' Datei > Neu with the save dialog cancelled: the plan has no path
                      Dim Abbrechen As Action(Of Form) = Sub(x) CType(Feld(Feld(x, "owner"), "cancelButton"), Button).PerformClick()
                      Dim d As New Dialoge()
                      d.Bei("frmTerminplan", Sub(t As frmTerminplan)
                                                   t.tbxBez.Text = "Ohne Pfad"
                                                   t.btnOK.PerformClick()
                                               End Sub)
                      ' The steps are queued in the order the dialogs appear: first the plan
                      ' properties, then the save dialog, which is cancelled.
                      d.Bei("DialogForm", Abbrechen)
                      f.mnuNeu.PerformClick()
                      d.Fertig()
                      VorgangEinfügen(f, "A", 2, #1/4/2027#)

                      ' closing the window asks for a name; cancelled, the window and the plan stay
                      d = New Dialoge().Bei("DialogForm", Abbrechen)
                      f.Close()
                      d.Fertig()
                      Assert.True(f.Visible)
                      ' The cancelled close leaves the form open and keeps the task inserted
                      ' before it.
                      Assert.Equal(1, gDok.ElementAnzahl)

                      ' Datei > Schliessen, save: under the name given
                      Dim Datei As String = Temp("ohnepfad")
                      ' Yes to the save question, then the save dialog gets the path, because the
                      ' plan has none of its own.
                      d = New Dialoge().Meldung(DialogResult.Yes).Datei(Datei)
                      f.mnuSchliessen.PerformClick()
                      d.Fertig()
                      Assert.False(gDok.TerminplanVorhanden)
                      Dim Inhalt As String = Nothing
                      Assert.True(gReadBRIROTECFile(Datei, Inhalt))
                      Assert.Contains("Ohne Pfad", Inhalt)
                  End Sub)
    End Sub

    <Fact>
    Public Sub Beschädigte_Datei_wird_gemeldet()
        Ausführen(Sub()
                      Dim f As frmMain = Start()
                      Dim Datei As String = Temp("kaputt")
                      ' Plain text, not a zip, gives the read error checked below.
                      IO.File.WriteAllText(Datei, "kein zip")
                      Dim d As New Dialoge()
                      ' Meldung without an argument queues a message box to be acknowledged; its
                      ' text lands in Meldungen.
                      d.Datei(Datei).Meldung()
                      f.mnuÖffnen.PerformClick()
                      d.Fertig()
                      Assert.StartsWith("Fehler beim Öffnen der Datei", d.Meldungen(0))

                      ' a zip whose XML holds no plan
                      gSaveBRIROTECFile(Datei, "<BRIROTEC/>")
                      d = New Dialoge().Datei(Datei).Meldung()
                      f.mnuÖffnen.PerformClick()
                      d.Fertig()
                      Assert.Equal("Die eingelesene Datei ist fehlerhaft.", d.Meldungen(0))
                      Assert.False(gDok.TerminplanVorhanden)
                  End Sub)
    End Sub

    <Fact>
    Public Sub Eigenschaften_mit_Feiertagen_aus_anderem_Plan()
        Ausführen(Sub()
                      Dim f As frmMain = Start()
                      Dim Quelle As String = Temp("quelle")
                      NeuerPlan(f, Quelle, "Quelle")
                      ' The range from 24 to 26 December covers 25 December, checked after the
                      ' import.
                      gDok.Feiertage = "2027-12-24" & vbTab & "2027-12-26" & vbTab & "Weihnachten"
                      f.mnuSpeichern.PerformClick()
                      ' Saved first, so the close answers No to saving again and Yes to
                      ' discarding, as in the first test.
                      Dim d As Dialoge = New Dialoge().Meldung(DialogResult.No).Meldung(DialogResult.Yes)
                      f.mnuSchliessen.PerformClick()
                      d.Fertig()

                      NeuerPlan(f, Temp("ziel"), "Ziel")
                      d = New Dialoge()
                      d.Bei("frmTerminplan", Sub(t As frmTerminplan)
                                                   t.TabControl1.SelectedTab = t.TabPageFeiertage
                                                   ' The import button opens the file dialog that the
                                                   ' next queued step answers with the source plan.
                                                   t.btnImportieren.PerformClick()
                                               End Sub)
                      d.Datei(Quelle)
                      d.Bei("frmTerminplan", Sub(t As frmTerminplan)
                                                   ' an earlier holiday, sorted to the top; Saturday works; slack column shown
                                                   t.dgvFeiertage.Rows.Add(#5/1/2027#.ToShortDateString, Nothing, "Tag der Arbeit")
                                                   t.btnSortieren.PerformClick()
                                                   t.chkATSa.Checked = True
                                                   t.chkSpaP.Checked = True
                                                   t.btnOK.PerformClick()
                                               End Sub)
                      f.mnuEigenschaften.PerformClick()
                      d.Fertig()
                      Assert.Equal("Tag der Arbeit", gDok.TP.Head.Feiertage.Feiertag(0).Text)
                      ' Sorting moves 1 May ahead of the imported Christmas entry, so they sit at
                      ' index 0 and 1.
                      Assert.Equal("Weihnachten", gDok.TP.Head.Feiertage.Feiertag(1).Text)
                      Assert.True(gDok.IstFeiertag(#12/25/2027#))
                      Assert.False(gDok.IstWochenende(#1/9/2027#))
                      ' The slack column checkbox adds the letter P to the plan's column code.
                      Assert.Contains("P", gDok.TP.Doc.SpaltenCode)
                  End Sub)
    End Sub

End Class
