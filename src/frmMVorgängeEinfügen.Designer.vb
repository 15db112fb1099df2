<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmMVorgängeEinfügen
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
        Me.btnOK = New System.Windows.Forms.Button()
        Me.chkInklEAAbh = New System.Windows.Forms.CheckBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.dtpDatum = New System.Windows.Forms.DateTimePicker()
        Me.btnAbbrechen = New System.Windows.Forms.Button()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.cbxZeilenformat = New System.Windows.Forms.ComboBox()
        Me.rtbListe = New System.Windows.Forms.RichTextBox()
        Me.SuspendLayout()
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(12, 48)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(336, 15)
        Me.Label1.TabIndex = 2
        Me.Label1.Text = "Angaben der einzufügenden Vorgänge  (ein Vorgang pro Zeile)"
        '
        'btnOK
        '
        Me.btnOK.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnOK.Location = New System.Drawing.Point(398, 177)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.Size = New System.Drawing.Size(122, 27)
        Me.btnOK.TabIndex = 7
        Me.btnOK.Text = "Einfügen"
        Me.btnOK.UseVisualStyleBackColor = True
        '
        'chkInklEAAbh
        '
        Me.chkInklEAAbh.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.chkInklEAAbh.Checked = True
        Me.chkInklEAAbh.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkInklEAAbh.Location = New System.Drawing.Point(398, 104)
        Me.chkInklEAAbh.Name = "chkInklEAAbh"
        Me.chkInklEAAbh.Size = New System.Drawing.Size(233, 20)
        Me.chkInklEAAbh.TabIndex = 6
        Me.chkInklEAAbh.Text = "Abhängigkeit EA hinzufügen"
        Me.chkInklEAAbh.UseVisualStyleBackColor = True
        '
        'Label2
        '
        Me.Label2.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(395, 20)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(123, 15)
        Me.Label2.TabIndex = 4
        Me.Label2.Text = "Beginn erster Vorgang"
        '
        'dtpDatum
        '
        Me.dtpDatum.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.dtpDatum.Location = New System.Drawing.Point(398, 40)
        Me.dtpDatum.Name = "dtpDatum"
        Me.dtpDatum.Size = New System.Drawing.Size(233, 23)
        Me.dtpDatum.TabIndex = 5
        '
        'btnAbbrechen
        '
        Me.btnAbbrechen.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnAbbrechen.Location = New System.Drawing.Point(398, 210)
        Me.btnAbbrechen.Name = "btnAbbrechen"
        Me.btnAbbrechen.Size = New System.Drawing.Size(122, 27)
        Me.btnAbbrechen.TabIndex = 8
        Me.btnAbbrechen.Text = "Abbrechen"
        Me.btnAbbrechen.UseVisualStyleBackColor = True
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(12, 20)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(75, 15)
        Me.Label3.TabIndex = 0
        Me.Label3.Text = "Zeilenformat"
        '
        'cbxZeilenformat
        '
        Me.cbxZeilenformat.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbxZeilenformat.FormattingEnabled = True
        Me.cbxZeilenformat.Location = New System.Drawing.Point(114, 14)
        Me.cbxZeilenformat.Name = "cbxZeilenformat"
        Me.cbxZeilenformat.Size = New System.Drawing.Size(200, 23)
        Me.cbxZeilenformat.TabIndex = 1
        '
        'rtbListe
        '
        Me.rtbListe.AcceptsTab = True
        Me.rtbListe.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.rtbListe.Location = New System.Drawing.Point(15, 70)
        Me.rtbListe.Name = "rtbListe"
        Me.rtbListe.Size = New System.Drawing.Size(360, 287)
        Me.rtbListe.TabIndex = 3
        Me.rtbListe.Text = ""
        '
        'frmMVorgängeEinfügen
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 15.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(653, 371)
        Me.Controls.Add(Me.rtbListe)
        Me.Controls.Add(Me.cbxZeilenformat)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.btnAbbrechen)
        Me.Controls.Add(Me.dtpDatum)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.chkInklEAAbh)
        Me.Controls.Add(Me.btnOK)
        Me.Controls.Add(Me.Label1)
        Me.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.HelpButton = True
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmMVorgängeEinfügen"
        Me.ShowIcon = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Mehrere Vorgänge einfügen"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents Label1 As Label
    Friend WithEvents btnOK As Button
    Friend WithEvents chkInklEAAbh As CheckBox
    Friend WithEvents Label2 As Label
    Friend WithEvents dtpDatum As DateTimePicker
    Friend WithEvents btnAbbrechen As Button
    Friend WithEvents Label3 As Label
    Friend WithEvents cbxZeilenformat As ComboBox
    Friend WithEvents rtbListe As RichTextBox
End Class
