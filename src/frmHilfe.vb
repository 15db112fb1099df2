''' <summary>
''' Shows a help page in the embedded web browser under the given title, and reuses the window if it
''' is already visible.
''' </summary>
Public Class frmHilfe

#Region "Windows Form Designer generated code"

    Public Sub Aufruf(URL As String, Titel As String, Location As Point, Size As Size)
        Me.Text = Titel

        WebBrowser1.Navigate(URL)

        If Not Me.Visible Then
            Show()
        End If
        ' An empty size keeps the window's current position and size; otherwise both are applied
        ' after showing.
        If Not Size.IsEmpty Then
            Me.Location = Location
            Me.Size = Size
        End If
    End Sub
#End Region

    Private Sub frmHilfe_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Me.Icon = GetProgramIcon()
    End Sub
End Class
