<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmSammelvorgang
    Inherits System.Windows.Forms.Form

    'Das Formular überschreibt den Löschvorgang, um die Komponentenliste zu bereinigen.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Wird vom Windows Form-Designer benötigt.
    Private components As System.ComponentModel.IContainer

    'Hinweis: Die folgende Prozedur ist für den Windows Form-Designer erforderlich.
    'Das Bearbeiten ist mit dem Windows Form-Designer möglich.  
    'Das Bearbeiten mit dem Code-Editor ist nicht möglich.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.btnAbbrechen = New System.Windows.Forms.Button()
        Me.btnOK = New System.Windows.Forms.Button()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.tbxText = New System.Windows.Forms.TextBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.tbxCode = New System.Windows.Forms.TextBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.lblAnfang = New System.Windows.Forms.Label()
        Me.lblDauer = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.lblBetrag = New System.Windows.Forms.Label()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.tbxTextInGrafik = New System.Windows.Forms.TextBox()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.lblEnde = New System.Windows.Forms.Label()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.lblAnzahl = New System.Windows.Forms.Label()
        Me.SuspendLayout()
        '
        'btnAbbrechen
        '
        Me.btnAbbrechen.Location = New System.Drawing.Point(362, 48)
        Me.btnAbbrechen.Name = "btnAbbrechen"
        Me.btnAbbrechen.Size = New System.Drawing.Size(90, 27)
        Me.btnAbbrechen.TabIndex = 15
        Me.btnAbbrechen.Text = "Abbrechen"
        Me.btnAbbrechen.UseVisualStyleBackColor = True
        '
        'btnOK
        '
        Me.btnOK.Location = New System.Drawing.Point(362, 15)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.Size = New System.Drawing.Size(90, 27)
        Me.btnOK.TabIndex = 14
        Me.btnOK.Text = "Übernehmen"
        Me.btnOK.UseVisualStyleBackColor = True
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(18, 116)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(77, 15)
        Me.Label5.TabIndex = 4
        Me.Label5.Text = "Gesamtdauer"
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(18, 145)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(46, 15)
        Me.Label4.TabIndex = 6
        Me.Label4.Text = "Anfang"
        '
        'tbxText
        '
        Me.tbxText.Location = New System.Drawing.Point(120, 47)
        Me.tbxText.Name = "tbxText"
        Me.tbxText.Size = New System.Drawing.Size(206, 23)
        Me.tbxText.TabIndex = 3
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(18, 50)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(86, 15)
        Me.Label3.TabIndex = 2
        Me.Label3.Text = "Vorgangsname"
        '
        'tbxCode
        '
        Me.tbxCode.Location = New System.Drawing.Point(120, 18)
        Me.tbxCode.Name = "tbxCode"
        Me.tbxCode.Size = New System.Drawing.Size(100, 23)
        Me.tbxCode.TabIndex = 1
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(18, 21)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(35, 15)
        Me.Label2.TabIndex = 0
        Me.Label2.Text = "Code"
        '
        'lblAnfang
        '
        Me.lblAnfang.Location = New System.Drawing.Point(117, 145)
        Me.lblAnfang.Name = "lblAnfang"
        Me.lblAnfang.Size = New System.Drawing.Size(213, 23)
        Me.lblAnfang.TabIndex = 7
        Me.lblAnfang.Text = "-"
        '
        'lblDauer
        '
        Me.lblDauer.Location = New System.Drawing.Point(117, 116)
        Me.lblDauer.Name = "lblDauer"
        Me.lblDauer.Size = New System.Drawing.Size(213, 23)
        Me.lblDauer.TabIndex = 5
        Me.lblDauer.Text = "-"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(18, 203)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(41, 15)
        Me.Label1.TabIndex = 10
        Me.Label1.Text = "Betrag"
        '
        'lblBetrag
        '
        Me.lblBetrag.AutoSize = True
        Me.lblBetrag.Location = New System.Drawing.Point(117, 203)
        Me.lblBetrag.Name = "lblBetrag"
        Me.lblBetrag.Size = New System.Drawing.Size(12, 15)
        Me.lblBetrag.TabIndex = 11
        Me.lblBetrag.Text = "-"
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Location = New System.Drawing.Point(18, 236)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(75, 15)
        Me.Label8.TabIndex = 12
        Me.Label8.Text = "Text in Grafik"
        '
        'tbxTextInGrafik
        '
        Me.tbxTextInGrafik.Location = New System.Drawing.Point(120, 233)
        Me.tbxTextInGrafik.Name = "tbxTextInGrafik"
        Me.tbxTextInGrafik.Size = New System.Drawing.Size(206, 23)
        Me.tbxTextInGrafik.TabIndex = 13
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(18, 174)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(33, 15)
        Me.Label6.TabIndex = 8
        Me.Label6.Text = "Ende"
        '
        'lblEnde
        '
        Me.lblEnde.AutoSize = True
        Me.lblEnde.Location = New System.Drawing.Point(117, 174)
        Me.lblEnde.Name = "lblEnde"
        Me.lblEnde.Size = New System.Drawing.Size(12, 15)
        Me.lblEnde.TabIndex = 9
        Me.lblEnde.Text = "-"
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.Location = New System.Drawing.Point(18, 82)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(114, 15)
        Me.Label9.TabIndex = 17
        Me.Label9.Text = "Anzahl Teilvorgänge"
        '
        'lblAnzahl
        '
        Me.lblAnzahl.AutoSize = True
        Me.lblAnzahl.Location = New System.Drawing.Point(147, 82)
        Me.lblAnzahl.Name = "lblAnzahl"
        Me.lblAnzahl.Size = New System.Drawing.Size(12, 15)
        Me.lblAnzahl.TabIndex = 18
        Me.lblAnzahl.Text = "-"
        '
        'frmSammelvorgang
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 15.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(471, 275)
        Me.Controls.Add(Me.lblAnzahl)
        Me.Controls.Add(Me.Label9)
        Me.Controls.Add(Me.lblEnde)
        Me.Controls.Add(Me.Label6)
        Me.Controls.Add(Me.tbxTextInGrafik)
        Me.Controls.Add(Me.Label8)
        Me.Controls.Add(Me.lblBetrag)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.lblDauer)
        Me.Controls.Add(Me.lblAnfang)
        Me.Controls.Add(Me.btnAbbrechen)
        Me.Controls.Add(Me.btnOK)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.tbxText)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.tbxCode)
        Me.Controls.Add(Me.Label2)
        Me.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.HelpButton = True
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmSammelvorgang"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Sammelvorgang"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents btnAbbrechen As Button
    Friend WithEvents btnOK As Button
    Friend WithEvents Label5 As Label
    Friend WithEvents Label4 As Label
    Friend WithEvents tbxText As TextBox
    Friend WithEvents Label3 As Label
    Friend WithEvents tbxCode As TextBox
    Friend WithEvents Label2 As Label
    Friend WithEvents lblAnfang As Label
    Friend WithEvents lblDauer As Label
    Friend WithEvents Label1 As Label
    Friend WithEvents lblBetrag As Label
    Friend WithEvents Label8 As Label
    Friend WithEvents tbxTextInGrafik As TextBox
    Friend WithEvents Label6 As Label
    Friend WithEvents lblEnde As Label
    Friend WithEvents Label9 As Label
    Friend WithEvents lblAnzahl As Label
End Class
