Option Explicit On

''' <summary>
''' Login: user name, licence code and password, remembered through clsRegistry. The licence is
''' asked of the licence server; a demo computer gets the read-only licence instead.
''' </summary>
Public Class frmLogin

    ''' <summary>
    ''' Returns True only when a licence was granted (or the read-only licence of a demo computer).
    ''' Cancel or closing the window returns False.
    ''' </summary>
    Public Function Aufruf(ByVal Owner As Form) As Boolean
        Dim Reg As New clsRegistry
        tbxBenutzername.Text = Reg.Username
        tbxLizenzcode.Text = Reg.License
        tbxPasswort.Text = Reg.Password

        Me.DialogResult = DialogResult.Cancel
        Return Me.ShowDialog(Owner) = DialogResult.OK
    End Function

    Private Sub btnOK_Click(sender As Object, e As EventArgs) Handles btnOK.Click
        Dim Lizenzcode As String = tbxLizenzcode.Text.Trim
        Dim Passwort As String = tbxPasswort.Text
        ' The window stays open for another try.
        If String.IsNullOrEmpty(Lizenzcode) OrElse String.IsNullOrEmpty(Passwort) Then
            MsgBox("Lizenzcode und Passwort müssen angegeben werden.", vbExclamation, gTitel_MsgBox)
            Return
        End If

        Dim Reg As New clsRegistry
        Reg.Username = tbxBenutzername.Text.Trim
        Reg.License = Lizenzcode
        Reg.Password = Passwort

        If IstDemoComputer() Then
            gProg1000NurLesenStatus = True
            gProg1000NurLesenMeldung = True
        Else
            Dim Fehler As String = LizenzInternet_holen(Lizenzcode, Passwort)
            If Fehler IsNot Nothing Then
                MsgBox(Fehler, vbCritical, gTitel_MsgBox)
                Return
            End If
            gLizenzCode = Lizenzcode
            gLizenzPasswort = Passwort
        End If
        gBenutzername = tbxBenutzername.Text.Trim

        Me.DialogResult = DialogResult.OK
        Me.Close()
    End Sub

    Private Sub btnAbbrechen_Click(sender As Object, e As EventArgs) Handles btnAbbrechen.Click
        Me.Close()
    End Sub

    Private Sub btnNotfallReset_Click(sender As Object, e As EventArgs) Handles btnNotfallReset.Click
        Dim Antwort As String = LizenzInternet_NotfallReset(tbxLizenzcode.Text.Trim, tbxPasswort.Text)
        If Antwort Is Nothing Then Antwort = "Die Lizenz wurde zurückgesetzt."
        MsgBox(Antwort, vbInformation, gTitel_MsgBox)
    End Sub

#Region "Hilfe"

    Private Sub frmLogin_HelpButtonClicked(sender As Object, e As System.ComponentModel.CancelEventArgs) _
  Handles Me.HelpButtonClicked
        Hilfe_Aufrufen(Me, Nothing)
        e.Cancel = True                                                         ' verhindert den Aufruf des Standard-Hilfe-Fensters
    End Sub

    Private Sub frmLogin_HelpRequested(sender As Object, hlpevent As System.Windows.Forms.HelpEventArgs) _
  Handles Me.HelpRequested
        Hilfe_Aufrufen(Me, Nothing)
    End Sub

#End Region
End Class
