''' <summary>
''' Dependency scheduling (clsAbhängigkeit) on the calendar Monday to Friday with a holiday on
''' Monday 2027-01-11: A runs Wednesday 6 to Friday 8 January 2027.
''' </summary>
Public Class AbhängigkeitTests

    Private Shared ReadOnly Feiertag As Date = #1/11/2027#

    Private Shared Function Element(Text As String, Beginn As Date, Dauer As Integer, ParamArray Abh() As clsTP.E_Element.E_Element_Abh) As clsTP.E_Element
        Dim e As New clsTP.E_Element With {.ElementTyp = clsTP.enumElementTyp.Vorgang, .Text = Text, .Beginn = Beginn, .Dauer = Dauer}
        If Abh.Length > 0 Then e.Abh = Abh
        Return e
    End Function

    Private Shared Function Abh(Typ As String, E_ID As Integer, Optional Diff As Integer = 0, Optional Diff_fT As Boolean = False) As clsTP.E_Element.E_Element_Abh
        Return New clsTP.E_Element.E_Element_Abh With {.Typ = Typ, .E_ID = E_ID, .Diff = Diff, .Diff_fT = Diff_fT}
    End Function

    ''' <summary>A plan with the holiday and the given elements, IDs 1, 2, ... in order.</summary>
    Private Shared Sub Plan(ParamArray Elemente() As clsTP.E_Element)
        gDok.Reset()
        gDok.TP.Doc.DokName = "Abh"
        gDok.Feiertage = Feiertag.ToString("yyyy-MM-dd") & vbTab & vbTab & "Feiertag"
        For i As Integer = 0 To Elemente.Length - 1
            Elemente(i).ID = i + 1
            gDok.ElementEinfügen(Elemente(i), i - 1, True)
        Next
    End Sub

    <Fact>
    Public Sub Die_vier_Typen_mit_Verschiebung_über_Wochenende_und_Feiertag()
        ' EA +1T: first day after Friday 8 is Tuesday 12 (weekend, holiday), one more: Wednesday 13.
        Plan(Element("A", #1/6/2027#, 3), Element("B", #1/4/2027#, 2, Abh("EA", 1, 1)))
        Assert.Equal(1, New clsAbhängigkeit().Abhängigkeiten_testen())
        Assert.Equal(#1/13/2027#, gDok(1).Beginn)

        ' AA +3T: Wednesday 6 plus three working days is Tuesday 12.
        Plan(Element("A", #1/6/2027#, 3), Element("B", #1/4/2027#, 2, Abh("AA", 1, 3)))
        Call New clsAbhängigkeit().Abhängigkeiten_testen()
        Assert.Equal(#1/12/2027#, gDok(1).Beginn)

        ' EE +1T: B ends on Tuesday 12, so with two days it starts on Friday 8.
        Plan(Element("A", #1/6/2027#, 3), Element("B", #1/4/2027#, 2, Abh("EE", 1, 1)))
        Call New clsAbhängigkeit().Abhängigkeiten_testen()
        Assert.Equal(#1/8/2027#, gDok(1).Beginn)
        Assert.Equal(#1/12/2027#, gDok.DatumBis(1))

        ' AE: A starts Tuesday 12, B ends on the working day before it, Friday 8 (not the holiday);
        ' with -1T one working day earlier, Thursday 7.
        Plan(Element("A", #1/12/2027#, 1), Element("B", #1/4/2027#, 1, Abh("AE", 1)))
        Call New clsAbhängigkeit().Abhängigkeiten_testen()
        Assert.Equal(#1/8/2027#, gDok(1).Beginn)
        Plan(Element("A", #1/12/2027#, 1), Element("B", #1/4/2027#, 1, Abh("AE", 1, -1)))
        Call New clsAbhängigkeit().Abhängigkeiten_testen()
        Assert.Equal(#1/7/2027#, gDok(1).Beginn)
        ' AE on a Monday start: three days end on Friday 18.12.2026, not on Monday 21.
        Plan(Element("A", #12/21/2026#, 2), Element("B", #12/1/2026#, 3, Abh("AE", 1)))
        Call New clsAbhängigkeit().Abhängigkeiten_testen()
        Assert.Equal(#12/16/2026#, gDok(1).Beginn)
        Assert.Equal(#12/18/2026#, gDok.DatumBis(1))

        ' Continuous days: EA +2fT from Tuesday 12 is Thursday 14; a second run changes nothing.
        Plan(Element("A", #1/6/2027#, 3), Element("B", #1/4/2027#, 2, Abh("EA", 1, 2, True)))
        Call New clsAbhängigkeit().Abhängigkeiten_testen()
        Assert.Equal(#1/14/2027#, gDok(1).Beginn)
        Assert.Equal(0, New clsAbhängigkeit().Abhängigkeiten_testen())
    End Sub

    <Fact>
    Public Sub Meilenstein_endet_am_Tag_vor_seinem_Beginn_und_unbekannte_ID_wird_übersprungen()
        Plan(Element("M", #1/12/2027#, 0), Element("B", #1/4/2027#, 2, Abh("EA", 1), Abh("EA", 99)))
        Call New clsAbhängigkeit().Abhängigkeiten_testen()
        Assert.Equal(#1/12/2027#, gDok(1).Beginn)
    End Sub

    <Fact>
    Public Sub Bei_zwei_Vorgängern_gilt_der_späteste_Beginn()
        Plan(Element("A", #1/6/2027#, 3), Element("C", #1/14/2027#, 1),
             Element("B", #1/4/2027#, 2, Abh("EA", 1), Abh("AA", 2)))
        Call New clsAbhängigkeit().Abhängigkeiten_testen()
        Assert.Equal(#1/14/2027#, gDok(2).Beginn)
    End Sub

    <Fact>
    Public Sub Kette_folgt_in_einem_Lauf_auch_in_umgekehrter_Reihenfolge()
        ' C depends on B, B on A, listed as C, B, A.
        Plan(Element("C", #1/4/2027#, 1, Abh("EA", 2)), Element("B", #1/4/2027#, 1, Abh("EA", 3)), Element("A", #1/6/2027#, 3))
        Assert.Equal(1, New clsAbhängigkeit().Abhängigkeiten_testen())
        Assert.Equal(#1/12/2027#, gDok(1).Beginn)
        Assert.Equal(#1/13/2027#, gDok(0).Beginn)
    End Sub

    <Fact>
    Public Sub Kreis_wird_gemeldet_und_ändert_keine_Daten()
        Plan(Element("A", #1/6/2027#, 3, Abh("EA", 3)), Element("B", #1/4/2027#, 1, Abh("EA", 1)),
             Element("C", #1/5/2027#, 1, Abh("EA", 2)), Element("D", #1/4/2027#, 1, Abh("EA", 1)))
        Dim a As New clsAbhängigkeit()
        Assert.Equal(2, a.Abhängigkeiten_testen())
        Assert.Contains("Nr. 1  A", a.Fehlertext)
        Assert.Contains("Nr. 2  B", a.Fehlertext)
        Assert.Contains("Nr. 3  C", a.Fehlertext)
        Assert.DoesNotContain("Nr. 4", a.Fehlertext)
        Assert.Equal(#1/4/2027#, gDok(1).Beginn)
        Assert.Equal(#1/4/2027#, gDok(3).Beginn)
    End Sub

    <Fact>
    Public Sub Im_Programm_gezeichnete_Abhängigkeit_und_Dauer_ändern_verschieben_den_Nachfolger()
        Ausführen(Sub()
                      Dim f As frmMain = Start()
                      NeuerPlan(f, Temp("abh"))
                      VorgangEinfügen(f, "Aushub", 3, #1/6/2027#)
                      VorgangEinfügen(f, "Fundament", 2, #1/4/2027#)
                      ' the rubber line from the end of bar 1 to the start of bar 2
                      Dim k = Balken(f)
                      Dim a As RectangleF = k(0), b As RectangleF = k(1)
                      Maus(f.picKal, a.Right - 2, a.Top + a.Height / 2, b.Left + 2, b.Top + b.Height / 2)
                      Assert.Equal("EA", gDok(1).Abh(0).Typ)
                      Assert.Equal(#1/11/2027#, gDok(1).Beginn)

                      gOption_DauerImKalenderAnzeigen = True
                      Auswählen(f, 0)
                      Taste(f, Keys.Control Or Keys.Add)
                      gOption_DauerImKalenderAnzeigen = False
                      Assert.Equal(4, gDok(0).Dauer)
                      Assert.Equal(#1/12/2027#, gDok(1).Beginn)

                      ' the context menu on the arrow's end removes the dependency
                      b = Balken(f)(1)
                      Dim p As Point = Nothing
                      For x As Integer = CInt(b.Left) - 15 To CInt(b.Left) + 5
                          For y As Integer = CInt(b.Top) - 5 To CInt(b.Bottom) + 5
                              If p.IsEmpty AndAlso gAnzeige.AbhängigkeitsEndpunkt(x, y) Then p = New Point(x, y)
                          Next
                      Next
                      Assert.False(p.IsEmpty)
                      Ereignis(f.picKal, "OnMouseClick", New MouseEventArgs(MouseButtons.Right, 1, p.X, p.Y, 0))
                      f.ctx3mnu_AbhängigkeitEntfernen.DropDownItems(0).PerformClick()
                      f.ctx3mnu_Element.Close()
                      Assert.Null(gDok(1).Abh)
                  End Sub)
    End Sub

    <Fact>
    Public Sub Im_Dialog_gewählte_Abhängigkeit_AE_endet_vor_dem_Montag_des_Vorgängers()
        Ausführen(Sub()
                      Dim f As frmMain = Start()
                      NeuerPlan(f, Temp("abh-dialog"))
                      VorgangEinfügen(f, "Rohbau", 5, #12/21/2026#)
                      VorgangEinfügen(f, "Geruest", 3, #12/28/2026#, "AE")
                      Assert.Equal("AE", gDok(1).Abh(0).Typ)
                      Assert.Equal(#12/16/2026#, gDok(1).Beginn)
                      Assert.Equal(#12/18/2026#, gDok.DatumBis(1))
                  End Sub)
    End Sub

    <Fact>
    Public Sub Puffer_zählt_Arbeitstage_bis_zum_Nachfolger()
        ' B ends Thursday 7 and D starts Tuesday 12, which ends last: Friday 8 is the one working day between.
        Plan(Element("A", #1/4/2027#, 1), Element("B", #1/5/2027#, 3, Abh("EA", 1)), Element("C", #1/4/2027#, 1),
             Element("D", #1/12/2027#, 1, Abh("EA", 2), Abh("EA", 3)), Element("M", #1/4/2027#, 0))
        Assert.Equal(1, gDok.Puffer(1))
        Assert.Equal(4, gDok.Puffer(2))
        Assert.Equal(0, gDok.Puffer(3))
        Assert.Equal(0, gDok.Puffer(0))
        Assert.Equal(1, gDok.PufferGesamt(0))
        Assert.Equal(-1, gDok.Puffer(4))
        ' counted in continuous days: 8 to 11
        gDok(1).FTage = True
        Assert.Equal(4, gDok.Puffer(1))
    End Sub

End Class
