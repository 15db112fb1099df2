''' <summary>
''' Tests the main window's layout and the login dialog's rejection paths, with each test body run
''' through Ausführen. The layout test opens the main form via Start and checks that the table and
''' calendar pictures sit side by side, share a top edge, and have headers taller than 10. The login
''' tests script frmLogin through a Dialoge object, call Aufruf, then call Fertig before reading the
''' collected Meldungen and global state.
''' </summary>
Public Class StartTests

    <Fact>
    Public Sub Hauptfenster_zeigt_Tabelle_und_Kalender()
        Ausführen(Sub()
                      Dim f As frmMain = Start()
                      Assert.True(f.picTabKopf.Height > 10, "Tabellenkopf " & f.picTabKopf.Height)
                      Assert.True(f.picKalKopf.Height > 10, "Kalenderkopf " & f.picKalKopf.Height)
                      ' The calendar must begin past the table's right edge, so the two areas
                      ' never overlap horizontally.
                      Assert.True(f.picKal.Left > f.picTab.Right)
                      Assert.True(f.picKal.Width > 50 AndAlso f.picTab.Height > 50)
                      Assert.Equal(f.picTab.Top, f.picKal.Top)
                  End Sub)
    End Sub

End Class

Public Class LoginTests

    <Fact>
    Public Sub Leerer_Lizenzcode_wird_vor_jeder_Anfrage_gemeldet()
        Ausführen(Sub()
                      Using l As New frmLogin
                          Dim d As New Dialoge()
                          d.Bei("frmLogin", Sub(f As frmLogin)
                                                f.tbxLizenzcode.Text = ""
                                                f.tbxPasswort.Text = "geheim"
                                                f.btnOK.PerformClick()
                                            End Sub).Meldung() _
                           .Bei("frmLogin", Sub(f As frmLogin) f.btnAbbrechen.PerformClick())
                          ' The script ends with a cancel click, so Aufruf is expected to return
                          ' False.
                          Assert.False(l.Aufruf(Nothing))
                          d.Fertig()
                          Assert.Contains("Lizenzcode und Passwort", d.Meldungen(0))
                      End Using
                  End Sub)
    End Sub

    <Fact>
    Public Sub Abgelehnte_Lizenz_wird_gezeigt_und_Abbrechen_gibt_False()
        Ausführen(Sub()
                      ' Clearing gLizenzCode first lets the Null check below show that the
                      ' rejected code was not stored.
                      gLizenzCode = Nothing
                      Using l As New frmLogin
                          Dim d As New Dialoge()
                          d.Bei("frmLogin", Sub(f As frmLogin)
                                                f.tbxLizenzcode.Text = "ABC-123"
                                                f.tbxPasswort.Text = "geheim"
                                                f.btnOK.PerformClick()
                                            End Sub).Meldung() _
                           .Bei("frmLogin", Sub(f As frmLogin) f.btnAbbrechen.PerformClick())
                          Assert.False(l.Aufruf(Nothing))
                          d.Fertig()
                          Assert.StartsWith("Fehler bei der Lizenz.", d.Meldungen(0))
                          Assert.Null(gLizenzCode)
                          ' A rejected licence must leave the read-only status switched off.
                          Assert.False(gProg1000NurLesenStatus)
                      End Using
                  End Sub)
    End Sub

End Class
