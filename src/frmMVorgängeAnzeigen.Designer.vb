<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmMVorgängeAnzeigen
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
        Me.Label1 = New System.Windows.Forms.Label()
        Me.lblAktuellesElement = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.cbxZeilenformat = New System.Windows.Forms.ComboBox()
        Me.rtbListe = New System.Windows.Forms.RichTextBox()
        Me.lblAktElementTyp = New System.Windows.Forms.Label()
        Me.SuspendLayout()
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(12, 20)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(101, 15)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "Aktuelles Element"
        '
        'lblAktuellesElement
        '
        Me.lblAktuellesElement.AutoSize = True
        Me.lblAktuellesElement.Location = New System.Drawing.Point(131, 20)
        Me.lblAktuellesElement.Name = "lblAktuellesElement"
        Me.lblAktuellesElement.Size = New System.Drawing.Size(12, 15)
        Me.lblAktuellesElement.TabIndex = 1
        Me.lblAktuellesElement.Text = "-"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(12, 70)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(75, 15)
        Me.Label2.TabIndex = 3
        Me.Label2.Text = "Zeilenformat"
        '
        'cbxZeilenformat
        '
        Me.cbxZeilenformat.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbxZeilenformat.FormattingEnabled = True
        Me.cbxZeilenformat.Location = New System.Drawing.Point(111, 67)
        Me.cbxZeilenformat.Name = "cbxZeilenformat"
        Me.cbxZeilenformat.Size = New System.Drawing.Size(200, 23)
        Me.cbxZeilenformat.TabIndex = 4
        '
        'rtbListe
        '
        Me.rtbListe.AcceptsTab = True
        Me.rtbListe.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.rtbListe.Location = New System.Drawing.Point(15, 103)
        Me.rtbListe.Name = "rtbListe"
        Me.rtbListe.ReadOnly = True
        Me.rtbListe.ScrollBars = System.Windows.Forms.RichTextBoxScrollBars.ForcedVertical
        Me.rtbListe.Size = New System.Drawing.Size(360, 297)
        Me.rtbListe.TabIndex = 5
        Me.rtbListe.Text = ""
        '
        'lblAktElementTyp
        '
        Me.lblAktElementTyp.AutoSize = True
        Me.lblAktElementTyp.Location = New System.Drawing.Point(131, 35)
        Me.lblAktElementTyp.Name = "lblAktElementTyp"
        Me.lblAktElementTyp.Size = New System.Drawing.Size(12, 15)
        Me.lblAktElementTyp.TabIndex = 2
        Me.lblAktElementTyp.Text = "-"
        '
        'frmMVorgängeAnzeigen
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 15.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(392, 416)
        Me.Controls.Add(Me.lblAktElementTyp)
        Me.Controls.Add(Me.rtbListe)
        Me.Controls.Add(Me.cbxZeilenformat)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.lblAktuellesElement)
        Me.Controls.Add(Me.Label1)
        Me.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.HelpButton = True
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmMVorgängeAnzeigen"
        Me.ShowIcon = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Mehrere Vorgänge anzeigen"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents Label1 As Label
    Friend WithEvents lblAktuellesElement As Label
    Friend WithEvents Label2 As Label
    Friend WithEvents cbxZeilenformat As ComboBox
    Friend WithEvents rtbListe As RichTextBox
    Friend WithEvents lblAktElementTyp As Label
End Class
