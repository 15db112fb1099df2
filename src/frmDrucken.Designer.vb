<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmDrucken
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmDrucken))
        Me.Label1 = New System.Windows.Forms.Label()
        Me.lblID = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.lblBez = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.lblAnzVorgänge = New System.Windows.Forms.Label()
        Me.btnDrucken = New System.Windows.Forms.Button()
        Me.btnAbbrechen = New System.Windows.Forms.Button()
        Me.PrintDialog1 = New System.Windows.Forms.PrintDialog()
        Me.PageSetupDialog1 = New System.Windows.Forms.PageSetupDialog()
        Me.PrintDocument1 = New System.Drawing.Printing.PrintDocument()
        Me.PrintPreviewDialog1 = New System.Windows.Forms.PrintPreviewDialog()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.cbxPrinter = New System.Windows.Forms.ComboBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.lblDruckseite = New System.Windows.Forms.Label()
        Me.lblFarbdruck = New System.Windows.Forms.Label()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.cbxPapierformat = New System.Windows.Forms.ComboBox()
        Me.Label22 = New System.Windows.Forms.Label()
        Me.Label19 = New System.Windows.Forms.Label()
        Me.tbxRandUnten = New System.Windows.Forms.TextBox()
        Me.tbxRandRechts = New System.Windows.Forms.TextBox()
        Me.tbxRandOben = New System.Windows.Forms.TextBox()
        Me.tbxRandLinks = New System.Windows.Forms.TextBox()
        Me.Label15 = New System.Windows.Forms.Label()
        Me.Label14 = New System.Windows.Forms.Label()
        Me.Label13 = New System.Windows.Forms.Label()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.cbxHQFormat = New System.Windows.Forms.ComboBox()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.lblSchriftfamilie = New System.Windows.Forms.Label()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.btnSchriftAuswahl = New System.Windows.Forms.Button()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.tbxSchriftgrösse = New System.Windows.Forms.TextBox()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.lblAnzDruckseitenHoch = New System.Windows.Forms.Label()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.lblAnzDruckseitenQuer = New System.Windows.Forms.Label()
        Me.Label18 = New System.Windows.Forms.Label()
        Me.chkKleben = New System.Windows.Forms.CheckBox()
        Me.chkSeitenbreite = New System.Windows.Forms.CheckBox()
        Me.rbtnUnterdrücken = New System.Windows.Forms.RadioButton()
        Me.rbtnErzwingen = New System.Windows.Forms.RadioButton()
        Me.rbtnAuto = New System.Windows.Forms.RadioButton()
        Me.Label17 = New System.Windows.Forms.Label()
        Me.Label16 = New System.Windows.Forms.Label()
        Me.TabControl1 = New System.Windows.Forms.TabControl()
        Me.TabPage1 = New System.Windows.Forms.TabPage()
        Me.lblBereicheAusgewählt = New System.Windows.Forms.Label()
        Me.cbxKalenderSkalierung = New System.Windows.Forms.ComboBox()
        Me.cbxKalenderKopf = New System.Windows.Forms.ComboBox()
        Me.tbxDruckDatum = New System.Windows.Forms.TextBox()
        Me.Label21 = New System.Windows.Forms.Label()
        Me.chkZA = New System.Windows.Forms.CheckBox()
        Me.tbxDruckTitel = New System.Windows.Forms.TextBox()
        Me.Label20 = New System.Windows.Forms.Label()
        Me.pnlTageseinteilung = New System.Windows.Forms.Panel()
        Me.TabPage3 = New System.Windows.Forms.TabPage()
        Me.GroupBox4 = New System.Windows.Forms.GroupBox()
        Me.tbxTabBis = New System.Windows.Forms.TextBox()
        Me.Label26 = New System.Windows.Forms.Label()
        Me.tbxTabVon = New System.Windows.Forms.TextBox()
        Me.Label25 = New System.Windows.Forms.Label()
        Me.chkTabVonBis = New System.Windows.Forms.CheckBox()
        Me.GroupBox3 = New System.Windows.Forms.GroupBox()
        Me.chkKalVonBisNurInnerhalb = New System.Windows.Forms.CheckBox()
        Me.Label24 = New System.Windows.Forms.Label()
        Me.dtpKalBis = New System.Windows.Forms.DateTimePicker()
        Me.dtpKalVon = New System.Windows.Forms.DateTimePicker()
        Me.Label23 = New System.Windows.Forms.Label()
        Me.chkKalVonBis = New System.Windows.Forms.CheckBox()
        Me.TabPage2 = New System.Windows.Forms.TabPage()
        Me.GroupBox5 = New System.Windows.Forms.GroupBox()
        Me.tbxLinieAbh = New System.Windows.Forms.TextBox()
        Me.Label28 = New System.Windows.Forms.Label()
        Me.tbxLinieFormular = New System.Windows.Forms.TextBox()
        Me.Label27 = New System.Windows.Forms.Label()
        Me.chkVerweispfeile = New System.Windows.Forms.CheckBox()
        Me.GroupBox1.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.TabControl1.SuspendLayout()
        Me.TabPage1.SuspendLayout()
        Me.pnlTageseinteilung.SuspendLayout()
        Me.TabPage3.SuspendLayout()
        Me.GroupBox4.SuspendLayout()
        Me.GroupBox3.SuspendLayout()
        Me.TabPage2.SuspendLayout()
        Me.GroupBox5.SuspendLayout()
        Me.SuspendLayout()
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(12, 20)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(77, 15)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "Identifikation"
        '
        'lblID
        '
        Me.lblID.AutoSize = True
        Me.lblID.Font = New System.Drawing.Font("Segoe UI Semibold", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblID.Location = New System.Drawing.Point(128, 20)
        Me.lblID.Name = "lblID"
        Me.lblID.Size = New System.Drawing.Size(12, 15)
        Me.lblID.TabIndex = 1
        Me.lblID.Text = "-"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(12, 40)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(75, 15)
        Me.Label2.TabIndex = 2
        Me.Label2.Text = "Bezeichnung"
        '
        'lblBez
        '
        Me.lblBez.AutoSize = True
        Me.lblBez.Font = New System.Drawing.Font("Segoe UI Semibold", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblBez.Location = New System.Drawing.Point(128, 40)
        Me.lblBez.Name = "lblBez"
        Me.lblBez.Size = New System.Drawing.Size(12, 15)
        Me.lblBez.TabIndex = 3
        Me.lblBez.Text = "-"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(6, 337)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(138, 15)
        Me.Label3.TabIndex = 16
        Me.Label3.Text = "Anzahl Elemente (Zeilen)"
        '
        'lblAnzVorgänge
        '
        Me.lblAnzVorgänge.AutoSize = True
        Me.lblAnzVorgänge.Location = New System.Drawing.Point(161, 337)
        Me.lblAnzVorgänge.Name = "lblAnzVorgänge"
        Me.lblAnzVorgänge.Size = New System.Drawing.Size(12, 15)
        Me.lblAnzVorgänge.TabIndex = 17
        Me.lblAnzVorgänge.Text = "-"
        '
        'btnDrucken
        '
        Me.btnDrucken.Location = New System.Drawing.Point(268, 282)
        Me.btnDrucken.Name = "btnDrucken"
        Me.btnDrucken.Size = New System.Drawing.Size(90, 23)
        Me.btnDrucken.TabIndex = 18
        Me.btnDrucken.Text = "Drucken"
        Me.btnDrucken.UseVisualStyleBackColor = True
        '
        'btnAbbrechen
        '
        Me.btnAbbrechen.Location = New System.Drawing.Point(376, 282)
        Me.btnAbbrechen.Name = "btnAbbrechen"
        Me.btnAbbrechen.Size = New System.Drawing.Size(90, 23)
        Me.btnAbbrechen.TabIndex = 19
        Me.btnAbbrechen.Text = "Abbrechen"
        Me.btnAbbrechen.UseVisualStyleBackColor = True
        '
        'PrintDialog1
        '
        Me.PrintDialog1.UseEXDialog = True
        '
        'PageSetupDialog1
        '
        '
        'PrintDocument1
        '
        '
        'PrintPreviewDialog1
        '
        Me.PrintPreviewDialog1.AutoScrollMargin = New System.Drawing.Size(0, 0)
        Me.PrintPreviewDialog1.AutoScrollMinSize = New System.Drawing.Size(0, 0)
        Me.PrintPreviewDialog1.ClientSize = New System.Drawing.Size(400, 300)
        Me.PrintPreviewDialog1.Enabled = True
        Me.PrintPreviewDialog1.Icon = CType(resources.GetObject("PrintPreviewDialog1.Icon"), System.Drawing.Icon)
        Me.PrintPreviewDialog1.Name = "PrintPreviewDialog1"
        Me.PrintPreviewDialog1.Visible = False
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(6, 26)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(48, 15)
        Me.Label4.TabIndex = 0
        Me.Label4.Text = "Drucker"
        '
        'cbxPrinter
        '
        Me.cbxPrinter.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbxPrinter.FormattingEnabled = True
        Me.cbxPrinter.Location = New System.Drawing.Point(100, 26)
        Me.cbxPrinter.Name = "cbxPrinter"
        Me.cbxPrinter.Size = New System.Drawing.Size(233, 23)
        Me.cbxPrinter.TabIndex = 1
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(6, 126)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(73, 15)
        Me.Label5.TabIndex = 6
        Me.Label5.Text = "Seitengrösse"
        '
        'lblDruckseite
        '
        Me.lblDruckseite.AutoSize = True
        Me.lblDruckseite.Font = New System.Drawing.Font("Segoe UI Semibold", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblDruckseite.Location = New System.Drawing.Point(100, 126)
        Me.lblDruckseite.Name = "lblDruckseite"
        Me.lblDruckseite.Size = New System.Drawing.Size(12, 15)
        Me.lblDruckseite.TabIndex = 7
        Me.lblDruckseite.Text = "-"
        '
        'lblFarbdruck
        '
        Me.lblFarbdruck.AutoSize = True
        Me.lblFarbdruck.Font = New System.Drawing.Font("Segoe UI Semibold", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblFarbdruck.Location = New System.Drawing.Point(100, 150)
        Me.lblFarbdruck.Name = "lblFarbdruck"
        Me.lblFarbdruck.Size = New System.Drawing.Size(12, 15)
        Me.lblFarbdruck.TabIndex = 9
        Me.lblFarbdruck.Text = "-"
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(6, 150)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(60, 15)
        Me.Label6.TabIndex = 8
        Me.Label6.Text = "Farbdruck"
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.cbxPapierformat)
        Me.GroupBox1.Controls.Add(Me.Label22)
        Me.GroupBox1.Controls.Add(Me.Label19)
        Me.GroupBox1.Controls.Add(Me.tbxRandUnten)
        Me.GroupBox1.Controls.Add(Me.tbxRandRechts)
        Me.GroupBox1.Controls.Add(Me.tbxRandOben)
        Me.GroupBox1.Controls.Add(Me.tbxRandLinks)
        Me.GroupBox1.Controls.Add(Me.Label15)
        Me.GroupBox1.Controls.Add(Me.Label14)
        Me.GroupBox1.Controls.Add(Me.Label13)
        Me.GroupBox1.Controls.Add(Me.Label12)
        Me.GroupBox1.Controls.Add(Me.Label11)
        Me.GroupBox1.Controls.Add(Me.cbxHQFormat)
        Me.GroupBox1.Controls.Add(Me.Label4)
        Me.GroupBox1.Controls.Add(Me.Label6)
        Me.GroupBox1.Controls.Add(Me.cbxPrinter)
        Me.GroupBox1.Controls.Add(Me.lblFarbdruck)
        Me.GroupBox1.Controls.Add(Me.Label5)
        Me.GroupBox1.Controls.Add(Me.lblDruckseite)
        Me.GroupBox1.Location = New System.Drawing.Point(12, 15)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(462, 178)
        Me.GroupBox1.TabIndex = 0
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Drucker"
        '
        'cbxPapierformat
        '
        Me.cbxPapierformat.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbxPapierformat.FormattingEnabled = True
        Me.cbxPapierformat.Location = New System.Drawing.Point(100, 55)
        Me.cbxPapierformat.Name = "cbxPapierformat"
        Me.cbxPapierformat.Size = New System.Drawing.Size(200, 23)
        Me.cbxPapierformat.TabIndex = 3
        '
        'Label22
        '
        Me.Label22.AutoSize = True
        Me.Label22.Location = New System.Drawing.Point(7, 58)
        Me.Label22.Name = "Label22"
        Me.Label22.Size = New System.Drawing.Size(76, 15)
        Me.Label22.TabIndex = 2
        Me.Label22.Text = "Papierformat"
        '
        'Label19
        '
        Me.Label19.AutoSize = True
        Me.Label19.Location = New System.Drawing.Point(6, 87)
        Me.Label19.Name = "Label19"
        Me.Label19.Size = New System.Drawing.Size(72, 15)
        Me.Label19.TabIndex = 4
        Me.Label19.Text = "Ausrichtung"
        '
        'tbxRandUnten
        '
        Me.tbxRandUnten.Location = New System.Drawing.Point(413, 142)
        Me.tbxRandUnten.Name = "tbxRandUnten"
        Me.tbxRandUnten.Size = New System.Drawing.Size(30, 23)
        Me.tbxRandUnten.TabIndex = 18
        '
        'tbxRandRechts
        '
        Me.tbxRandRechts.Location = New System.Drawing.Point(413, 113)
        Me.tbxRandRechts.Name = "tbxRandRechts"
        Me.tbxRandRechts.Size = New System.Drawing.Size(30, 23)
        Me.tbxRandRechts.TabIndex = 16
        '
        'tbxRandOben
        '
        Me.tbxRandOben.Location = New System.Drawing.Point(413, 84)
        Me.tbxRandOben.Name = "tbxRandOben"
        Me.tbxRandOben.Size = New System.Drawing.Size(30, 23)
        Me.tbxRandOben.TabIndex = 14
        '
        'tbxRandLinks
        '
        Me.tbxRandLinks.Location = New System.Drawing.Point(413, 55)
        Me.tbxRandLinks.Name = "tbxRandLinks"
        Me.tbxRandLinks.Size = New System.Drawing.Size(30, 23)
        Me.tbxRandLinks.TabIndex = 12
        '
        'Label15
        '
        Me.Label15.AutoSize = True
        Me.Label15.Location = New System.Drawing.Point(358, 145)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(39, 15)
        Me.Label15.TabIndex = 17
        Me.Label15.Text = "Unten"
        '
        'Label14
        '
        Me.Label14.AutoSize = True
        Me.Label14.Location = New System.Drawing.Point(358, 116)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(42, 15)
        Me.Label14.TabIndex = 15
        Me.Label14.Text = "Rechts"
        '
        'Label13
        '
        Me.Label13.AutoSize = True
        Me.Label13.Location = New System.Drawing.Point(358, 87)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(36, 15)
        Me.Label13.TabIndex = 13
        Me.Label13.Text = "Oben"
        '
        'Label12
        '
        Me.Label12.AutoSize = True
        Me.Label12.Location = New System.Drawing.Point(358, 58)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(34, 15)
        Me.Label12.TabIndex = 11
        Me.Label12.Text = "Links"
        '
        'Label11
        '
        Me.Label11.AutoSize = True
        Me.Label11.Location = New System.Drawing.Point(358, 29)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(72, 15)
        Me.Label11.TabIndex = 10
        Me.Label11.Text = "Ränder (cm)"
        '
        'cbxHQFormat
        '
        Me.cbxHQFormat.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbxHQFormat.FormattingEnabled = True
        Me.cbxHQFormat.Location = New System.Drawing.Point(100, 84)
        Me.cbxHQFormat.Name = "cbxHQFormat"
        Me.cbxHQFormat.Size = New System.Drawing.Size(95, 23)
        Me.cbxHQFormat.TabIndex = 5
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Location = New System.Drawing.Point(11, 26)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(77, 15)
        Me.Label7.TabIndex = 0
        Me.Label7.Text = "Schriftfamilie"
        '
        'lblSchriftfamilie
        '
        Me.lblSchriftfamilie.AutoSize = True
        Me.lblSchriftfamilie.Font = New System.Drawing.Font("Segoe UI Semibold", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblSchriftfamilie.Location = New System.Drawing.Point(100, 26)
        Me.lblSchriftfamilie.Name = "lblSchriftfamilie"
        Me.lblSchriftfamilie.Size = New System.Drawing.Size(31, 15)
        Me.lblSchriftfamilie.TabIndex = 1
        Me.lblSchriftfamilie.Text = "Arial"
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.Location = New System.Drawing.Point(11, 52)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(75, 15)
        Me.Label9.TabIndex = 2
        Me.Label9.Text = "Schriftgrösse"
        '
        'btnSchriftAuswahl
        '
        Me.btnSchriftAuswahl.Location = New System.Drawing.Point(323, 22)
        Me.btnSchriftAuswahl.Name = "btnSchriftAuswahl"
        Me.btnSchriftAuswahl.Size = New System.Drawing.Size(120, 23)
        Me.btnSchriftAuswahl.TabIndex = 4
        Me.btnSchriftAuswahl.Text = "Schrift auswählen"
        Me.btnSchriftAuswahl.UseVisualStyleBackColor = True
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.tbxSchriftgrösse)
        Me.GroupBox2.Controls.Add(Me.Label7)
        Me.GroupBox2.Controls.Add(Me.lblSchriftfamilie)
        Me.GroupBox2.Controls.Add(Me.btnSchriftAuswahl)
        Me.GroupBox2.Controls.Add(Me.Label9)
        Me.GroupBox2.Location = New System.Drawing.Point(12, 199)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(462, 84)
        Me.GroupBox2.TabIndex = 1
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "Schrift"
        '
        'tbxSchriftgrösse
        '
        Me.tbxSchriftgrösse.Location = New System.Drawing.Point(103, 49)
        Me.tbxSchriftgrösse.Name = "tbxSchriftgrösse"
        Me.tbxSchriftgrösse.Size = New System.Drawing.Size(40, 23)
        Me.tbxSchriftgrösse.TabIndex = 3
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Location = New System.Drawing.Point(6, 282)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(181, 15)
        Me.Label8.TabIndex = 12
        Me.Label8.Text = "Anzahl Druckseiten übereinander"
        '
        'lblAnzDruckseitenHoch
        '
        Me.lblAnzDruckseitenHoch.AutoSize = True
        Me.lblAnzDruckseitenHoch.Font = New System.Drawing.Font("Segoe UI Semibold", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblAnzDruckseitenHoch.Location = New System.Drawing.Point(229, 282)
        Me.lblAnzDruckseitenHoch.Name = "lblAnzDruckseitenHoch"
        Me.lblAnzDruckseitenHoch.Size = New System.Drawing.Size(12, 15)
        Me.lblAnzDruckseitenHoch.TabIndex = 13
        Me.lblAnzDruckseitenHoch.Text = "-"
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.Location = New System.Drawing.Point(6, 307)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(190, 15)
        Me.Label10.TabIndex = 14
        Me.Label10.Text = "Anzahl Druckseiten nebeneinander"
        '
        'lblAnzDruckseitenQuer
        '
        Me.lblAnzDruckseitenQuer.AutoSize = True
        Me.lblAnzDruckseitenQuer.Font = New System.Drawing.Font("Segoe UI Semibold", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblAnzDruckseitenQuer.Location = New System.Drawing.Point(229, 307)
        Me.lblAnzDruckseitenQuer.Name = "lblAnzDruckseitenQuer"
        Me.lblAnzDruckseitenQuer.Size = New System.Drawing.Size(12, 15)
        Me.lblAnzDruckseitenQuer.TabIndex = 15
        Me.lblAnzDruckseitenQuer.Text = "-"
        '
        'Label18
        '
        Me.Label18.AutoSize = True
        Me.Label18.Location = New System.Drawing.Point(6, 170)
        Me.Label18.Name = "Label18"
        Me.Label18.Size = New System.Drawing.Size(57, 15)
        Me.Label18.TabIndex = 8
        Me.Label18.Text = "Optionen"
        '
        'chkKleben
        '
        Me.chkKleben.AutoSize = True
        Me.chkKleben.Location = New System.Drawing.Point(117, 209)
        Me.chkKleben.Name = "chkKleben"
        Me.chkKleben.Size = New System.Drawing.Size(309, 19)
        Me.chkKleben.TabIndex = 11
        Me.chkKleben.Text = "Vorbereiten für das Zusammenkleben mehrerer Seiten"
        Me.chkKleben.UseVisualStyleBackColor = True
        '
        'chkSeitenbreite
        '
        Me.chkSeitenbreite.AutoSize = True
        Me.chkSeitenbreite.Location = New System.Drawing.Point(117, 169)
        Me.chkSeitenbreite.Name = "chkSeitenbreite"
        Me.chkSeitenbreite.Size = New System.Drawing.Size(239, 19)
        Me.chkSeitenbreite.TabIndex = 9
        Me.chkSeitenbreite.Text = "Kalender nicht auf Seitenbreite anpassen"
        Me.chkSeitenbreite.UseVisualStyleBackColor = True
        '
        'rbtnUnterdrücken
        '
        Me.rbtnUnterdrücken.AutoSize = True
        Me.rbtnUnterdrücken.Location = New System.Drawing.Point(292, -2)
        Me.rbtnUnterdrücken.Name = "rbtnUnterdrücken"
        Me.rbtnUnterdrücken.Size = New System.Drawing.Size(97, 19)
        Me.rbtnUnterdrücken.TabIndex = 0
        Me.rbtnUnterdrücken.Text = "Unterdrücken"
        Me.rbtnUnterdrücken.UseVisualStyleBackColor = True
        '
        'rbtnErzwingen
        '
        Me.rbtnErzwingen.AutoSize = True
        Me.rbtnErzwingen.Location = New System.Drawing.Point(207, -2)
        Me.rbtnErzwingen.Name = "rbtnErzwingen"
        Me.rbtnErzwingen.Size = New System.Drawing.Size(79, 19)
        Me.rbtnErzwingen.TabIndex = 3
        Me.rbtnErzwingen.Text = "Erzwingen"
        Me.rbtnErzwingen.UseVisualStyleBackColor = True
        '
        'rbtnAuto
        '
        Me.rbtnAuto.AutoSize = True
        Me.rbtnAuto.Checked = True
        Me.rbtnAuto.Location = New System.Drawing.Point(108, -2)
        Me.rbtnAuto.Name = "rbtnAuto"
        Me.rbtnAuto.Size = New System.Drawing.Size(93, 19)
        Me.rbtnAuto.TabIndex = 2
        Me.rbtnAuto.TabStop = True
        Me.rbtnAuto.Text = "Automatisch"
        Me.rbtnAuto.UseVisualStyleBackColor = True
        '
        'Label17
        '
        Me.Label17.AutoSize = True
        Me.Label17.Location = New System.Drawing.Point(-3, 0)
        Me.Label17.Name = "Label17"
        Me.Label17.Size = New System.Drawing.Size(90, 15)
        Me.Label17.TabIndex = 1
        Me.Label17.Text = "Tageseinteilung"
        '
        'Label16
        '
        Me.Label16.AutoSize = True
        Me.Label16.Location = New System.Drawing.Point(6, 93)
        Me.Label16.Name = "Label16"
        Me.Label16.Size = New System.Drawing.Size(77, 15)
        Me.Label16.TabIndex = 4
        Me.Label16.Text = "Kalenderkopf"
        '
        'TabControl1
        '
        Me.TabControl1.Controls.Add(Me.TabPage1)
        Me.TabControl1.Controls.Add(Me.TabPage3)
        Me.TabControl1.Controls.Add(Me.TabPage2)
        Me.TabControl1.Location = New System.Drawing.Point(12, 70)
        Me.TabControl1.Name = "TabControl1"
        Me.TabControl1.SelectedIndex = 0
        Me.TabControl1.Size = New System.Drawing.Size(503, 423)
        Me.TabControl1.TabIndex = 4
        '
        'TabPage1
        '
        Me.TabPage1.Controls.Add(Me.chkVerweispfeile)
        Me.TabPage1.Controls.Add(Me.lblBereicheAusgewählt)
        Me.TabPage1.Controls.Add(Me.cbxKalenderSkalierung)
        Me.TabPage1.Controls.Add(Me.cbxKalenderKopf)
        Me.TabPage1.Controls.Add(Me.tbxDruckDatum)
        Me.TabPage1.Controls.Add(Me.Label21)
        Me.TabPage1.Controls.Add(Me.chkZA)
        Me.TabPage1.Controls.Add(Me.tbxDruckTitel)
        Me.TabPage1.Controls.Add(Me.Label20)
        Me.TabPage1.Controls.Add(Me.pnlTageseinteilung)
        Me.TabPage1.Controls.Add(Me.lblAnzVorgänge)
        Me.TabPage1.Controls.Add(Me.Label18)
        Me.TabPage1.Controls.Add(Me.Label3)
        Me.TabPage1.Controls.Add(Me.Label16)
        Me.TabPage1.Controls.Add(Me.lblAnzDruckseitenQuer)
        Me.TabPage1.Controls.Add(Me.chkKleben)
        Me.TabPage1.Controls.Add(Me.Label10)
        Me.TabPage1.Controls.Add(Me.lblAnzDruckseitenHoch)
        Me.TabPage1.Controls.Add(Me.chkSeitenbreite)
        Me.TabPage1.Controls.Add(Me.Label8)
        Me.TabPage1.Controls.Add(Me.btnAbbrechen)
        Me.TabPage1.Controls.Add(Me.btnDrucken)
        Me.TabPage1.Location = New System.Drawing.Point(4, 24)
        Me.TabPage1.Name = "TabPage1"
        Me.TabPage1.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage1.Size = New System.Drawing.Size(495, 395)
        Me.TabPage1.TabIndex = 0
        Me.TabPage1.Text = "Ausdruck Terminplan"
        Me.TabPage1.UseVisualStyleBackColor = True
        '
        'lblBereicheAusgewählt
        '
        Me.lblBereicheAusgewählt.AutoSize = True
        Me.lblBereicheAusgewählt.ForeColor = System.Drawing.Color.DarkRed
        Me.lblBereicheAusgewählt.Location = New System.Drawing.Point(275, 327)
        Me.lblBereicheAusgewählt.Name = "lblBereicheAusgewählt"
        Me.lblBereicheAusgewählt.Size = New System.Drawing.Size(111, 15)
        Me.lblBereicheAusgewählt.TabIndex = 20
        Me.lblBereicheAusgewählt.Text = "Teilbereich definiert"
        '
        'cbxKalenderSkalierung
        '
        Me.cbxKalenderSkalierung.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbxKalenderSkalierung.FormattingEnabled = True
        Me.cbxKalenderSkalierung.Location = New System.Drawing.Point(295, 90)
        Me.cbxKalenderSkalierung.Name = "cbxKalenderSkalierung"
        Me.cbxKalenderSkalierung.Size = New System.Drawing.Size(116, 23)
        Me.cbxKalenderSkalierung.TabIndex = 6
        '
        'cbxKalenderKopf
        '
        Me.cbxKalenderKopf.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbxKalenderKopf.FormattingEnabled = True
        Me.cbxKalenderKopf.Location = New System.Drawing.Point(115, 90)
        Me.cbxKalenderKopf.Name = "cbxKalenderKopf"
        Me.cbxKalenderKopf.Size = New System.Drawing.Size(166, 23)
        Me.cbxKalenderKopf.TabIndex = 5
        '
        'tbxDruckDatum
        '
        Me.tbxDruckDatum.Location = New System.Drawing.Point(117, 51)
        Me.tbxDruckDatum.Name = "tbxDruckDatum"
        Me.tbxDruckDatum.Size = New System.Drawing.Size(100, 23)
        Me.tbxDruckDatum.TabIndex = 3
        '
        'Label21
        '
        Me.Label21.AutoSize = True
        Me.Label21.Location = New System.Drawing.Point(6, 54)
        Me.Label21.Name = "Label21"
        Me.Label21.Size = New System.Drawing.Size(43, 15)
        Me.Label21.TabIndex = 2
        Me.Label21.Text = "Datum"
        '
        'chkZA
        '
        Me.chkZA.AutoSize = True
        Me.chkZA.Location = New System.Drawing.Point(117, 189)
        Me.chkZA.Name = "chkZA"
        Me.chkZA.Size = New System.Drawing.Size(164, 19)
        Me.chkZA.TabIndex = 10
        Me.chkZA.Text = "Zeilenabstand minimieren"
        Me.chkZA.UseVisualStyleBackColor = True
        '
        'tbxDruckTitel
        '
        Me.tbxDruckTitel.Location = New System.Drawing.Point(117, 22)
        Me.tbxDruckTitel.Name = "tbxDruckTitel"
        Me.tbxDruckTitel.Size = New System.Drawing.Size(349, 23)
        Me.tbxDruckTitel.TabIndex = 1
        '
        'Label20
        '
        Me.Label20.AutoSize = True
        Me.Label20.Location = New System.Drawing.Point(6, 25)
        Me.Label20.Name = "Label20"
        Me.Label20.Size = New System.Drawing.Size(83, 15)
        Me.Label20.TabIndex = 0
        Me.Label20.Text = "Titel Ausdruck"
        '
        'pnlTageseinteilung
        '
        Me.pnlTageseinteilung.Controls.Add(Me.Label17)
        Me.pnlTageseinteilung.Controls.Add(Me.rbtnErzwingen)
        Me.pnlTageseinteilung.Controls.Add(Me.rbtnAuto)
        Me.pnlTageseinteilung.Controls.Add(Me.rbtnUnterdrücken)
        Me.pnlTageseinteilung.Location = New System.Drawing.Point(9, 124)
        Me.pnlTageseinteilung.Name = "pnlTageseinteilung"
        Me.pnlTageseinteilung.Size = New System.Drawing.Size(402, 32)
        Me.pnlTageseinteilung.TabIndex = 7
        '
        'TabPage3
        '
        Me.TabPage3.Controls.Add(Me.GroupBox4)
        Me.TabPage3.Controls.Add(Me.GroupBox3)
        Me.TabPage3.Location = New System.Drawing.Point(4, 24)
        Me.TabPage3.Name = "TabPage3"
        Me.TabPage3.Size = New System.Drawing.Size(495, 395)
        Me.TabPage3.TabIndex = 2
        Me.TabPage3.Text = "Teilbereich"
        Me.TabPage3.UseVisualStyleBackColor = True
        '
        'GroupBox4
        '
        Me.GroupBox4.Controls.Add(Me.tbxTabBis)
        Me.GroupBox4.Controls.Add(Me.Label26)
        Me.GroupBox4.Controls.Add(Me.tbxTabVon)
        Me.GroupBox4.Controls.Add(Me.Label25)
        Me.GroupBox4.Controls.Add(Me.chkTabVonBis)
        Me.GroupBox4.Location = New System.Drawing.Point(12, 15)
        Me.GroupBox4.Name = "GroupBox4"
        Me.GroupBox4.Size = New System.Drawing.Size(462, 117)
        Me.GroupBox4.TabIndex = 0
        Me.GroupBox4.TabStop = False
        Me.GroupBox4.Text = "Tabellenbereich"
        '
        'tbxTabBis
        '
        Me.tbxTabBis.Location = New System.Drawing.Point(87, 78)
        Me.tbxTabBis.Name = "tbxTabBis"
        Me.tbxTabBis.Size = New System.Drawing.Size(40, 23)
        Me.tbxTabBis.TabIndex = 4
        '
        'Label26
        '
        Me.Label26.AutoSize = True
        Me.Label26.Location = New System.Drawing.Point(24, 81)
        Me.Label26.Name = "Label26"
        Me.Label26.Size = New System.Drawing.Size(41, 15)
        Me.Label26.TabIndex = 3
        Me.Label26.Text = "Nr. bis"
        '
        'tbxTabVon
        '
        Me.tbxTabVon.Location = New System.Drawing.Point(87, 49)
        Me.tbxTabVon.Name = "tbxTabVon"
        Me.tbxTabVon.Size = New System.Drawing.Size(40, 23)
        Me.tbxTabVon.TabIndex = 2
        '
        'Label25
        '
        Me.Label25.AutoSize = True
        Me.Label25.Location = New System.Drawing.Point(24, 52)
        Me.Label25.Name = "Label25"
        Me.Label25.Size = New System.Drawing.Size(46, 15)
        Me.Label25.TabIndex = 1
        Me.Label25.Text = "Nr. von"
        '
        'chkTabVonBis
        '
        Me.chkTabVonBis.AutoSize = True
        Me.chkTabVonBis.Location = New System.Drawing.Point(9, 23)
        Me.chkTabVonBis.Name = "chkTabVonBis"
        Me.chkTabVonBis.Size = New System.Drawing.Size(182, 19)
        Me.chkTabVonBis.TabIndex = 0
        Me.chkTabVonBis.Text = "Tabellenbereich einschränken"
        Me.chkTabVonBis.UseVisualStyleBackColor = True
        '
        'GroupBox3
        '
        Me.GroupBox3.Controls.Add(Me.chkKalVonBisNurInnerhalb)
        Me.GroupBox3.Controls.Add(Me.Label24)
        Me.GroupBox3.Controls.Add(Me.dtpKalBis)
        Me.GroupBox3.Controls.Add(Me.dtpKalVon)
        Me.GroupBox3.Controls.Add(Me.Label23)
        Me.GroupBox3.Controls.Add(Me.chkKalVonBis)
        Me.GroupBox3.Location = New System.Drawing.Point(12, 150)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Size = New System.Drawing.Size(462, 149)
        Me.GroupBox3.TabIndex = 1
        Me.GroupBox3.TabStop = False
        Me.GroupBox3.Text = "Kalenderbereich"
        '
        'chkKalVonBisNurInnerhalb
        '
        Me.chkKalVonBisNurInnerhalb.AutoSize = True
        Me.chkKalVonBisNurInnerhalb.Location = New System.Drawing.Point(27, 116)
        Me.chkKalVonBisNurInnerhalb.Name = "chkKalVonBisNurInnerhalb"
        Me.chkKalVonBisNurInnerhalb.Size = New System.Drawing.Size(327, 19)
        Me.chkKalVonBisNurInnerhalb.TabIndex = 5
        Me.chkKalVonBisNurInnerhalb.Text = "Nur Elemente (Vorgänge usw.) innerhalb Bereich drucken"
        Me.chkKalVonBisNurInnerhalb.UseVisualStyleBackColor = True
        '
        'Label24
        '
        Me.Label24.AutoSize = True
        Me.Label24.Location = New System.Drawing.Point(24, 81)
        Me.Label24.Name = "Label24"
        Me.Label24.Size = New System.Drawing.Size(61, 15)
        Me.Label24.TabIndex = 3
        Me.Label24.Text = "Datum bis"
        '
        'dtpKalBis
        '
        Me.dtpKalBis.Location = New System.Drawing.Point(103, 77)
        Me.dtpKalBis.Name = "dtpKalBis"
        Me.dtpKalBis.Size = New System.Drawing.Size(206, 23)
        Me.dtpKalBis.TabIndex = 4
        '
        'dtpKalVon
        '
        Me.dtpKalVon.Location = New System.Drawing.Point(103, 48)
        Me.dtpKalVon.Name = "dtpKalVon"
        Me.dtpKalVon.Size = New System.Drawing.Size(206, 23)
        Me.dtpKalVon.TabIndex = 2
        '
        'Label23
        '
        Me.Label23.AutoSize = True
        Me.Label23.Location = New System.Drawing.Point(24, 52)
        Me.Label23.Name = "Label23"
        Me.Label23.Size = New System.Drawing.Size(66, 15)
        Me.Label23.TabIndex = 1
        Me.Label23.Text = "Datum von"
        '
        'chkKalVonBis
        '
        Me.chkKalVonBis.AutoSize = True
        Me.chkKalVonBis.Location = New System.Drawing.Point(9, 23)
        Me.chkKalVonBis.Name = "chkKalVonBis"
        Me.chkKalVonBis.Size = New System.Drawing.Size(184, 19)
        Me.chkKalVonBis.TabIndex = 0
        Me.chkKalVonBis.Text = "Kalenderbereich einschränken"
        Me.chkKalVonBis.UseVisualStyleBackColor = True
        '
        'TabPage2
        '
        Me.TabPage2.Controls.Add(Me.GroupBox5)
        Me.TabPage2.Controls.Add(Me.GroupBox1)
        Me.TabPage2.Controls.Add(Me.GroupBox2)
        Me.TabPage2.Location = New System.Drawing.Point(4, 24)
        Me.TabPage2.Name = "TabPage2"
        Me.TabPage2.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage2.Size = New System.Drawing.Size(495, 395)
        Me.TabPage2.TabIndex = 1
        Me.TabPage2.Text = "Drucker, Schrift, Linien"
        Me.TabPage2.UseVisualStyleBackColor = True
        '
        'GroupBox5
        '
        Me.GroupBox5.Controls.Add(Me.tbxLinieAbh)
        Me.GroupBox5.Controls.Add(Me.Label28)
        Me.GroupBox5.Controls.Add(Me.tbxLinieFormular)
        Me.GroupBox5.Controls.Add(Me.Label27)
        Me.GroupBox5.Location = New System.Drawing.Point(12, 289)
        Me.GroupBox5.Name = "GroupBox5"
        Me.GroupBox5.Size = New System.Drawing.Size(462, 87)
        Me.GroupBox5.TabIndex = 2
        Me.GroupBox5.TabStop = False
        Me.GroupBox5.Text = "Linien"
        '
        'tbxLinieAbh
        '
        Me.tbxLinieAbh.Location = New System.Drawing.Point(227, 52)
        Me.tbxLinieAbh.Name = "tbxLinieAbh"
        Me.tbxLinieAbh.Size = New System.Drawing.Size(30, 23)
        Me.tbxLinieAbh.TabIndex = 3
        '
        'Label28
        '
        Me.Label28.AutoSize = True
        Me.Label28.Location = New System.Drawing.Point(11, 55)
        Me.Label28.Name = "Label28"
        Me.Label28.Size = New System.Drawing.Size(200, 15)
        Me.Label28.TabIndex = 2
        Me.Label28.Text = "Linienbreite Abhängigkeiten (Faktor)"
        '
        'tbxLinieFormular
        '
        Me.tbxLinieFormular.Location = New System.Drawing.Point(227, 23)
        Me.tbxLinieFormular.Name = "tbxLinieFormular"
        Me.tbxLinieFormular.Size = New System.Drawing.Size(30, 23)
        Me.tbxLinieFormular.TabIndex = 1
        '
        'Label27
        '
        Me.Label27.AutoSize = True
        Me.Label27.Location = New System.Drawing.Point(11, 26)
        Me.Label27.Name = "Label27"
        Me.Label27.Size = New System.Drawing.Size(193, 15)
        Me.Label27.TabIndex = 0
        Me.Label27.Text = "Linienbreite Formularlinien (Faktor)"
        '
        'chkVerweispfeile
        '
        Me.chkVerweispfeile.AutoSize = True
        Me.chkVerweispfeile.Location = New System.Drawing.Point(117, 229)
        Me.chkVerweispfeile.Name = "chkVerweispfeile"
        Me.chkVerweispfeile.Size = New System.Drawing.Size(265, 19)
        Me.chkVerweispfeile.TabIndex = 21
        Me.chkVerweispfeile.Text = "Abhängigkeiten (Verweispfeile) nicht drucken"
        Me.chkVerweispfeile.UseVisualStyleBackColor = True
        '
        'frmDrucken
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 15.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(527, 505)
        Me.Controls.Add(Me.TabControl1)
        Me.Controls.Add(Me.lblBez)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.lblID)
        Me.Controls.Add(Me.Label1)
        Me.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.HelpButton = True
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmDrucken"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Ausdruck Terminplan"
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        Me.TabControl1.ResumeLayout(False)
        Me.TabPage1.ResumeLayout(False)
        Me.TabPage1.PerformLayout()
        Me.pnlTageseinteilung.ResumeLayout(False)
        Me.pnlTageseinteilung.PerformLayout()
        Me.TabPage3.ResumeLayout(False)
        Me.GroupBox4.ResumeLayout(False)
        Me.GroupBox4.PerformLayout()
        Me.GroupBox3.ResumeLayout(False)
        Me.GroupBox3.PerformLayout()
        Me.TabPage2.ResumeLayout(False)
        Me.GroupBox5.ResumeLayout(False)
        Me.GroupBox5.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents lblID As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents lblBez As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents lblAnzVorgänge As System.Windows.Forms.Label
    Friend WithEvents btnDrucken As System.Windows.Forms.Button
    Friend WithEvents btnAbbrechen As System.Windows.Forms.Button
    Friend WithEvents PrintDialog1 As System.Windows.Forms.PrintDialog
    Friend WithEvents PageSetupDialog1 As System.Windows.Forms.PageSetupDialog
    Friend WithEvents PrintDocument1 As System.Drawing.Printing.PrintDocument
    Friend WithEvents PrintPreviewDialog1 As System.Windows.Forms.PrintPreviewDialog
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents cbxPrinter As System.Windows.Forms.ComboBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents lblDruckseite As System.Windows.Forms.Label
    Friend WithEvents lblFarbdruck As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents lblSchriftfamilie As System.Windows.Forms.Label
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents btnSchriftAuswahl As System.Windows.Forms.Button
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents lblAnzDruckseitenHoch As System.Windows.Forms.Label
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents lblAnzDruckseitenQuer As System.Windows.Forms.Label
    Friend WithEvents cbxHQFormat As System.Windows.Forms.ComboBox
    Friend WithEvents tbxRandUnten As System.Windows.Forms.TextBox
    Friend WithEvents tbxRandRechts As System.Windows.Forms.TextBox
    Friend WithEvents tbxRandOben As System.Windows.Forms.TextBox
    Friend WithEvents tbxRandLinks As System.Windows.Forms.TextBox
    Friend WithEvents Label15 As System.Windows.Forms.Label
    Friend WithEvents Label14 As System.Windows.Forms.Label
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents Label16 As System.Windows.Forms.Label
    Friend WithEvents rbtnUnterdrücken As System.Windows.Forms.RadioButton
    Friend WithEvents rbtnErzwingen As System.Windows.Forms.RadioButton
    Friend WithEvents rbtnAuto As System.Windows.Forms.RadioButton
    Friend WithEvents Label17 As System.Windows.Forms.Label
    Friend WithEvents Label18 As System.Windows.Forms.Label
    Friend WithEvents chkKleben As System.Windows.Forms.CheckBox
    Friend WithEvents chkSeitenbreite As System.Windows.Forms.CheckBox
    Friend WithEvents TabControl1 As System.Windows.Forms.TabControl
    Friend WithEvents TabPage1 As System.Windows.Forms.TabPage
    Friend WithEvents TabPage2 As System.Windows.Forms.TabPage
    Friend WithEvents Label19 As System.Windows.Forms.Label
    Friend WithEvents pnlTageseinteilung As System.Windows.Forms.Panel
    Friend WithEvents tbxSchriftgrösse As System.Windows.Forms.TextBox
    Friend WithEvents tbxDruckTitel As System.Windows.Forms.TextBox
    Friend WithEvents Label20 As System.Windows.Forms.Label
    Friend WithEvents chkZA As System.Windows.Forms.CheckBox
    Friend WithEvents tbxDruckDatum As System.Windows.Forms.TextBox
    Friend WithEvents Label21 As System.Windows.Forms.Label
    Friend WithEvents cbxKalenderSkalierung As System.Windows.Forms.ComboBox
    Friend WithEvents cbxKalenderKopf As System.Windows.Forms.ComboBox
    Friend WithEvents cbxPapierformat As System.Windows.Forms.ComboBox
    Friend WithEvents Label22 As System.Windows.Forms.Label
    Friend WithEvents TabPage3 As System.Windows.Forms.TabPage
    Friend WithEvents GroupBox3 As System.Windows.Forms.GroupBox
    Friend WithEvents dtpKalBis As System.Windows.Forms.DateTimePicker
    Friend WithEvents dtpKalVon As System.Windows.Forms.DateTimePicker
    Friend WithEvents Label23 As System.Windows.Forms.Label
    Friend WithEvents chkKalVonBis As System.Windows.Forms.CheckBox
    Friend WithEvents Label24 As System.Windows.Forms.Label
    Friend WithEvents chkKalVonBisNurInnerhalb As System.Windows.Forms.CheckBox
    Friend WithEvents GroupBox4 As System.Windows.Forms.GroupBox
    Friend WithEvents tbxTabVon As System.Windows.Forms.TextBox
    Friend WithEvents Label25 As System.Windows.Forms.Label
    Friend WithEvents chkTabVonBis As System.Windows.Forms.CheckBox
    Friend WithEvents tbxTabBis As System.Windows.Forms.TextBox
    Friend WithEvents Label26 As System.Windows.Forms.Label
    Friend WithEvents lblBereicheAusgewählt As System.Windows.Forms.Label
    Friend WithEvents GroupBox5 As System.Windows.Forms.GroupBox
    Friend WithEvents tbxLinieAbh As System.Windows.Forms.TextBox
    Friend WithEvents Label28 As System.Windows.Forms.Label
    Friend WithEvents tbxLinieFormular As System.Windows.Forms.TextBox
    Friend WithEvents Label27 As System.Windows.Forms.Label
    Friend WithEvents chkVerweispfeile As System.Windows.Forms.CheckBox
End Class
