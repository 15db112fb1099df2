<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmVorgang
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
    'Das Bearbeiten ist mit dem Windows Form-Designer möglich. Das Bearbeiten mit dem Code-Editor ist nicht möglich.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.tbxCode = New System.Windows.Forms.TextBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.tbxText = New System.Windows.Forms.TextBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.dtpBeginn = New System.Windows.Forms.DateTimePicker()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.tbxDauer = New System.Windows.Forms.TextBox()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.lblFarbeXX = New System.Windows.Forms.Label()
        Me.btnOK = New System.Windows.Forms.Button()
        Me.btnAbbrechen = New System.Windows.Forms.Button()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.lblElementTyp = New System.Windows.Forms.Label()
        Me.Label19 = New System.Windows.Forms.Label()
        Me.tbxBetrag = New System.Windows.Forms.TextBox()
        Me.lblFarbe = New System.Windows.Forms.Label()
        Me.tbxGrafiktext = New System.Windows.Forms.TextBox()
        Me.dgvAbh = New System.Windows.Forms.DataGridView()
        Me.dgvcAbhängigkeit = New System.Windows.Forms.DataGridViewComboBoxColumn()
        Me.dgvcElement = New System.Windows.Forms.DataGridViewComboBoxColumn()
        Me.dgvcDifferenz = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.dgvcFortlTage = New System.Windows.Forms.DataGridViewCheckBoxColumn()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.btnColorWahl = New System.Windows.Forms.Button()
        Me.rbtnColorStandard = New System.Windows.Forms.RadioButton()
        Me.rbtnColor = New System.Windows.Forms.RadioButton()
        Me.chkFTage = New System.Windows.Forms.CheckBox()
        CType(Me.dgvAbh, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(18, 54)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(35, 15)
        Me.Label2.TabIndex = 2
        Me.Label2.Text = "Code"
        '
        'tbxCode
        '
        Me.tbxCode.Location = New System.Drawing.Point(123, 51)
        Me.tbxCode.Name = "tbxCode"
        Me.tbxCode.Size = New System.Drawing.Size(60, 23)
        Me.tbxCode.TabIndex = 3
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(18, 83)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(86, 15)
        Me.Label3.TabIndex = 4
        Me.Label3.Text = "Vorgangsname"
        '
        'tbxText
        '
        Me.tbxText.Location = New System.Drawing.Point(123, 80)
        Me.tbxText.Name = "tbxText"
        Me.tbxText.Size = New System.Drawing.Size(206, 23)
        Me.tbxText.TabIndex = 5
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(18, 112)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(86, 15)
        Me.Label4.TabIndex = 6
        Me.Label4.Text = "Anfangstermin"
        '
        'dtpBeginn
        '
        Me.dtpBeginn.Location = New System.Drawing.Point(123, 109)
        Me.dtpBeginn.Name = "dtpBeginn"
        Me.dtpBeginn.Size = New System.Drawing.Size(206, 23)
        Me.dtpBeginn.TabIndex = 7
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(18, 141)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(66, 15)
        Me.Label5.TabIndex = 8
        Me.Label5.Text = "Dauer Tage"
        '
        'tbxDauer
        '
        Me.tbxDauer.Location = New System.Drawing.Point(123, 138)
        Me.tbxDauer.Name = "tbxDauer"
        Me.tbxDauer.Size = New System.Drawing.Size(41, 23)
        Me.tbxDauer.TabIndex = 9
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(18, 199)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(75, 15)
        Me.Label6.TabIndex = 13
        Me.Label6.Text = "Text in Grafik"
        '
        'lblFarbeXX
        '
        Me.lblFarbeXX.BackColor = System.Drawing.Color.Teal
        Me.lblFarbeXX.ForeColor = System.Drawing.Color.White
        Me.lblFarbeXX.Location = New System.Drawing.Point(229, 228)
        Me.lblFarbeXX.Name = "lblFarbeXX"
        Me.lblFarbeXX.Size = New System.Drawing.Size(23, 23)
        Me.lblFarbeXX.TabIndex = 18
        Me.lblFarbeXX.Text = "Xx"
        Me.lblFarbeXX.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'btnOK
        '
        Me.btnOK.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnOK.Location = New System.Drawing.Point(354, 15)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.Size = New System.Drawing.Size(90, 27)
        Me.btnOK.TabIndex = 22
        Me.btnOK.Text = "Übernehmen"
        Me.btnOK.UseVisualStyleBackColor = True
        '
        'btnAbbrechen
        '
        Me.btnAbbrechen.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnAbbrechen.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnAbbrechen.Location = New System.Drawing.Point(354, 48)
        Me.btnAbbrechen.Name = "btnAbbrechen"
        Me.btnAbbrechen.Size = New System.Drawing.Size(90, 27)
        Me.btnAbbrechen.TabIndex = 23
        Me.btnAbbrechen.Text = "Abbrechen"
        Me.btnAbbrechen.UseVisualStyleBackColor = True
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.BackColor = System.Drawing.SystemColors.Control
        Me.Label1.Location = New System.Drawing.Point(18, 21)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(26, 15)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "Typ"
        '
        'lblElementTyp
        '
        Me.lblElementTyp.AutoSize = True
        Me.lblElementTyp.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblElementTyp.Location = New System.Drawing.Point(120, 21)
        Me.lblElementTyp.Name = "lblElementTyp"
        Me.lblElementTyp.Size = New System.Drawing.Size(12, 15)
        Me.lblElementTyp.TabIndex = 1
        Me.lblElementTyp.Text = "-"
        '
        'Label19
        '
        Me.Label19.AutoSize = True
        Me.Label19.Location = New System.Drawing.Point(18, 170)
        Me.Label19.Name = "Label19"
        Me.Label19.Size = New System.Drawing.Size(41, 15)
        Me.Label19.TabIndex = 11
        Me.Label19.Text = "Betrag"
        '
        'tbxBetrag
        '
        Me.tbxBetrag.Location = New System.Drawing.Point(123, 167)
        Me.tbxBetrag.Name = "tbxBetrag"
        Me.tbxBetrag.Size = New System.Drawing.Size(100, 23)
        Me.tbxBetrag.TabIndex = 12
        '
        'lblFarbe
        '
        Me.lblFarbe.AutoSize = True
        Me.lblFarbe.Location = New System.Drawing.Point(18, 232)
        Me.lblFarbe.Name = "lblFarbe"
        Me.lblFarbe.Size = New System.Drawing.Size(36, 15)
        Me.lblFarbe.TabIndex = 15
        Me.lblFarbe.Text = "Farbe"
        '
        'tbxGrafiktext
        '
        Me.tbxGrafiktext.Location = New System.Drawing.Point(123, 196)
        Me.tbxGrafiktext.Name = "tbxGrafiktext"
        Me.tbxGrafiktext.Size = New System.Drawing.Size(206, 23)
        Me.tbxGrafiktext.TabIndex = 14
        '
        'dgvAbh
        '
        Me.dgvAbh.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.dgvAbh.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.dgvAbh.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgvAbh.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.dgvcAbhängigkeit, Me.dgvcElement, Me.dgvcDifferenz, Me.dgvcFortlTage})
        Me.dgvAbh.Location = New System.Drawing.Point(21, 293)
        Me.dgvAbh.Name = "dgvAbh"
        Me.dgvAbh.Size = New System.Drawing.Size(416, 100)
        Me.dgvAbh.TabIndex = 21
        '
        'dgvcAbhängigkeit
        '
        Me.dgvcAbhängigkeit.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.None
        Me.dgvcAbhängigkeit.HeaderText = "Abh."
        Me.dgvcAbhängigkeit.Name = "dgvcAbhängigkeit"
        Me.dgvcAbhängigkeit.ToolTipText = "Typ Abhängigkeit"
        Me.dgvcAbhängigkeit.Width = 50
        '
        'dgvcElement
        '
        Me.dgvcElement.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill
        Me.dgvcElement.HeaderText = "Element"
        Me.dgvcElement.Name = "dgvcElement"
        Me.dgvcElement.ToolTipText = "Abhängiges Element"
        '
        'dgvcDifferenz
        '
        Me.dgvcDifferenz.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.None
        Me.dgvcDifferenz.HeaderText = "Diff."
        Me.dgvcDifferenz.Name = "dgvcDifferenz"
        Me.dgvcDifferenz.ToolTipText = "Differenz in Tagen zum Normalfall"
        Me.dgvcDifferenz.Width = 35
        '
        'dgvcFortlTage
        '
        Me.dgvcFortlTage.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.None
        Me.dgvcFortlTage.HeaderText = "fT"
        Me.dgvcFortlTage.Name = "dgvcFortlTage"
        Me.dgvcFortlTage.ToolTipText = "Fortlaufende Tage anstelle Arbeitstage"
        Me.dgvcFortlTage.Width = 30
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Location = New System.Drawing.Point(18, 275)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(326, 15)
        Me.Label7.TabIndex = 20
        Me.Label7.Text = "Abhängigkeiten von Anfangstermin (··A) und Endtermin (··E)"
        '
        'btnColorWahl
        '
        Me.btnColorWahl.Location = New System.Drawing.Point(258, 228)
        Me.btnColorWahl.Name = "btnColorWahl"
        Me.btnColorWahl.Size = New System.Drawing.Size(27, 23)
        Me.btnColorWahl.TabIndex = 19
        Me.btnColorWahl.Text = "..."
        Me.btnColorWahl.UseVisualStyleBackColor = True
        '
        'rbtnColorStandard
        '
        Me.rbtnColorStandard.AutoSize = True
        Me.rbtnColorStandard.Checked = True
        Me.rbtnColorStandard.Location = New System.Drawing.Point(123, 230)
        Me.rbtnColorStandard.Name = "rbtnColorStandard"
        Me.rbtnColorStandard.Size = New System.Drawing.Size(72, 19)
        Me.rbtnColorStandard.TabIndex = 16
        Me.rbtnColorStandard.TabStop = True
        Me.rbtnColorStandard.Text = "Standard"
        Me.rbtnColorStandard.UseVisualStyleBackColor = True
        '
        'rbtnColor
        '
        Me.rbtnColor.AutoSize = True
        Me.rbtnColor.Location = New System.Drawing.Point(209, 233)
        Me.rbtnColor.Name = "rbtnColor"
        Me.rbtnColor.Size = New System.Drawing.Size(14, 13)
        Me.rbtnColor.TabIndex = 17
        Me.rbtnColor.UseVisualStyleBackColor = True
        '
        'chkFTage
        '
        Me.chkFTage.AutoSize = True
        Me.chkFTage.Location = New System.Drawing.Point(176, 140)
        Me.chkFTage.Name = "chkFTage"
        Me.chkFTage.Size = New System.Drawing.Size(143, 19)
        Me.chkFTage.TabIndex = 10
        Me.chkFTage.Text = "Fortlaufende Tage (fT)"
        Me.chkFTage.UseVisualStyleBackColor = True
        '
        'frmVorgang
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 15.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(460, 414)
        Me.Controls.Add(Me.btnAbbrechen)
        Me.Controls.Add(Me.btnOK)
        Me.Controls.Add(Me.chkFTage)
        Me.Controls.Add(Me.rbtnColor)
        Me.Controls.Add(Me.rbtnColorStandard)
        Me.Controls.Add(Me.btnColorWahl)
        Me.Controls.Add(Me.Label7)
        Me.Controls.Add(Me.dgvAbh)
        Me.Controls.Add(Me.tbxGrafiktext)
        Me.Controls.Add(Me.lblFarbe)
        Me.Controls.Add(Me.tbxBetrag)
        Me.Controls.Add(Me.Label19)
        Me.Controls.Add(Me.lblElementTyp)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.lblFarbeXX)
        Me.Controls.Add(Me.Label6)
        Me.Controls.Add(Me.tbxDauer)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.dtpBeginn)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.tbxText)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.tbxCode)
        Me.Controls.Add(Me.Label2)
        Me.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.HelpButton = True
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmVorgang"
        Me.ShowIcon = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Vorgang"
        CType(Me.dgvAbh, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Label2 As Label
    Friend WithEvents tbxCode As TextBox
    Friend WithEvents Label3 As Label
    Friend WithEvents tbxText As TextBox
    Friend WithEvents Label4 As Label
    Friend WithEvents dtpBeginn As DateTimePicker
    Friend WithEvents Label5 As Label
    Friend WithEvents tbxDauer As TextBox
    Friend WithEvents Label6 As Label
    Friend WithEvents lblFarbeXX As Label
    Friend WithEvents btnOK As Button
    Friend WithEvents btnAbbrechen As Button
    Friend WithEvents Label1 As Label
    Friend WithEvents lblElementTyp As Label
    Friend WithEvents Label19 As Label
    Friend WithEvents tbxBetrag As TextBox
    Friend WithEvents lblFarbe As Label
    Friend WithEvents tbxGrafiktext As TextBox
    Friend WithEvents dgvAbh As DataGridView
    Friend WithEvents Label7 As Label
    Friend WithEvents btnColorWahl As Button
    Friend WithEvents rbtnColorStandard As RadioButton
    Friend WithEvents rbtnColor As RadioButton
    Friend WithEvents chkFTage As CheckBox
    Friend WithEvents dgvcAbhängigkeit As DataGridViewComboBoxColumn
    Friend WithEvents dgvcElement As DataGridViewComboBoxColumn
    Friend WithEvents dgvcDifferenz As DataGridViewTextBoxColumn
    Friend WithEvents dgvcFortlTage As DataGridViewCheckBoxColumn
End Class
