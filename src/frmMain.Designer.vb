<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmMain
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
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

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmMain))
        Me.mnuMainMenu = New System.Windows.Forms.MenuStrip()
        Me.mnuDatei = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuNeu = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuÖffnen = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator5 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuSchliessen = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuSpeichern = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuSpeichernUnter = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator2 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuBeenden = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuDokument = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuEigenschaften = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator6 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuDrucken = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuElement = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuE_Eigenschaften = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuE_Sep1 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuE_VorgangEinfügen = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuE_VorgangEinfügenErster = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuE_VorgangEinfügenOberhalb = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuE_VorgangEinfügenUnterhalb = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuE_TeilvorgangHinzufügen = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuE_Sep11 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuE_SammelvorgangEinfügen = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuE_SammelvorgangEinfügenErster = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuE_SammelvorgangEinfügenOberhalb = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuE_SammelvorgangEinfügenUnterhalb = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuE_Sep12 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuE_MehrereVorgängeEinfügen = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuE_MV_EinfügenErste = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuE_MV_EinfügenOberhalb = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuE_MV_EinfügenUnterhalb = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuE_MV_TeilvorgängeHinzufügen = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuE_Sep2 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuE_Verschieben = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuE_VerschiebenNachOben = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuVerschiebenNachUnten = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuE_Sep3 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuE_Löschen = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuOptionen = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuOption_DauerImKalenderAnzeigen = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuOption_Trennlinie5 = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuExtras = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuExtrasVorgängeAlsTextlisteAnzeigen = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator3 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuRückgängig = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuRückgängigAktion = New System.Windows.Forms.ToolStripMenuItem()
        Me.HilfeToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuHilfeHilfe = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator8 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuHilfeTipps = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuHilfeTutorial = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuHilfeNachUpdatesSuchen = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator9 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuAppInfo = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuHilfeProgrammierung = New System.Windows.Forms.ToolStripMenuItem()
        Me.StatusStrip1 = New System.Windows.Forms.StatusStrip()
        Me.panKalender = New System.Windows.Forms.Panel()
        Me.picTabKopf = New System.Windows.Forms.PictureBox()
        Me.NumericUpDown1 = New System.Windows.Forms.NumericUpDown()
        Me.dtpKalenderStart = New System.Windows.Forms.DateTimePicker()
        Me.picKalKopf = New System.Windows.Forms.PictureBox()
        Me.picTab = New System.Windows.Forms.PictureBox()
        Me.vsbKal = New System.Windows.Forms.VScrollBar()
        Me.hsbKal = New System.Windows.Forms.HScrollBar()
        Me.picKal = New System.Windows.Forms.PictureBox()
        Me.StatusStrip2 = New System.Windows.Forms.StatusStrip()
        Me.panInfo = New System.Windows.Forms.Panel()
        Me.panTools = New System.Windows.Forms.Panel()
        Me.ctx1mnu_Element = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.ctx1mnu_VorgangEinfügenOberhalb = New System.Windows.Forms.ToolStripMenuItem()
        Me.ctx1mnu_VorgangEinfügenUnterhalb = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator4 = New System.Windows.Forms.ToolStripSeparator()
        Me.ctx1mnu_ImKalenderAnzeigen = New System.Windows.Forms.ToolStripMenuItem()
        Me.ctx2mnu_Element = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.ctx2mnu_TeilvorgangHinzufügen = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator7 = New System.Windows.Forms.ToolStripSeparator()
        Me.ctx2mnu_ImKalenderAnzeigen = New System.Windows.Forms.ToolStripMenuItem()
        Me.ctx3mnu_Element = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.ctx3mnu_AbhängigkeitEntfernen = New System.Windows.Forms.ToolStripMenuItem()
        Me.ctx3mnu_V = New System.Windows.Forms.ToolStripMenuItem()
        Me.lblWindows7 = New System.Windows.Forms.Label()
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.mnuMainMenu.SuspendLayout()
        Me.panKalender.SuspendLayout()
        CType(Me.picTabKopf, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.NumericUpDown1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.picKalKopf, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.picTab, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.picKal, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.ctx1mnu_Element.SuspendLayout()
        Me.ctx2mnu_Element.SuspendLayout()
        Me.ctx3mnu_Element.SuspendLayout()
        Me.SuspendLayout()
        '
        'mnuMainMenu
        '
        Me.mnuMainMenu.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuDatei, Me.mnuDokument, Me.mnuElement, Me.mnuOptionen, Me.mnuExtras, Me.HilfeToolStripMenuItem})
        Me.mnuMainMenu.Location = New System.Drawing.Point(0, 0)
        Me.mnuMainMenu.Name = "mnuMainMenu"
        Me.mnuMainMenu.Padding = New System.Windows.Forms.Padding(7, 2, 0, 2)
        Me.mnuMainMenu.Size = New System.Drawing.Size(886, 24)
        Me.mnuMainMenu.TabIndex = 0
        Me.mnuMainMenu.Text = "MenuStrip1"
        '
        'mnuDatei
        '
        Me.mnuDatei.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuNeu, Me.mnuÖffnen, Me.ToolStripSeparator5, Me.mnuSchliessen, Me.ToolStripSeparator1, Me.mnuSpeichern, Me.mnuSpeichernUnter, Me.ToolStripSeparator2, Me.mnuBeenden})
        Me.mnuDatei.Name = "mnuDatei"
        Me.mnuDatei.Size = New System.Drawing.Size(46, 20)
        Me.mnuDatei.Text = "Datei"
        '
        'mnuNeu
        '
        Me.mnuNeu.Name = "mnuNeu"
        Me.mnuNeu.Size = New System.Drawing.Size(180, 22)
        Me.mnuNeu.Text = "Neu"
        '
        'mnuÖffnen
        '
        Me.mnuÖffnen.Name = "mnuÖffnen"
        Me.mnuÖffnen.Size = New System.Drawing.Size(180, 22)
        Me.mnuÖffnen.Text = "Öffnen"
        '
        'ToolStripSeparator5
        '
        Me.ToolStripSeparator5.Name = "ToolStripSeparator5"
        Me.ToolStripSeparator5.Size = New System.Drawing.Size(177, 6)
        '
        'mnuSchliessen
        '
        Me.mnuSchliessen.Name = "mnuSchliessen"
        Me.mnuSchliessen.Size = New System.Drawing.Size(180, 22)
        Me.mnuSchliessen.Text = "Schliessen"
        '
        'ToolStripSeparator1
        '
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        Me.ToolStripSeparator1.Size = New System.Drawing.Size(177, 6)
        '
        'mnuSpeichern
        '
        Me.mnuSpeichern.Name = "mnuSpeichern"
        Me.mnuSpeichern.Size = New System.Drawing.Size(180, 22)
        Me.mnuSpeichern.Text = "Speichern"
        '
        'mnuSpeichernUnter
        '
        Me.mnuSpeichernUnter.Name = "mnuSpeichernUnter"
        Me.mnuSpeichernUnter.Size = New System.Drawing.Size(180, 22)
        Me.mnuSpeichernUnter.Text = "Speichern unter"
        '
        'ToolStripSeparator2
        '
        Me.ToolStripSeparator2.Name = "ToolStripSeparator2"
        Me.ToolStripSeparator2.Size = New System.Drawing.Size(177, 6)
        '
        'mnuBeenden
        '
        Me.mnuBeenden.Name = "mnuBeenden"
        Me.mnuBeenden.Size = New System.Drawing.Size(180, 22)
        Me.mnuBeenden.Text = "Programm beenden"
        '
        'mnuDokument
        '
        Me.mnuDokument.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuEigenschaften, Me.ToolStripSeparator6, Me.mnuDrucken})
        Me.mnuDokument.Name = "mnuDokument"
        Me.mnuDokument.Size = New System.Drawing.Size(79, 20)
        Me.mnuDokument.Text = "Terminplan"
        '
        'mnuEigenschaften
        '
        Me.mnuEigenschaften.Name = "mnuEigenschaften"
        Me.mnuEigenschaften.Size = New System.Drawing.Size(148, 22)
        Me.mnuEigenschaften.Text = "Eigenschaften"
        '
        'ToolStripSeparator6
        '
        Me.ToolStripSeparator6.Name = "ToolStripSeparator6"
        Me.ToolStripSeparator6.Size = New System.Drawing.Size(145, 6)
        '
        'mnuDrucken
        '
        Me.mnuDrucken.Name = "mnuDrucken"
        Me.mnuDrucken.Size = New System.Drawing.Size(148, 22)
        Me.mnuDrucken.Text = "Drucken"
        '
        'mnuElement
        '
        Me.mnuElement.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuE_Eigenschaften, Me.mnuE_Sep1, Me.mnuE_VorgangEinfügen, Me.mnuE_Sep2, Me.mnuE_Verschieben, Me.mnuE_Sep3, Me.mnuE_Löschen})
        Me.mnuElement.Name = "mnuElement"
        Me.mnuElement.Size = New System.Drawing.Size(63, 20)
        Me.mnuElement.Text = "Vorgang"
        '
        'mnuE_Eigenschaften
        '
        Me.mnuE_Eigenschaften.Name = "mnuE_Eigenschaften"
        Me.mnuE_Eigenschaften.Size = New System.Drawing.Size(148, 22)
        Me.mnuE_Eigenschaften.Text = "Eigenschaften"
        '
        'mnuE_Sep1
        '
        Me.mnuE_Sep1.Name = "mnuE_Sep1"
        Me.mnuE_Sep1.Size = New System.Drawing.Size(145, 6)
        '
        'mnuE_VorgangEinfügen
        '
        Me.mnuE_VorgangEinfügen.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuE_VorgangEinfügenErster, Me.mnuE_VorgangEinfügenOberhalb, Me.mnuE_VorgangEinfügenUnterhalb, Me.mnuE_TeilvorgangHinzufügen, Me.mnuE_Sep11, Me.mnuE_SammelvorgangEinfügen, Me.mnuE_Sep12, Me.mnuE_MehrereVorgängeEinfügen})
        Me.mnuE_VorgangEinfügen.Name = "mnuE_VorgangEinfügen"
        Me.mnuE_VorgangEinfügen.Size = New System.Drawing.Size(148, 22)
        Me.mnuE_VorgangEinfügen.Text = "Einfügen"
        '
        'mnuE_VorgangEinfügenErster
        '
        Me.mnuE_VorgangEinfügenErster.Name = "mnuE_VorgangEinfügenErster"
        Me.mnuE_VorgangEinfügenErster.Size = New System.Drawing.Size(252, 22)
        Me.mnuE_VorgangEinfügenErster.Text = "Erster Vorgang"
        '
        'mnuE_VorgangEinfügenOberhalb
        '
        Me.mnuE_VorgangEinfügenOberhalb.Name = "mnuE_VorgangEinfügenOberhalb"
        Me.mnuE_VorgangEinfügenOberhalb.Size = New System.Drawing.Size(252, 22)
        Me.mnuE_VorgangEinfügenOberhalb.Text = "Oberhalb einfügen"
        '
        'mnuE_VorgangEinfügenUnterhalb
        '
        Me.mnuE_VorgangEinfügenUnterhalb.Name = "mnuE_VorgangEinfügenUnterhalb"
        Me.mnuE_VorgangEinfügenUnterhalb.Size = New System.Drawing.Size(252, 22)
        Me.mnuE_VorgangEinfügenUnterhalb.Text = "Unterhalb einfügen"
        '
        'mnuE_TeilvorgangHinzufügen
        '
        Me.mnuE_TeilvorgangHinzufügen.Name = "mnuE_TeilvorgangHinzufügen"
        Me.mnuE_TeilvorgangHinzufügen.Size = New System.Drawing.Size(252, 22)
        Me.mnuE_TeilvorgangHinzufügen.Text = "Zum Sammelvorgang hinzufügen"
        '
        'mnuE_Sep11
        '
        Me.mnuE_Sep11.Name = "mnuE_Sep11"
        Me.mnuE_Sep11.Size = New System.Drawing.Size(249, 6)
        '
        'mnuE_SammelvorgangEinfügen
        '
        Me.mnuE_SammelvorgangEinfügen.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuE_SammelvorgangEinfügenErster, Me.mnuE_SammelvorgangEinfügenOberhalb, Me.mnuE_SammelvorgangEinfügenUnterhalb})
        Me.mnuE_SammelvorgangEinfügen.Name = "mnuE_SammelvorgangEinfügen"
        Me.mnuE_SammelvorgangEinfügen.Size = New System.Drawing.Size(252, 22)
        Me.mnuE_SammelvorgangEinfügen.Text = "Sammelvorgang"
        '
        'mnuE_SammelvorgangEinfügenErster
        '
        Me.mnuE_SammelvorgangEinfügenErster.Name = "mnuE_SammelvorgangEinfügenErster"
        Me.mnuE_SammelvorgangEinfügenErster.Size = New System.Drawing.Size(176, 22)
        Me.mnuE_SammelvorgangEinfügenErster.Text = "Erster Vorgang"
        '
        'mnuE_SammelvorgangEinfügenOberhalb
        '
        Me.mnuE_SammelvorgangEinfügenOberhalb.Name = "mnuE_SammelvorgangEinfügenOberhalb"
        Me.mnuE_SammelvorgangEinfügenOberhalb.Size = New System.Drawing.Size(176, 22)
        Me.mnuE_SammelvorgangEinfügenOberhalb.Text = "Oberhalb einfügen"
        '
        'mnuE_SammelvorgangEinfügenUnterhalb
        '
        Me.mnuE_SammelvorgangEinfügenUnterhalb.Name = "mnuE_SammelvorgangEinfügenUnterhalb"
        Me.mnuE_SammelvorgangEinfügenUnterhalb.Size = New System.Drawing.Size(176, 22)
        Me.mnuE_SammelvorgangEinfügenUnterhalb.Text = "Unterhalb einfügen"
        '
        'mnuE_Sep12
        '
        Me.mnuE_Sep12.Name = "mnuE_Sep12"
        Me.mnuE_Sep12.Size = New System.Drawing.Size(249, 6)
        '
        'mnuE_MehrereVorgängeEinfügen
        '
        Me.mnuE_MehrereVorgängeEinfügen.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuE_MV_EinfügenErste, Me.mnuE_MV_EinfügenOberhalb, Me.mnuE_MV_EinfügenUnterhalb, Me.mnuE_MV_TeilvorgängeHinzufügen})
        Me.mnuE_MehrereVorgängeEinfügen.Name = "mnuE_MehrereVorgängeEinfügen"
        Me.mnuE_MehrereVorgängeEinfügen.Size = New System.Drawing.Size(252, 22)
        Me.mnuE_MehrereVorgängeEinfügen.Text = "Mehrere Vorgänge (Liste)"
        '
        'mnuE_MV_EinfügenErste
        '
        Me.mnuE_MV_EinfügenErste.Name = "mnuE_MV_EinfügenErste"
        Me.mnuE_MV_EinfügenErste.Size = New System.Drawing.Size(252, 22)
        Me.mnuE_MV_EinfügenErste.Text = "Erste Vorgänge"
        '
        'mnuE_MV_EinfügenOberhalb
        '
        Me.mnuE_MV_EinfügenOberhalb.Name = "mnuE_MV_EinfügenOberhalb"
        Me.mnuE_MV_EinfügenOberhalb.Size = New System.Drawing.Size(252, 22)
        Me.mnuE_MV_EinfügenOberhalb.Text = "Oberhalb einfügen"
        '
        'mnuE_MV_EinfügenUnterhalb
        '
        Me.mnuE_MV_EinfügenUnterhalb.Name = "mnuE_MV_EinfügenUnterhalb"
        Me.mnuE_MV_EinfügenUnterhalb.Size = New System.Drawing.Size(252, 22)
        Me.mnuE_MV_EinfügenUnterhalb.Text = "Unterhalb einfügen"
        '
        'mnuE_MV_TeilvorgängeHinzufügen
        '
        Me.mnuE_MV_TeilvorgängeHinzufügen.Name = "mnuE_MV_TeilvorgängeHinzufügen"
        Me.mnuE_MV_TeilvorgängeHinzufügen.Size = New System.Drawing.Size(252, 22)
        Me.mnuE_MV_TeilvorgängeHinzufügen.Text = "Zum Sammelvorgang hinzufügen"
        '
        'mnuE_Sep2
        '
        Me.mnuE_Sep2.Name = "mnuE_Sep2"
        Me.mnuE_Sep2.Size = New System.Drawing.Size(145, 6)
        '
        'mnuE_Verschieben
        '
        Me.mnuE_Verschieben.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuE_VerschiebenNachOben, Me.mnuVerschiebenNachUnten})
        Me.mnuE_Verschieben.Name = "mnuE_Verschieben"
        Me.mnuE_Verschieben.Size = New System.Drawing.Size(148, 22)
        Me.mnuE_Verschieben.Text = "Verschieben"
        '
        'mnuE_VerschiebenNachOben
        '
        Me.mnuE_VerschiebenNachOben.Name = "mnuE_VerschiebenNachOben"
        Me.mnuE_VerschiebenNachOben.Size = New System.Drawing.Size(136, 22)
        Me.mnuE_VerschiebenNachOben.Text = "Nach oben"
        '
        'mnuVerschiebenNachUnten
        '
        Me.mnuVerschiebenNachUnten.Name = "mnuVerschiebenNachUnten"
        Me.mnuVerschiebenNachUnten.Size = New System.Drawing.Size(136, 22)
        Me.mnuVerschiebenNachUnten.Text = "Nach unten"
        '
        'mnuE_Sep3
        '
        Me.mnuE_Sep3.Name = "mnuE_Sep3"
        Me.mnuE_Sep3.Size = New System.Drawing.Size(145, 6)
        '
        'mnuE_Löschen
        '
        Me.mnuE_Löschen.Name = "mnuE_Löschen"
        Me.mnuE_Löschen.Size = New System.Drawing.Size(148, 22)
        Me.mnuE_Löschen.Text = "Löschen"
        '
        'mnuOptionen
        '
        Me.mnuOptionen.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuOption_DauerImKalenderAnzeigen, Me.mnuOption_Trennlinie5})
        Me.mnuOptionen.Name = "mnuOptionen"
        Me.mnuOptionen.Size = New System.Drawing.Size(69, 20)
        Me.mnuOptionen.Text = "Optionen"
        '
        'mnuOption_DauerImKalenderAnzeigen
        '
        Me.mnuOption_DauerImKalenderAnzeigen.Name = "mnuOption_DauerImKalenderAnzeigen"
        Me.mnuOption_DauerImKalenderAnzeigen.Size = New System.Drawing.Size(294, 22)
        Me.mnuOption_DauerImKalenderAnzeigen.Text = "Dauer der Vorgänge im Kalender anzeigen"
        '
        'mnuOption_Trennlinie5
        '
        Me.mnuOption_Trennlinie5.Name = "mnuOption_Trennlinie5"
        Me.mnuOption_Trennlinie5.Size = New System.Drawing.Size(294, 22)
        Me.mnuOption_Trennlinie5.Text = "Trennlinie nach 5 Elementen"
        '
        'mnuExtras
        '
        Me.mnuExtras.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuExtrasVorgängeAlsTextlisteAnzeigen, Me.ToolStripSeparator3, Me.mnuRückgängig})
        Me.mnuExtras.Name = "mnuExtras"
        Me.mnuExtras.Size = New System.Drawing.Size(49, 20)
        Me.mnuExtras.Text = "Extras"
        '
        'mnuExtrasVorgängeAlsTextlisteAnzeigen
        '
        Me.mnuExtrasVorgängeAlsTextlisteAnzeigen.Name = "mnuExtrasVorgängeAlsTextlisteAnzeigen"
        Me.mnuExtrasVorgängeAlsTextlisteAnzeigen.Size = New System.Drawing.Size(236, 22)
        Me.mnuExtrasVorgängeAlsTextlisteAnzeigen.Text = "Vorgänge als Textliste anzeigen"
        '
        'ToolStripSeparator3
        '
        Me.ToolStripSeparator3.Name = "ToolStripSeparator3"
        Me.ToolStripSeparator3.Size = New System.Drawing.Size(233, 6)
        '
        'mnuRückgängig
        '
        Me.mnuRückgängig.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuRückgängigAktion})
        Me.mnuRückgängig.Name = "mnuRückgängig"
        Me.mnuRückgängig.Size = New System.Drawing.Size(236, 22)
        Me.mnuRückgängig.Text = "Rückgängig"
        '
        'mnuRückgängigAktion
        '
        Me.mnuRückgängigAktion.Name = "mnuRückgängigAktion"
        Me.mnuRückgängigAktion.Size = New System.Drawing.Size(109, 22)
        Me.mnuRückgängigAktion.Text = "Aktion"
        '
        'HilfeToolStripMenuItem
        '
        Me.HilfeToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuHilfeHilfe, Me.ToolStripSeparator8, Me.mnuHilfeTipps, Me.mnuHilfeTutorial, Me.mnuHilfeNachUpdatesSuchen, Me.ToolStripSeparator9, Me.mnuAppInfo, Me.mnuHilfeProgrammierung})
        Me.HilfeToolStripMenuItem.Name = "HilfeToolStripMenuItem"
        Me.HilfeToolStripMenuItem.Size = New System.Drawing.Size(44, 20)
        Me.HilfeToolStripMenuItem.Text = "Hilfe"
        '
        'mnuHilfeHilfe
        '
        Me.mnuHilfeHilfe.Name = "mnuHilfeHilfe"
        Me.mnuHilfeHilfe.ShortcutKeys = System.Windows.Forms.Keys.F1
        Me.mnuHilfeHilfe.Size = New System.Drawing.Size(213, 22)
        Me.mnuHilfeHilfe.Text = "Hilfe"
        '
        'ToolStripSeparator8
        '
        Me.ToolStripSeparator8.Name = "ToolStripSeparator8"
        Me.ToolStripSeparator8.Size = New System.Drawing.Size(210, 6)
        '
        'mnuHilfeTipps
        '
        Me.mnuHilfeTipps.Name = "mnuHilfeTipps"
        Me.mnuHilfeTipps.Size = New System.Drawing.Size(213, 22)
        Me.mnuHilfeTipps.Text = "Tipps"
        '
        'mnuHilfeTutorial
        '
        Me.mnuHilfeTutorial.Name = "mnuHilfeTutorial"
        Me.mnuHilfeTutorial.Size = New System.Drawing.Size(213, 22)
        Me.mnuHilfeTutorial.Text = "Erste Schritte"
        '
        'mnuHilfeNachUpdatesSuchen
        '
        Me.mnuHilfeNachUpdatesSuchen.Name = "mnuHilfeNachUpdatesSuchen"
        Me.mnuHilfeNachUpdatesSuchen.Size = New System.Drawing.Size(213, 22)
        Me.mnuHilfeNachUpdatesSuchen.Text = "Nach Updates suchen"
        '
        'ToolStripSeparator9
        '
        Me.ToolStripSeparator9.Name = "ToolStripSeparator9"
        Me.ToolStripSeparator9.Size = New System.Drawing.Size(210, 6)
        '
        'mnuAppInfo
        '
        Me.mnuAppInfo.Name = "mnuAppInfo"
        Me.mnuAppInfo.Size = New System.Drawing.Size(213, 22)
        Me.mnuAppInfo.Text = "Info zu Valdalor Terminplan"
        '
        'mnuHilfeProgrammierung
        '
        Me.mnuHilfeProgrammierung.Name = "mnuHilfeProgrammierung"
        Me.mnuHilfeProgrammierung.Size = New System.Drawing.Size(213, 22)
        Me.mnuHilfeProgrammierung.Text = "<<Programmierung>>"
        Me.mnuHilfeProgrammierung.Visible = False
        '
        'StatusStrip1
        '
        Me.StatusStrip1.Location = New System.Drawing.Point(0, 500)
        Me.StatusStrip1.Name = "StatusStrip1"
        Me.StatusStrip1.Padding = New System.Windows.Forms.Padding(1, 0, 16, 0)
        Me.StatusStrip1.Size = New System.Drawing.Size(886, 22)
        Me.StatusStrip1.TabIndex = 1
        Me.StatusStrip1.Text = "StatusStrip1"
        '
        'panKalender
        '
        Me.panKalender.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.panKalender.BackColor = System.Drawing.Color.Transparent
        Me.panKalender.Controls.Add(Me.picTabKopf)
        Me.panKalender.Controls.Add(Me.NumericUpDown1)
        Me.panKalender.Controls.Add(Me.dtpKalenderStart)
        Me.panKalender.Controls.Add(Me.picKalKopf)
        Me.panKalender.Controls.Add(Me.picTab)
        Me.panKalender.Controls.Add(Me.vsbKal)
        Me.panKalender.Controls.Add(Me.hsbKal)
        Me.panKalender.Controls.Add(Me.picKal)
        Me.panKalender.Controls.Add(Me.StatusStrip2)
        Me.panKalender.Location = New System.Drawing.Point(31, 125)
        Me.panKalender.Name = "panKalender"
        Me.panKalender.Size = New System.Drawing.Size(856, 375)
        Me.panKalender.TabIndex = 3
        '
        'picTabKopf
        '
        Me.picTabKopf.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.picTabKopf.Location = New System.Drawing.Point(0, 4)
        Me.picTabKopf.Name = "picTabKopf"
        Me.picTabKopf.Size = New System.Drawing.Size(68, 16)
        Me.picTabKopf.TabIndex = 7
        Me.picTabKopf.TabStop = False
        '
        'NumericUpDown1
        '
        Me.NumericUpDown1.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.NumericUpDown1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.NumericUpDown1.Location = New System.Drawing.Point(773, 0)
        Me.NumericUpDown1.Margin = New System.Windows.Forms.Padding(12, 3, 3, 3)
        Me.NumericUpDown1.Maximum = New Decimal(New Integer() {10, 0, 0, 0})
        Me.NumericUpDown1.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.NumericUpDown1.Name = "NumericUpDown1"
        Me.NumericUpDown1.Size = New System.Drawing.Size(63, 20)
        Me.NumericUpDown1.TabIndex = 1
        Me.NumericUpDown1.TabStop = False
        Me.NumericUpDown1.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.NumericUpDown1.Value = New Decimal(New Integer() {5, 0, 0, 0})
        '
        'dtpKalenderStart
        '
        Me.dtpKalenderStart.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.dtpKalenderStart.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
        Me.dtpKalenderStart.Location = New System.Drawing.Point(500, 0)
        Me.dtpKalenderStart.Name = "dtpKalenderStart"
        Me.dtpKalenderStart.Size = New System.Drawing.Size(87, 20)
        Me.dtpKalenderStart.TabIndex = 4
        Me.dtpKalenderStart.TabStop = False
        '
        'picKalKopf
        '
        Me.picKalKopf.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.picKalKopf.BackColor = System.Drawing.Color.Transparent
        Me.picKalKopf.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.picKalKopf.Location = New System.Drawing.Point(394, 4)
        Me.picKalKopf.Name = "picKalKopf"
        Me.picKalKopf.Size = New System.Drawing.Size(63, 16)
        Me.picKalKopf.TabIndex = 6
        Me.picKalKopf.TabStop = False
        '
        'picTab
        '
        Me.picTab.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.picTab.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.picTab.Location = New System.Drawing.Point(0, 20)
        Me.picTab.Name = "picTab"
        Me.picTab.Size = New System.Drawing.Size(388, 336)
        Me.picTab.TabIndex = 5
        Me.picTab.TabStop = False
        '
        'vsbKal
        '
        Me.vsbKal.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.vsbKal.Location = New System.Drawing.Point(837, 0)
        Me.vsbKal.Name = "vsbKal"
        Me.vsbKal.Size = New System.Drawing.Size(17, 358)
        Me.vsbKal.TabIndex = 2
        '
        'hsbKal
        '
        Me.hsbKal.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.hsbKal.Location = New System.Drawing.Point(0, 357)
        Me.hsbKal.Maximum = 738
        Me.hsbKal.Minimum = 1
        Me.hsbKal.Name = "hsbKal"
        Me.hsbKal.Size = New System.Drawing.Size(838, 17)
        Me.hsbKal.TabIndex = 1
        Me.hsbKal.Value = 365
        '
        'picKal
        '
        Me.picKal.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.picKal.BackColor = System.Drawing.Color.White
        Me.picKal.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.picKal.Location = New System.Drawing.Point(394, 20)
        Me.picKal.Name = "picKal"
        Me.picKal.Size = New System.Drawing.Size(442, 336)
        Me.picKal.TabIndex = 0
        Me.picKal.TabStop = False
        '
        'StatusStrip2
        '
        Me.StatusStrip2.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.StatusStrip2.AutoSize = False
        Me.StatusStrip2.Dock = System.Windows.Forms.DockStyle.None
        Me.StatusStrip2.Location = New System.Drawing.Point(837, 350)
        Me.StatusStrip2.Name = "StatusStrip2"
        Me.StatusStrip2.Size = New System.Drawing.Size(18, 25)
        Me.StatusStrip2.TabIndex = 3
        Me.StatusStrip2.Text = "StatusStrip2"
        '
        'panInfo
        '
        Me.panInfo.BackColor = System.Drawing.SystemColors.ControlDark
        Me.panInfo.Dock = System.Windows.Forms.DockStyle.Top
        Me.panInfo.Location = New System.Drawing.Point(0, 24)
        Me.panInfo.Name = "panInfo"
        Me.panInfo.Size = New System.Drawing.Size(886, 100)
        Me.panInfo.TabIndex = 2
        '
        'panTools
        '
        Me.panTools.BackColor = System.Drawing.SystemColors.Control
        Me.panTools.Dock = System.Windows.Forms.DockStyle.Left
        Me.panTools.Location = New System.Drawing.Point(0, 124)
        Me.panTools.Name = "panTools"
        Me.panTools.Size = New System.Drawing.Size(30, 376)
        Me.panTools.TabIndex = 7
        '
        'ctx1mnu_Element
        '
        Me.ctx1mnu_Element.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ctx1mnu_VorgangEinfügenOberhalb, Me.ctx1mnu_VorgangEinfügenUnterhalb, Me.ToolStripSeparator4, Me.ctx1mnu_ImKalenderAnzeigen})
        Me.ctx1mnu_Element.Name = "ctx2mnuElement"
        Me.ctx1mnu_Element.Size = New System.Drawing.Size(223, 76)
        '
        'ctx1mnu_VorgangEinfügenOberhalb
        '
        Me.ctx1mnu_VorgangEinfügenOberhalb.Name = "ctx1mnu_VorgangEinfügenOberhalb"
        Me.ctx1mnu_VorgangEinfügenOberhalb.Size = New System.Drawing.Size(222, 22)
        Me.ctx1mnu_VorgangEinfügenOberhalb.Text = "Vorgang oberhalb einfügen"
        '
        'ctx1mnu_VorgangEinfügenUnterhalb
        '
        Me.ctx1mnu_VorgangEinfügenUnterhalb.Name = "ctx1mnu_VorgangEinfügenUnterhalb"
        Me.ctx1mnu_VorgangEinfügenUnterhalb.Size = New System.Drawing.Size(222, 22)
        Me.ctx1mnu_VorgangEinfügenUnterhalb.Text = "Vorgang unterhalb einfügen"
        '
        'ToolStripSeparator4
        '
        Me.ToolStripSeparator4.Name = "ToolStripSeparator4"
        Me.ToolStripSeparator4.Size = New System.Drawing.Size(219, 6)
        '
        'ctx1mnu_ImKalenderAnzeigen
        '
        Me.ctx1mnu_ImKalenderAnzeigen.Name = "ctx1mnu_ImKalenderAnzeigen"
        Me.ctx1mnu_ImKalenderAnzeigen.Size = New System.Drawing.Size(222, 22)
        Me.ctx1mnu_ImKalenderAnzeigen.Text = "Im Kalender anzeigen"
        '
        'ctx2mnu_Element
        '
        Me.ctx2mnu_Element.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ctx2mnu_TeilvorgangHinzufügen, Me.ToolStripSeparator7, Me.ctx2mnu_ImKalenderAnzeigen})
        Me.ctx2mnu_Element.Name = "ctx3mnuElement"
        Me.ctx2mnu_Element.Size = New System.Drawing.Size(305, 54)
        '
        'ctx2mnu_TeilvorgangHinzufügen
        '
        Me.ctx2mnu_TeilvorgangHinzufügen.Name = "ctx2mnu_TeilvorgangHinzufügen"
        Me.ctx2mnu_TeilvorgangHinzufügen.Size = New System.Drawing.Size(304, 22)
        Me.ctx2mnu_TeilvorgangHinzufügen.Text = "Teilvorgang zu Sammelvorgang hinzufügen"
        '
        'ToolStripSeparator7
        '
        Me.ToolStripSeparator7.Name = "ToolStripSeparator7"
        Me.ToolStripSeparator7.Size = New System.Drawing.Size(301, 6)
        '
        'ctx2mnu_ImKalenderAnzeigen
        '
        Me.ctx2mnu_ImKalenderAnzeigen.Name = "ctx2mnu_ImKalenderAnzeigen"
        Me.ctx2mnu_ImKalenderAnzeigen.Size = New System.Drawing.Size(304, 22)
        Me.ctx2mnu_ImKalenderAnzeigen.Text = "Im Kalender anzeigen"
        '
        'ctx3mnu_Element
        '
        Me.ctx3mnu_Element.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ctx3mnu_AbhängigkeitEntfernen})
        Me.ctx3mnu_Element.Name = "ctx3mnu_Element"
        Me.ctx3mnu_Element.Size = New System.Drawing.Size(200, 26)
        '
        'ctx3mnu_AbhängigkeitEntfernen
        '
        Me.ctx3mnu_AbhängigkeitEntfernen.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ctx3mnu_V})
        Me.ctx3mnu_AbhängigkeitEntfernen.Name = "ctx3mnu_AbhängigkeitEntfernen"
        Me.ctx3mnu_AbhängigkeitEntfernen.Size = New System.Drawing.Size(199, 22)
        Me.ctx3mnu_AbhängigkeitEntfernen.Text = "Abhängigkeit entfernen"
        '
        'ctx3mnu_V
        '
        Me.ctx3mnu_V.Name = "ctx3mnu_V"
        Me.ctx3mnu_V.Size = New System.Drawing.Size(118, 22)
        Me.ctx3mnu_V.Text = "V1 zu V2"
        '
        'lblWindows7
        '
        Me.lblWindows7.BackColor = System.Drawing.Color.White
        Me.lblWindows7.Location = New System.Drawing.Point(809, 4)
        Me.lblWindows7.Name = "lblWindows7"
        Me.lblWindows7.Size = New System.Drawing.Size(65, 15)
        Me.lblWindows7.TabIndex = 8
        Me.lblWindows7.Text = "Windows 7"
        '
        'frmMain
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 15.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.White
        Me.ClientSize = New System.Drawing.Size(886, 522)
        Me.Controls.Add(Me.lblWindows7)
        Me.Controls.Add(Me.panTools)
        Me.Controls.Add(Me.panInfo)
        Me.Controls.Add(Me.panKalender)
        Me.Controls.Add(Me.StatusStrip1)
        Me.Controls.Add(Me.mnuMainMenu)
        Me.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.KeyPreview = True
        Me.MainMenuStrip = Me.mnuMainMenu
        Me.Name = "frmMain"
        Me.Text = "Valdalor Terminplan"
        Me.mnuMainMenu.ResumeLayout(False)
        Me.mnuMainMenu.PerformLayout()
        Me.panKalender.ResumeLayout(False)
        CType(Me.picTabKopf, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.NumericUpDown1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.picKalKopf, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.picTab, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.picKal, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ctx1mnu_Element.ResumeLayout(False)
        Me.ctx2mnu_Element.ResumeLayout(False)
        Me.ctx3mnu_Element.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents mnuMainMenu As System.Windows.Forms.MenuStrip
    Friend WithEvents mnuDatei As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuBeenden As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents StatusStrip1 As System.Windows.Forms.StatusStrip
    Friend WithEvents panKalender As System.Windows.Forms.Panel
    Friend WithEvents vsbKal As System.Windows.Forms.VScrollBar
    Friend WithEvents hsbKal As System.Windows.Forms.HScrollBar
    Friend WithEvents picKal As System.Windows.Forms.PictureBox
    Friend WithEvents panInfo As System.Windows.Forms.Panel
    Friend WithEvents mnuNeu As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuÖffnen As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents mnuSpeichern As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuSpeichernUnter As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents StatusStrip2 As System.Windows.Forms.StatusStrip
    Friend WithEvents dtpKalenderStart As System.Windows.Forms.DateTimePicker
    Friend WithEvents NumericUpDown1 As System.Windows.Forms.NumericUpDown
    Friend WithEvents picTab As System.Windows.Forms.PictureBox
    Friend WithEvents panTools As System.Windows.Forms.Panel
    Friend WithEvents mnuElement As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuE_Sep2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents mnuE_Löschen As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents picKalKopf As System.Windows.Forms.PictureBox
    Friend WithEvents picTabKopf As System.Windows.Forms.PictureBox
    Friend WithEvents mnuDokument As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuEigenschaften As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuOptionen As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuOption_Trennlinie5 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuOption_DauerImKalenderAnzeigen As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents HilfeToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuHilfeHilfe As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuHilfeProgrammierung As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator5 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents mnuSchliessen As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuAppInfo As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuExtras As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuExtrasVorgängeAlsTextlisteAnzeigen As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator6 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents mnuDrucken As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuHilfeTipps As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuE_Eigenschaften As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuE_Sep1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents mnuE_VorgangEinfügen As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuE_VorgangEinfügenOberhalb As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuE_VorgangEinfügenUnterhalb As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuE_TeilvorgangHinzufügen As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuE_Sep12 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents mnuE_MehrereVorgängeEinfügen As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuE_MV_EinfügenOberhalb As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuE_MV_EinfügenUnterhalb As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuE_Verschieben As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuE_Sep3 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents mnuE_VerschiebenNachOben As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuVerschiebenNachUnten As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuE_VorgangEinfügenErster As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuE_MV_EinfügenErste As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ctx1mnu_Element As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents ctx1mnu_VorgangEinfügenOberhalb As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ctx1mnu_VorgangEinfügenUnterhalb As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuE_Sep11 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents mnuE_SammelvorgangEinfügen As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuE_SammelvorgangEinfügenErster As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuE_SammelvorgangEinfügenOberhalb As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuE_SammelvorgangEinfügenUnterhalb As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ctx2mnu_Element As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents ctx2mnu_TeilvorgangHinzufügen As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuE_MV_TeilvorgängeHinzufügen As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ctx3mnu_Element As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents ctx3mnu_AbhängigkeitEntfernen As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ctx3mnu_V As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuHilfeTutorial As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents lblWindows7 As System.Windows.Forms.Label
    Friend WithEvents mnuRückgängig As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator3 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents mnuRückgängigAktion As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator4 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ctx1mnu_ImKalenderAnzeigen As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator7 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ctx2mnu_ImKalenderAnzeigen As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator8 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripSeparator9 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    Friend WithEvents mnuHilfeNachUpdatesSuchen As System.Windows.Forms.ToolStripMenuItem
End Class
