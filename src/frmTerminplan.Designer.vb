<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class frmTerminplan
    Inherits System.Windows.Forms.Form

    'Das Formular überschreibt den Löschvorgang, um die Komponentenliste zu bereinigen.
    <System.Diagnostics.DebuggerNonUserCode()>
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
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.tbxID = New System.Windows.Forms.TextBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.tbxBez = New System.Windows.Forms.TextBox()
        Me.TabControl1 = New System.Windows.Forms.TabControl()
        Me.TabPageAllgemein = New System.Windows.Forms.TabPage()
        Me.tbxErstellt = New System.Windows.Forms.TextBox()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.tbxFirma = New System.Windows.Forms.TextBox()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.tbxBeschreibung = New System.Windows.Forms.TextBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.TabPageTabelle = New System.Windows.Forms.TabPage()
        Me.chkSpaG = New System.Windows.Forms.CheckBox()
        Me.chkSpaP = New System.Windows.Forms.CheckBox()
        Me.chkSpaA = New System.Windows.Forms.CheckBox()
        Me.chkSpaK = New System.Windows.Forms.CheckBox()
        Me.chkSpaB = New System.Windows.Forms.CheckBox()
        Me.chkSpaV = New System.Windows.Forms.CheckBox()
        Me.chkSpaD = New System.Windows.Forms.CheckBox()
        Me.chkSpaT = New System.Windows.Forms.CheckBox()
        Me.chkSpaC = New System.Windows.Forms.CheckBox()
        Me.chkSpaN = New System.Windows.Forms.CheckBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.TabPageArbeitstage = New System.Windows.Forms.TabPage()
        Me.chkATSo = New System.Windows.Forms.CheckBox()
        Me.chkATSa = New System.Windows.Forms.CheckBox()
        Me.chkATFr = New System.Windows.Forms.CheckBox()
        Me.chkATDo = New System.Windows.Forms.CheckBox()
        Me.chkATMi = New System.Windows.Forms.CheckBox()
        Me.chkATDi = New System.Windows.Forms.CheckBox()
        Me.chkATMo = New System.Windows.Forms.CheckBox()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.TabPageFeiertage = New System.Windows.Forms.TabPage()
        Me.btnImportieren = New System.Windows.Forms.Button()
        Me.btnSortieren = New System.Windows.Forms.Button()
        Me.dgvFeiertage = New System.Windows.Forms.DataGridView()
        Me.dgvcDatum = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.dgvcBis = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.dgvcText = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.TabPageOptionen = New System.Windows.Forms.TabPage()
        Me.chkOptionLBWE = New System.Windows.Forms.CheckBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.chkOptionKGT = New System.Windows.Forms.CheckBox()
        Me.chkFeldCode = New System.Windows.Forms.CheckBox()
        Me.chkOptionLBFT = New System.Windows.Forms.CheckBox()
        Me.btnOK = New System.Windows.Forms.Button()
        Me.btnCancel = New System.Windows.Forms.Button()
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.TabControl1.SuspendLayout()
        Me.TabPageAllgemein.SuspendLayout()
        Me.TabPageTabelle.SuspendLayout()
        Me.TabPageArbeitstage.SuspendLayout()
        Me.TabPageFeiertage.SuspendLayout()
        CType(Me.dgvFeiertage, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabPageOptionen.SuspendLayout()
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
        'tbxID
        '
        Me.tbxID.Location = New System.Drawing.Point(128, 17)
        Me.tbxID.Name = "tbxID"
        Me.tbxID.Size = New System.Drawing.Size(80, 23)
        Me.tbxID.TabIndex = 1
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(12, 49)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(75, 15)
        Me.Label2.TabIndex = 2
        Me.Label2.Text = "Bezeichnung"
        '
        'tbxBez
        '
        Me.tbxBez.Location = New System.Drawing.Point(128, 46)
        Me.tbxBez.Name = "tbxBez"
        Me.tbxBez.Size = New System.Drawing.Size(300, 23)
        Me.tbxBez.TabIndex = 3
        '
        'TabControl1
        '
        Me.TabControl1.Controls.Add(Me.TabPageAllgemein)
        Me.TabControl1.Controls.Add(Me.TabPageTabelle)
        Me.TabControl1.Controls.Add(Me.TabPageArbeitstage)
        Me.TabControl1.Controls.Add(Me.TabPageFeiertage)
        Me.TabControl1.Controls.Add(Me.TabPageOptionen)
        Me.TabControl1.Location = New System.Drawing.Point(15, 89)
        Me.TabControl1.Name = "TabControl1"
        Me.TabControl1.SelectedIndex = 0
        Me.TabControl1.Size = New System.Drawing.Size(555, 350)
        Me.TabControl1.TabIndex = 4
        '
        'TabPageAllgemein
        '
        Me.TabPageAllgemein.Controls.Add(Me.tbxErstellt)
        Me.TabPageAllgemein.Controls.Add(Me.Label8)
        Me.TabPageAllgemein.Controls.Add(Me.tbxFirma)
        Me.TabPageAllgemein.Controls.Add(Me.Label7)
        Me.TabPageAllgemein.Controls.Add(Me.tbxBeschreibung)
        Me.TabPageAllgemein.Controls.Add(Me.Label3)
        Me.TabPageAllgemein.Location = New System.Drawing.Point(4, 24)
        Me.TabPageAllgemein.Name = "TabPageAllgemein"
        Me.TabPageAllgemein.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPageAllgemein.Size = New System.Drawing.Size(547, 322)
        Me.TabPageAllgemein.TabIndex = 0
        Me.TabPageAllgemein.Text = "Allgemein"
        Me.TabPageAllgemein.UseVisualStyleBackColor = True
        '
        'tbxErstellt
        '
        Me.tbxErstellt.Location = New System.Drawing.Point(100, 280)
        Me.tbxErstellt.Name = "tbxErstellt"
        Me.tbxErstellt.Size = New System.Drawing.Size(200, 23)
        Me.tbxErstellt.TabIndex = 5
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Location = New System.Drawing.Point(12, 283)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(42, 15)
        Me.Label8.TabIndex = 4
        Me.Label8.Text = "Erstellt"
        '
        'tbxFirma
        '
        Me.tbxFirma.Location = New System.Drawing.Point(100, 251)
        Me.tbxFirma.Name = "tbxFirma"
        Me.tbxFirma.Size = New System.Drawing.Size(430, 23)
        Me.tbxFirma.TabIndex = 3
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Location = New System.Drawing.Point(12, 254)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(37, 15)
        Me.Label7.TabIndex = 2
        Me.Label7.Text = "Firma"
        '
        'tbxBeschreibung
        '
        Me.tbxBeschreibung.Location = New System.Drawing.Point(15, 45)
        Me.tbxBeschreibung.Multiline = True
        Me.tbxBeschreibung.Name = "tbxBeschreibung"
        Me.tbxBeschreibung.ScrollBars = System.Windows.Forms.ScrollBars.Both
        Me.tbxBeschreibung.Size = New System.Drawing.Size(515, 187)
        Me.tbxBeschreibung.TabIndex = 1
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(12, 20)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(79, 15)
        Me.Label3.TabIndex = 0
        Me.Label3.Text = "Beschreibung"
        '
        'TabPageTabelle
        '
        Me.TabPageTabelle.Controls.Add(Me.chkSpaG)
        Me.TabPageTabelle.Controls.Add(Me.chkSpaP)
        Me.TabPageTabelle.Controls.Add(Me.chkSpaA)
        Me.TabPageTabelle.Controls.Add(Me.chkSpaK)
        Me.TabPageTabelle.Controls.Add(Me.chkSpaB)
        Me.TabPageTabelle.Controls.Add(Me.chkSpaV)
        Me.TabPageTabelle.Controls.Add(Me.chkSpaD)
        Me.TabPageTabelle.Controls.Add(Me.chkSpaT)
        Me.TabPageTabelle.Controls.Add(Me.chkSpaC)
        Me.TabPageTabelle.Controls.Add(Me.chkSpaN)
        Me.TabPageTabelle.Controls.Add(Me.Label4)
        Me.TabPageTabelle.Location = New System.Drawing.Point(4, 24)
        Me.TabPageTabelle.Name = "TabPageTabelle"
        Me.TabPageTabelle.Size = New System.Drawing.Size(547, 322)
        Me.TabPageTabelle.TabIndex = 2
        Me.TabPageTabelle.Text = "Tabelle"
        Me.TabPageTabelle.UseVisualStyleBackColor = True
        '
        'chkSpaG
        '
        Me.chkSpaG.AutoSize = True
        Me.chkSpaG.Location = New System.Drawing.Point(15, 275)
        Me.chkSpaG.Name = "chkSpaG"
        Me.chkSpaG.Size = New System.Drawing.Size(127, 19)
        Me.chkSpaG.TabIndex = 10
        Me.chkSpaG.Text = "GP  (Gesamtpuffer)"
        Me.chkSpaG.UseVisualStyleBackColor = True
        '
        'chkSpaP
        '
        Me.chkSpaP.AutoSize = True
        Me.chkSpaP.Location = New System.Drawing.Point(15, 250)
        Me.chkSpaP.Name = "chkSpaP"
        Me.chkSpaP.Size = New System.Drawing.Size(117, 19)
        Me.chkSpaP.TabIndex = 9
        Me.chkSpaP.Text = "FP  (Freier Puffer)"
        Me.chkSpaP.UseVisualStyleBackColor = True
        '
        'chkSpaA
        '
        Me.chkSpaA.AutoSize = True
        Me.chkSpaA.Location = New System.Drawing.Point(15, 225)
        Me.chkSpaA.Name = "chkSpaA"
        Me.chkSpaA.Size = New System.Drawing.Size(97, 19)
        Me.chkSpaA.TabIndex = 8
        Me.chkSpaA.Text = "Abhängigkeit"
        Me.chkSpaA.UseVisualStyleBackColor = True
        '
        'chkSpaK
        '
        Me.chkSpaK.AutoSize = True
        Me.chkSpaK.Location = New System.Drawing.Point(15, 200)
        Me.chkSpaK.Name = "chkSpaK"
        Me.chkSpaK.Size = New System.Drawing.Size(60, 19)
        Me.chkSpaK.TabIndex = 7
        Me.chkSpaK.Text = "Betrag"
        Me.chkSpaK.UseVisualStyleBackColor = True
        '
        'chkSpaB
        '
        Me.chkSpaB.AutoSize = True
        Me.chkSpaB.Location = New System.Drawing.Point(15, 175)
        Me.chkSpaB.Name = "chkSpaB"
        Me.chkSpaB.Size = New System.Drawing.Size(52, 19)
        Me.chkSpaB.TabIndex = 6
        Me.chkSpaB.Text = "Ende"
        Me.chkSpaB.UseVisualStyleBackColor = True
        '
        'chkSpaV
        '
        Me.chkSpaV.AutoSize = True
        Me.chkSpaV.Location = New System.Drawing.Point(15, 150)
        Me.chkSpaV.Name = "chkSpaV"
        Me.chkSpaV.Size = New System.Drawing.Size(65, 19)
        Me.chkSpaV.TabIndex = 5
        Me.chkSpaV.Text = "Anfang"
        Me.chkSpaV.UseVisualStyleBackColor = True
        '
        'chkSpaD
        '
        Me.chkSpaD.AutoSize = True
        Me.chkSpaD.Location = New System.Drawing.Point(15, 125)
        Me.chkSpaD.Name = "chkSpaD"
        Me.chkSpaD.Size = New System.Drawing.Size(57, 19)
        Me.chkSpaD.TabIndex = 4
        Me.chkSpaD.Text = "Dauer"
        Me.chkSpaD.UseVisualStyleBackColor = True
        '
        'chkSpaT
        '
        Me.chkSpaT.AutoSize = True
        Me.chkSpaT.Checked = True
        Me.chkSpaT.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkSpaT.Enabled = False
        Me.chkSpaT.Location = New System.Drawing.Point(15, 100)
        Me.chkSpaT.Name = "chkSpaT"
        Me.chkSpaT.Size = New System.Drawing.Size(105, 19)
        Me.chkSpaT.TabIndex = 3
        Me.chkSpaT.Text = "Vorgangsname"
        Me.chkSpaT.UseVisualStyleBackColor = True
        '
        'chkSpaC
        '
        Me.chkSpaC.AutoSize = True
        Me.chkSpaC.Enabled = False
        Me.chkSpaC.Location = New System.Drawing.Point(15, 75)
        Me.chkSpaC.Name = "chkSpaC"
        Me.chkSpaC.Size = New System.Drawing.Size(54, 19)
        Me.chkSpaC.TabIndex = 2
        Me.chkSpaC.Text = "Code"
        Me.chkSpaC.UseVisualStyleBackColor = True
        '
        'chkSpaN
        '
        Me.chkSpaN.AutoSize = True
        Me.chkSpaN.Checked = True
        Me.chkSpaN.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkSpaN.Location = New System.Drawing.Point(15, 50)
        Me.chkSpaN.Name = "chkSpaN"
        Me.chkSpaN.Size = New System.Drawing.Size(42, 19)
        Me.chkSpaN.TabIndex = 1
        Me.chkSpaN.Text = "Nr."
        Me.chkSpaN.UseVisualStyleBackColor = True
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(12, 20)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(145, 15)
        Me.Label4.TabIndex = 0
        Me.Label4.Text = "Spalten in der Text-Tabelle"
        '
        'TabPageArbeitstage
        '
        Me.TabPageArbeitstage.Controls.Add(Me.chkATSo)
        Me.TabPageArbeitstage.Controls.Add(Me.chkATSa)
        Me.TabPageArbeitstage.Controls.Add(Me.chkATFr)
        Me.TabPageArbeitstage.Controls.Add(Me.chkATDo)
        Me.TabPageArbeitstage.Controls.Add(Me.chkATMi)
        Me.TabPageArbeitstage.Controls.Add(Me.chkATDi)
        Me.TabPageArbeitstage.Controls.Add(Me.chkATMo)
        Me.TabPageArbeitstage.Controls.Add(Me.Label6)
        Me.TabPageArbeitstage.Location = New System.Drawing.Point(4, 24)
        Me.TabPageArbeitstage.Name = "TabPageArbeitstage"
        Me.TabPageArbeitstage.Size = New System.Drawing.Size(547, 322)
        Me.TabPageArbeitstage.TabIndex = 4
        Me.TabPageArbeitstage.Text = "Arbeitstage"
        Me.TabPageArbeitstage.UseVisualStyleBackColor = True
        '
        'chkATSo
        '
        Me.chkATSo.AutoSize = True
        Me.chkATSo.Location = New System.Drawing.Point(15, 200)
        Me.chkATSo.Name = "chkATSo"
        Me.chkATSo.Size = New System.Drawing.Size(70, 19)
        Me.chkATSo.TabIndex = 7
        Me.chkATSo.Text = "Sonntag"
        Me.chkATSo.UseVisualStyleBackColor = True
        '
        'chkATSa
        '
        Me.chkATSa.AutoSize = True
        Me.chkATSa.Location = New System.Drawing.Point(15, 175)
        Me.chkATSa.Name = "chkATSa"
        Me.chkATSa.Size = New System.Drawing.Size(71, 19)
        Me.chkATSa.TabIndex = 6
        Me.chkATSa.Text = "Samstag"
        Me.chkATSa.UseVisualStyleBackColor = True
        '
        'chkATFr
        '
        Me.chkATFr.AutoSize = True
        Me.chkATFr.Checked = True
        Me.chkATFr.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkATFr.Location = New System.Drawing.Point(15, 150)
        Me.chkATFr.Name = "chkATFr"
        Me.chkATFr.Size = New System.Drawing.Size(62, 19)
        Me.chkATFr.TabIndex = 5
        Me.chkATFr.Text = "Freitag"
        Me.chkATFr.UseVisualStyleBackColor = True
        '
        'chkATDo
        '
        Me.chkATDo.AutoSize = True
        Me.chkATDo.Checked = True
        Me.chkATDo.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkATDo.Location = New System.Drawing.Point(15, 125)
        Me.chkATDo.Name = "chkATDo"
        Me.chkATDo.Size = New System.Drawing.Size(87, 19)
        Me.chkATDo.TabIndex = 4
        Me.chkATDo.Text = "Donnerstag"
        Me.chkATDo.UseVisualStyleBackColor = True
        '
        'chkATMi
        '
        Me.chkATMi.AutoSize = True
        Me.chkATMi.Checked = True
        Me.chkATMi.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkATMi.Location = New System.Drawing.Point(15, 100)
        Me.chkATMi.Name = "chkATMi"
        Me.chkATMi.Size = New System.Drawing.Size(77, 19)
        Me.chkATMi.TabIndex = 3
        Me.chkATMi.Text = "Mittwoch"
        Me.chkATMi.UseVisualStyleBackColor = True
        '
        'chkATDi
        '
        Me.chkATDi.AutoSize = True
        Me.chkATDi.Checked = True
        Me.chkATDi.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkATDi.Location = New System.Drawing.Point(15, 75)
        Me.chkATDi.Name = "chkATDi"
        Me.chkATDi.Size = New System.Drawing.Size(72, 19)
        Me.chkATDi.TabIndex = 2
        Me.chkATDi.Text = "Dienstag"
        Me.chkATDi.UseVisualStyleBackColor = True
        '
        'chkATMo
        '
        Me.chkATMo.AutoSize = True
        Me.chkATMo.Checked = True
        Me.chkATMo.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkATMo.Location = New System.Drawing.Point(15, 50)
        Me.chkATMo.Name = "chkATMo"
        Me.chkATMo.Size = New System.Drawing.Size(68, 19)
        Me.chkATMo.TabIndex = 1
        Me.chkATMo.Text = "Montag"
        Me.chkATMo.UseVisualStyleBackColor = True
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(12, 20)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(140, 15)
        Me.Label6.TabIndex = 0
        Me.Label6.Text = "Arbeitstage in der Woche"
        '
        'TabPageFeiertage
        '
        Me.TabPageFeiertage.Controls.Add(Me.btnImportieren)
        Me.TabPageFeiertage.Controls.Add(Me.btnSortieren)
        Me.TabPageFeiertage.Controls.Add(Me.dgvFeiertage)
        Me.TabPageFeiertage.Location = New System.Drawing.Point(4, 24)
        Me.TabPageFeiertage.Name = "TabPageFeiertage"
        Me.TabPageFeiertage.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPageFeiertage.Size = New System.Drawing.Size(547, 322)
        Me.TabPageFeiertage.TabIndex = 1
        Me.TabPageFeiertage.Text = "Feiertage"
        Me.TabPageFeiertage.UseVisualStyleBackColor = True
        '
        'btnImportieren
        '
        Me.btnImportieren.Location = New System.Drawing.Point(112, 293)
        Me.btnImportieren.Name = "btnImportieren"
        Me.btnImportieren.Size = New System.Drawing.Size(100, 23)
        Me.btnImportieren.TabIndex = 2
        Me.btnImportieren.Text = "Importieren"
        Me.btnImportieren.UseVisualStyleBackColor = True
        '
        'btnSortieren
        '
        Me.btnSortieren.Location = New System.Drawing.Point(6, 293)
        Me.btnSortieren.Name = "btnSortieren"
        Me.btnSortieren.Size = New System.Drawing.Size(100, 23)
        Me.btnSortieren.TabIndex = 1
        Me.btnSortieren.Text = "Sortieren"
        Me.btnSortieren.UseVisualStyleBackColor = True
        '
        'dgvFeiertage
        '
        Me.dgvFeiertage.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.dgvFeiertage.BackgroundColor = System.Drawing.SystemColors.ControlLight
        Me.dgvFeiertage.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.dgvFeiertage.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgvFeiertage.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.dgvcDatum, Me.dgvcBis, Me.dgvcText})
        Me.dgvFeiertage.Location = New System.Drawing.Point(6, 6)
        Me.dgvFeiertage.Name = "dgvFeiertage"
        Me.dgvFeiertage.Size = New System.Drawing.Size(535, 281)
        Me.dgvFeiertage.TabIndex = 0
        '
        'dgvcDatum
        '
        Me.dgvcDatum.HeaderText = "Datum"
        Me.dgvcDatum.Name = "dgvcDatum"
        Me.dgvcDatum.Width = 90
        '
        'dgvcBis
        '
        Me.dgvcBis.HeaderText = "Datum bis"
        Me.dgvcBis.Name = "dgvcBis"
        Me.dgvcBis.Width = 90
        '
        'dgvcText
        '
        Me.dgvcText.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill
        Me.dgvcText.HeaderText = "Text"
        Me.dgvcText.Name = "dgvcText"
        '
        'TabPageOptionen
        '
        Me.TabPageOptionen.Controls.Add(Me.chkOptionLBWE)
        Me.TabPageOptionen.Controls.Add(Me.Label5)
        Me.TabPageOptionen.Controls.Add(Me.chkOptionKGT)
        Me.TabPageOptionen.Controls.Add(Me.chkFeldCode)
        Me.TabPageOptionen.Controls.Add(Me.chkOptionLBFT)
        Me.TabPageOptionen.Location = New System.Drawing.Point(4, 24)
        Me.TabPageOptionen.Name = "TabPageOptionen"
        Me.TabPageOptionen.Size = New System.Drawing.Size(547, 322)
        Me.TabPageOptionen.TabIndex = 3
        Me.TabPageOptionen.Text = "Optionen"
        Me.TabPageOptionen.UseVisualStyleBackColor = True
        '
        'chkOptionLBWE
        '
        Me.chkOptionLBWE.AutoSize = True
        Me.chkOptionLBWE.Location = New System.Drawing.Point(15, 125)
        Me.chkOptionLBWE.Name = "chkOptionLBWE"
        Me.chkOptionLBWE.Size = New System.Drawing.Size(206, 19)
        Me.chkOptionLBWE.TabIndex = 4
        Me.chkOptionLBWE.Text = "Leerer Balken bei Wochend-Tagen"
        Me.chkOptionLBWE.UseVisualStyleBackColor = True
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(12, 20)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(57, 15)
        Me.Label5.TabIndex = 0
        Me.Label5.Text = "Optionen"
        '
        'chkOptionKGT
        '
        Me.chkOptionKGT.AutoSize = True
        Me.chkOptionKGT.Location = New System.Drawing.Point(15, 75)
        Me.chkOptionKGT.Name = "chkOptionKGT"
        Me.chkOptionKGT.Size = New System.Drawing.Size(218, 19)
        Me.chkOptionKGT.TabIndex = 2
        Me.chkOptionKGT.Text = "Kein Grafiktext im Kalender anzeigen"
        Me.chkOptionKGT.UseVisualStyleBackColor = True
        '
        'chkFeldCode
        '
        Me.chkFeldCode.AutoSize = True
        Me.chkFeldCode.Location = New System.Drawing.Point(15, 50)
        Me.chkFeldCode.Name = "chkFeldCode"
        Me.chkFeldCode.Size = New System.Drawing.Size(203, 19)
        Me.chkFeldCode.TabIndex = 1
        Me.chkFeldCode.Text = "Terminplan mit Eingabefeld Code"
        Me.chkFeldCode.UseVisualStyleBackColor = True
        '
        'chkOptionLBFT
        '
        Me.chkOptionLBFT.AutoSize = True
        Me.chkOptionLBFT.Location = New System.Drawing.Point(15, 100)
        Me.chkOptionLBFT.Name = "chkOptionLBFT"
        Me.chkOptionLBFT.Size = New System.Drawing.Size(237, 19)
        Me.chkOptionLBFT.TabIndex = 3
        Me.chkOptionLBFT.Text = "Leerer Balken bei Feiertagen (z.B. Ferien)"
        Me.chkOptionLBFT.UseVisualStyleBackColor = True
        '
        'btnOK
        '
        Me.btnOK.Location = New System.Drawing.Point(470, 15)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.Size = New System.Drawing.Size(100, 25)
        Me.btnOK.TabIndex = 5
        Me.btnOK.Text = "Übernehmen"
        Me.btnOK.UseVisualStyleBackColor = True
        '
        'btnCancel
        '
        Me.btnCancel.Location = New System.Drawing.Point(470, 46)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(100, 25)
        Me.btnCancel.TabIndex = 6
        Me.btnCancel.Tag = "Schliesst die DialogBox "
        Me.btnCancel.Text = "Abbrechen"
        Me.btnCancel.UseVisualStyleBackColor = True
        '
        'frmTerminplan
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 15.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(587, 454)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.btnOK)
        Me.Controls.Add(Me.TabControl1)
        Me.Controls.Add(Me.tbxBez)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.tbxID)
        Me.Controls.Add(Me.Label1)
        Me.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.HelpButton = True
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmTerminplan"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Terminplan"
        Me.TabControl1.ResumeLayout(False)
        Me.TabPageAllgemein.ResumeLayout(False)
        Me.TabPageAllgemein.PerformLayout()
        Me.TabPageTabelle.ResumeLayout(False)
        Me.TabPageTabelle.PerformLayout()
        Me.TabPageArbeitstage.ResumeLayout(False)
        Me.TabPageArbeitstage.PerformLayout()
        Me.TabPageFeiertage.ResumeLayout(False)
        CType(Me.dgvFeiertage, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabPageOptionen.ResumeLayout(False)
        Me.TabPageOptionen.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents Label1 As Label
    Friend WithEvents tbxID As TextBox
    Friend WithEvents Label2 As Label
    Friend WithEvents tbxBez As TextBox
    Friend WithEvents TabControl1 As TabControl
    Friend WithEvents TabPageAllgemein As TabPage
    Friend WithEvents TabPageFeiertage As TabPage
    Friend WithEvents tbxBeschreibung As TextBox
    Friend WithEvents Label3 As Label
    Friend WithEvents dgvFeiertage As DataGridView
    Friend WithEvents dgvcDatum As DataGridViewTextBoxColumn
    Friend WithEvents dgvcBis As DataGridViewTextBoxColumn
    Friend WithEvents dgvcText As DataGridViewTextBoxColumn
    Friend WithEvents btnOK As Button
    Friend WithEvents btnCancel As Button
    Friend WithEvents TabPageTabelle As TabPage
    Friend WithEvents chkFeldCode As CheckBox
    Friend WithEvents chkOptionLBFT As CheckBox
    Friend WithEvents btnSortieren As Button
    Friend WithEvents btnImportieren As Button
    Friend WithEvents ToolTip1 As ToolTip
    Friend WithEvents chkOptionKGT As CheckBox
    Friend WithEvents chkSpaN As CheckBox
    Friend WithEvents Label4 As Label
    Friend WithEvents TabPageOptionen As TabPage
    Friend WithEvents chkSpaA As CheckBox
    Friend WithEvents chkSpaK As CheckBox
    Friend WithEvents chkSpaB As CheckBox
    Friend WithEvents chkSpaV As CheckBox
    Friend WithEvents chkSpaD As CheckBox
    Friend WithEvents chkSpaT As CheckBox
    Friend WithEvents chkSpaC As CheckBox
    Friend WithEvents Label5 As Label
    Friend WithEvents tbxErstellt As TextBox
    Friend WithEvents Label8 As Label
    Friend WithEvents tbxFirma As TextBox
    Friend WithEvents Label7 As Label
    Friend WithEvents chkOptionLBWE As CheckBox
    Friend WithEvents chkSpaG As CheckBox
    Friend WithEvents chkSpaP As CheckBox
    Friend WithEvents TabPageArbeitstage As TabPage
    Friend WithEvents chkATSo As CheckBox
    Friend WithEvents chkATSa As CheckBox
    Friend WithEvents chkATFr As CheckBox
    Friend WithEvents chkATDo As CheckBox
    Friend WithEvents chkATMi As CheckBox
    Friend WithEvents chkATDi As CheckBox
    Friend WithEvents chkATMo As CheckBox
    Friend WithEvents Label6 As Label
End Class
