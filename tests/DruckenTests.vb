Imports System.Drawing.Printing

''' <summary>
''' Terminplan > Drucken: frmDrucken's page count and the pages its print job draws through
''' clsTP_Print, taken with a PreviewPrintController. Mono needs an installed printer for that,
''' which .ci/run sets up (CUPS with the cups-pdf queue).
''' </summary>
Public Class DruckenTests

    <Fact>
    Public Sub Drucken_zählt_und_zeichnet_die_Seiten()
        Ausführen(Sub()
                      Dim f As frmMain = Start()
                      NeuerPlan(f, Temp("druck"), "Druckplan")
                      VorgangEinfügen(f, "Lang", 100, #1/4/2027#)
                      VorgangEinfügen(f, "Kurz", 2, #1/5/2027#)
                      VorgangEinfügen(f, "Ende", 0, #1/8/2027#)
                      Dim Seiten As New List(Of Bitmap)
                      Dim Hoch As String = Nothing, Quer As String = Nothing
                      Dim d As New Dialoge()
                      d.Bei("frmDrucken", Sub(x As frmDrucken)
                                              ' a new plan has no calendar header yet: no page count
                                              Assert.Equal("?", x.lblAnzDruckseitenHoch.Text)
                                              Assert.Equal("3", x.lblAnzVorgänge.Text)

                                              ' a table range counts its rows only
                                              x.chkTabVonBis.Checked = True
                                              x.tbxTabVon.Text = "2"
                                              x.tbxTabBis.Text = "3"
                                              x.TabControl1.SelectedIndex = 1
                                              x.TabControl1.SelectedIndex = 0
                                              Assert.Equal("2", x.lblAnzVorgänge.Text)
                                              x.chkTabVonBis.Checked = False

                                              ' "Monat / Tag", "breit": 100 working days need pages side by side
                                              x.cbxKalenderKopf.SelectedIndex = 0
                                              x.cbxKalenderSkalierung.SelectedIndex = 0
                                              Hoch = x.lblAnzDruckseitenHoch.Text
                                              Quer = x.lblAnzDruckseitenQuer.Text

                                              ' the print job as btnDrucken starts it, into a preview
                                              Dim pc As New PreviewPrintController()
                                              Dim pd As New PrintDocument With {.PrintController = pc}
                                              Dim Param() As Object = {pd}
                                              Assert.True(CBool(GetType(frmDrucken).GetMethod("pd_Initialize", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(x, Param)))
                                              AddHandler pd.PrintPage, CType([Delegate].CreateDelegate(GetType(PrintPageEventHandler), x, "pd_PrintPage"), PrintPageEventHandler)
                                              pd.Print()
                                              For Each s As PreviewPageInfo In pc.GetPreviewPageInfo()
                                                  Seiten.Add(New Bitmap(s.Image))
                                              Next

                                              ' a range without a task, printed before the count is renewed: refused
                                              x.chkTabVonBis.Checked = True
                                              x.tbxTabVon.Text = "7"
                                              x.tbxTabBis.Text = "9"
                                              x.btnDrucken.PerformClick()
                                              x.btnAbbrechen.PerformClick()
                                          End Sub).Meldung()
                      f.mnuDrucken.PerformClick()
                      d.Fertig()

                      Assert.EndsWith("Keine auszudruckenden Elemente", d.Meldungen(0))
                      Assert.Equal("1", Hoch)
                      Assert.True(CInt(Quer) > 1, "Seiten nebeneinander: " & Quer)
                      Assert.Equal(CInt(Quer), Seiten.Count)
                      ' every page shows task bars in the task colour
                      For Each s As Bitmap In Seiten
                          Assert.True(Anzahl(s, gDefault_Farbe_Vorgang) > 100, "Balken: " & Anzahl(s, gDefault_Farbe_Vorgang))
                      Next
                  End Sub)
    End Sub

    Private Shared Function Anzahl(b As Bitmap, Farbe As Color) As Integer
        For x As Integer = 0 To b.Width - 1 Step 2
            For y As Integer = 0 To b.Height - 1 Step 2
                If b.GetPixel(x, y).ToArgb() = Farbe.ToArgb() Then Anzahl += 1
            Next
        Next
    End Function

End Class
