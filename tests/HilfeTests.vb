Imports System.Net

''' <summary>
''' The Hilfe menu: the help window, Info with the build date from the PE header, and Nach Updates
''' suchen answered by the web stand-in (stubs/WebStub, built by tests/run.sh).
''' </summary>
Public Class HilfeTests

    <Fact>
    Public Sub Hilfe_und_Info()
        Ausführen(Sub()
                      Dim f As frmMain = Start()
                      f.mnuHilfeHilfe.PerformClick()
                      Dim h As frmHilfe = Global.BRIROTEC.My.MyProject.Forms.frmHilfe
                      Assert.True(h.Visible)
                      Assert.Equal("Hilfeleistung - Terminplanung", h.Text)
                      h.Close()

                      Dim d As Dialoge = New Dialoge().Meldung()
                      f.mnuAppInfo.PerformClick()
                      d.Fertig()
                      ' The expected text is the two-digit year and month of the program
                      ' assembly's last write time, so the check follows the built file rather
                      ' than a fixed string.
                      Dim Gebaut As Date = IO.File.GetLastWriteTime(GetType(frmMain).Assembly.Location)
                      Assert.Contains("Version " & Gebaut.ToString("yyMM"), d.Meldungen(0))
                  End Sub)
    End Sub

    <Fact>
    Public Sub Nach_Updates_suchen_über_den_Webserver()
        ' Goes four directory levels above the test assembly's folder; the server executable and
        ' its www folder are both resolved from there.
        Dim Wurzel As String = IO.Path.GetFullPath(IO.Path.Combine(IO.Path.GetDirectoryName(GetType(HilfeTests).Assembly.Location), "..", "..", "..", ".."))
        ' Port 0 lets the system pick a free loopback port. The listener is stopped at once so the
        ' started server can bind that port itself.
        Dim l As New Sockets.TcpListener(IPAddress.Loopback, 0)
        l.Start()
        Dim Port As Integer = CType(l.LocalEndpoint, IPEndPoint).Port
        l.Stop()
        Dim Stub As Process = Process.Start(New ProcessStartInfo("mono", String.Format("""{0}"" {1} ""{2}""",
                                            IO.Path.Combine(Wurzel, "stubs", "bin", "Debug", "net48", "WebStub.exe"), Port, IO.Path.Combine(Wurzel, "stubs", "www"))) With {.UseShellExecute = False, .RedirectStandardOutput = True})
        Dim Proxy As IWebProxy = WebRequest.DefaultWebProxy
        Try
            ' Blocks until the server prints its first line, so no request is sent before that.
            Stub.StandardOutput.ReadLine()
            ' With the local server as default proxy, the update request reaches it whatever host
            ' it names; Finally restores the previous proxy.
            WebRequest.DefaultWebProxy = New WebProxy("127.0.0.1", Port)
            Ausführen(Sub()
                          Dim f As frmMain = Start()
                          Dim d As Dialoge = New Dialoge().Meldung()
                          f.mnuHilfeNachUpdatesSuchen.PerformClick()
                          d.Fertig()
                          ' the stand-in's Version.txt.bin names 1.1.21.0
                          Dim t As String = d.Meldungen(0)
                          ' Either message passes, since which one appears depends on how the
                          ' running version compares with the returned one.
                          Assert.True(t = "Sie arbeiten mit der aktuellsten Version." OrElse t.Contains("Die aktuelle Version ist 1.1.21.0"), t)

                          ' Once the server has exited, the same menu item must report that no
                          ' version information could be obtained.
                          Stub.Kill()
                          Stub.WaitForExit()
                          d = New Dialoge().Meldung()
                          f.mnuHilfeNachUpdatesSuchen.PerformClick()
                          d.Fertig()
                          Assert.Equal("Die Versionsinformationen konnten nicht ermittelt werden.", d.Meldungen(0))
                      End Sub)
        Finally
            WebRequest.DefaultWebProxy = Proxy
            ' Covers an assertion that failed before the explicit kill.
            If Not Stub.HasExited Then Stub.Kill()
        End Try
    End Sub

End Class
