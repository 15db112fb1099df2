' Lays out and draws a schedule printout: a data table of elements on the left and a day-by-day
' calendar of their bars, milestones and reference arrows on the right, spread over a grid of
' printer pages. A caller fills Par and calls BerechneAnzahlDruckseiten, which measures fonts,
' picks the visible elements from gDok, sets IstOK and fills in the page counts and calendar
' sizes. Initialisieren then builds fonts and pens and resets the page counter. DruckeSeite is
' called once per page until it returns False. Pages run down each column first, and shared fields
' hold each page's rectangles and scroll offsets.
Option Explicit On
Imports System.Drawing.Printing

Public Class clsTP_Print
#Region "CLASS: Standard Elemente"
    ''' <summary>
    ''' Arrow helper for element references; it is set up once per page in
    ''' p_Drucke_Kal_Daten_Elemente and then given each element's bar rectangle.
    ''' </summary>
    Private mVerweisPfeile As New clsTP_ReferTo
#End Region


    ''' <summary>
    ''' Print options in, computed sizes out; BerechneAnzahlDruckseiten writes its results back into
    ''' this field, so the caller reads them from here.
    ''' </summary>
    Public Par As Parameter

#Region "Druckfont und Druckstift vorbereiten"
    ''' <summary>
    ''' Text brush for every string drawn on the page.
    ''' </summary>
    Private mBrushFontN = Brushes.Black
    ''' <summary>
    ''' Thin dark-gray pen for grid lines: row separators, column separators and calendar day and
    ''' week lines.
    ''' </summary>
    Private mPenN As Pen
    ''' <summary>
    ''' Thin black pen for the upper edges of table and calendar and the left edges of the calendar
    ''' header and body.
    ''' </summary>
    Private mPenNb As Pen
    ''' <summary>
    ''' Wide black pen for the page frame and the two title separator lines.
    ''' </summary>
    Private mPenB As Pen
    Private mBrushN = Brushes.DarkGray
    ''' <summary>
    ''' Fill for weekend day columns in the calendar body, used only when ftSO is set.
    ''' </summary>
    Private mBrushWeekend As New SolidBrush(gDefault_Farbe_Wochenende)
    ''' <summary>
    ''' Fill for holiday day columns; a holiday takes this colour even when it is also a weekend.
    ''' </summary>
    Private mBrushHoliday As New SolidBrush(gDefault_Farbe_Ferien)

    ''' <summary>
    ''' Default bar fill for a normal task; an element colour that myColorARGB can read replaces it
    ''' for that bar only.
    ''' </summary>
    Private mBrushVorgang As New SolidBrush(gDefault_Farbe_Vorgang)
    Private mBrushVerweis As New SolidBrush(gDefault_Farbe_Verweis)
    ''' <summary>
    ''' Default diamond fill for milestones.
    ''' </summary>
    Private mBrushMeilenstein As New SolidBrush(gDefault_Farbe_Meilenstein)
    ''' <summary>
    ''' Fill for summary bars and their end posts; element colours are not applied to summaries.
    ''' </summary>
    Private mBrushSammelvorgang As New SolidBrush(gDefault_Farbe_Sammelvorgang)

    ''' <summary>
    ''' Regular and bold text fonts at Par.Schriftgrösse; the G pair is 1.2 times larger and is used
    ''' for the title line.
    ''' </summary>
    Private mFontN As Font
    Private mFontNb As Font
    Private mFontG As Font
    Private mFontGb As Font

#End Region

#Region "Parameter und Variablen"
#Region "Struktur Parameter"
    ' Values as frmDrucken fills Par.KalKopf_Zeile1, KalKopf_Zeile2 (KALENDERKOPF_1_*, KALENDERKOPF_2_*)
    ' and KalKopf_Zeile2_TE (1 erzwingen, 2 unterdrücken).
    Public Enum enumTerminKopfZeile1 As Integer
        ''' <summary>
        ''' YearMonth labels the first header row at each first of the month, Year only at each
        ''' January first.
        ''' </summary>
        YearMonth = 0
        Year = 1
    End Enum
    Public Enum enumTerminKopfZeile2_UT As Integer
        Tag = 0
        KW = 1
        Monat = 2
    End Enum
    Public Enum enumTerminKopfZeile2_TE As Integer
        AllesAnzeigen = 1
        OhneWESA = 2
    End Enum
    ''' <summary>
    ''' Value type, so a copy handed in or read out is independent of this instance's Par.
    ''' </summary>
    Public Structure Parameter
        '   damit bei der Übergabe der Strutur Parameter an die Klasse clsTP_Print
        '   für den Drucker die gewünschten Optionen gesetzt werden können.
        Public IstOK As Boolean
        ''' <summary>
        ''' Set when BerechneAnzahlDruckseiten stops early or fails; otherwise left Nothing.
        ''' </summary>
        Public Fehlermeldung As String

        Public Druckername As String
        Public Papierformat As String
        Public Querformat As Boolean
        ''' <summary>
        ''' Overwritten by BerechneAnzahlDruckseiten with the page size actually chosen on the
        ''' printer.
        ''' </summary>
        Public Papiergrösse As PaperSize        'Spezielles Papierformat (z.B. vom User eingegebener Wert)
        ''' <summary>
        ''' Printable area is the rotated paper size minus these margins; nothing in this class
        ''' assigns them, so the caller must.
        ''' </summary>
        Public Ränder As Printing.Margins
        Public Schriftart As String
        Public Schriftgrösse As Single
        ''' <summary>
        ''' Both line factors multiply the global default widths; p_Ini_Pen then also scales each
        ''' pen with the font size.
        ''' </summary>
        Public LinieFormularFaktor As Single        'Standard 1.0: Multiplikator für Linien im Formulardruck
        Public LinieVerweisFaktor As Single         'Standad 1.0: Multiplikator für Verweispfeile
        ''' <summary>
        ''' When set, each element's TextInGrafik is drawn right of its bar, and its width is
        ''' counted into the calendar width.
        ''' </summary>
        Public DarstellungTextInGrafik As Boolean

        'aus Prozedur:
        'BerechneAnzahlDruckseiten
        Public KalZeilenhöhe As Single
        Public KalZeichenbreite As Single
        ''' <summary>
        ''' Day width expressed in character widths; p_DruckeSeite_SeitenbreiteAusdehnung rewrites
        ''' it on every page so the days fill the paper.
        ''' </summary>
        Public KalBreiteTagFaktor As Single
        ''' <summary>
        ''' First calendar day; either a whole number of days before today or KalVonBis_Von.
        ''' </summary>
        Public KalDatumStart As Date
        Public KalAnzahlTage As Integer
        Public KalGrösseVertikal As Single
        Public KalGrösseHorizontal As Single
        ''' <summary>
        ''' Half of the extra line spacing, added to text Y so the text sits in the middle of a
        ''' taller row.
        ''' </summary>
        Public KalZeilenY0zus As Single             'zusätzliches Y bei Zeilenabstand

        Public AnzahlDruckseitenVertikal As Integer
        Public AnzahlDruckseitenHorizontal As Integer
        Public KalKopf_Zeile1 As Integer        'enumTerminkopfzeile_Kl_oben  (Monat/Jahr)
        Public KalKopf_Zeile2 As Integer        'enumTerminkopfzeile_Gr_unten (Woche,Monat)
        Public KalKopf_Zeile2_TE As Integer     'enumTerminkopfzeile_Gr_unten (Tageseinteilung je nach Option)

        ''' <summary>
        ''' Thresholds compared with KalBreiteTagFaktor: from 2.0 every day gets a number in the
        ''' header, from 1.0 every day gets a separator line.
        ''' </summary>
        Private Const TAGESEINTEILUNG_ALLE_ As Single = 2.0#
        Private Const TAGESEINTEILUNG_JA_ As Single = 1.0#
        Private Const TAGESEINTEILUNG_NEIN_ As Single = 0.3 '       oder 0: keine
        'berechnete Werte:
        '-----------------------------------------------------------------------
        Public ReadOnly Property Tageseinteilung_Alle As Single
            Get
                Return TAGESEINTEILUNG_ALLE_
            End Get
        End Property
        Public ReadOnly Property Tageseinteilung_Ja As Single
            Get
                Return TAGESEINTEILUNG_JA_
            End Get
        End Property
        Public ReadOnly Property Tageseinteilung_Nein As Single
            Get
                Return TAGESEINTEILUNG_NEIN_
            End Get
        End Property
        ''' <summary>
        ''' Day width in the same units as the rows, e.g. factor 2.5 times char width 8 gives 20.
        ''' </summary>
        Public ReadOnly Property KalBreiteTag As Single
            Get
                Return KalBreiteTagFaktor * KalZeichenbreite
            End Get
        End Property
        ''' <summary>
        ''' In landscape the paper's Height becomes the usable width; e.g. a 850 by 1100 sheet in
        ''' landscape with 50 on each side gives 1100 - 100 = 1000.
        ''' </summary>
        Public ReadOnly Property DruckbereichBreite() As Integer
            Get
                Dim lngValue As Integer
                If Querformat Then
                    lngValue = Papiergrösse.Height
                Else
                    lngValue = Papiergrösse.Width
                End If
                Return lngValue - Ränder.Left - Ränder.Right
            End Get
        End Property
        ''' <summary>
        ''' Mirror of DruckbereichBreite: landscape uses the paper Width as the height, then the top
        ''' and bottom margins are taken off.
        ''' </summary>
        Public ReadOnly Property DruckbereichHöhe() As Integer
            Get
                Dim lngValue As Integer
                If Querformat Then
                    lngValue = Papiergrösse.Width
                Else
                    lngValue = Papiergrösse.Height
                End If
                Return lngValue - Ränder.Top - Ränder.Bottom
            End Get
        End Property
        'intern-privat, aber via ini-Param gefüllt
        '--------------------------------------------------------------------------------
        Public NichtAufSeitenbreiteVerbreitern As Boolean

        'Umgebung für Datendruck:
        '-----------------------------
        Public KalVonBis As Boolean
        ''' <summary>
        ''' Bounds of the calendar range; when KalVonBis is set they replace the range computed from
        ''' the elements, and with NurInnerhalb they also filter the rows.
        ''' </summary>
        Public KalVonBis_Von As Date
        Public KalVonBis_Bis As Date
        Public KalVonBis_NurInnerhalb As Boolean

        'Umgebung für Datentabelle
        '-----------------------------
        Public TabVonBis As Boolean
        ''' <summary>
        ''' Range of element numbers passed to gDok.ListeElementeSichtbarBereiche when TabVonBis is
        ''' set.
        ''' </summary>
        Public TabVonBis_NrVon As Integer
        Public TabVonBis_NrBis As Integer

        'optionale Einstellungen
        '-----------------------------
        Public Zeilenabstand_Zusätzlich As Single '0 bis 200  (%)
        ''' <summary>
        ''' When set, title and footer parts that would repeat on pages placed side by side are left
        ''' out, so sheets can be joined.
        ''' </summary>
        Public Zusammenkleben As Boolean

        ''' <summary>
        ''' Skips the mVerweisPfeile.Show call for every element.
        ''' </summary>
        Public Verweispfeile_nicht_drucken As Boolean

    End Structure
#End Region

#Region "Page Parameter"
    ''' <summary>
    ''' Whole printable area in page coordinates; its origin is (0, 0) and it is the clip for the
    ''' frame.
    ''' </summary>
    Private mPage_Location As PointF
    Private mPage_Size As SizeF
    ''' <summary>
    ''' Heights of the title band on top and the footer band below, in row heights times
    ''' TITLE_TOP_HEIGHT or TITLE_BOTTOM_HEIGHT.
    ''' </summary>
    Private mPage_TitleTop As Single
    Private mPage_TitleBottom As Single

#End Region

#Region "Kalender GESAMT"

    ''' <summary>
    ''' Area between title and footer that holds the table and calendar, including the header rows.
    ''' </summary>
    Private mTabKal_Location As PointF
    Private mTabKal_Size As SizeF
    ''' <summary>
    ''' Whole data rows that fit on one page; p_DruckSeite_Versatz uses it to step the vertical
    ''' offset.
    ''' </summary>
    Private mTabKal_Rows As Integer         'Anzahl Datenzeilen im Kalender
    ''' <summary>
    ''' Whole days that fit across the calendar part of this page; limits the clip width and the
    ''' horizontal step.
    ''' </summary>
    Private mTabKal_Days As Integer


#End Region

#Region "Tabelle KOPF"
    ''' <summary>
    ''' Column titles above the data table; two rows high and zero wide on pages other than the
    ''' first column.
    ''' </summary>
    Private mTabKopf_Location As PointF
    Private mTabKopf_Size As SizeF

#End Region

#Region "Datentabelle (linker Teil)"
    ''' <summary>
    ''' Data table body below its header; same zero width rule as the header.
    ''' </summary>
    Private mTab_Location As PointF
    Private mTab_Size As SizeF
#End Region

#Region "Kalender KOPF (rechter Teil)"
    ''' <summary>
    ''' Two-row calendar header, starting right of the data table.
    ''' </summary>
    Private mKalKopf_Location As PointF
    Private mKalKopf_Size As SizeF

#End Region

#Region "Kalender (rechter Teil)"
    ''' <summary>
    ''' Calendar body below its header; its height decides mTabKal_Rows.
    ''' </summary>
    Private mKal_Location As PointF
    Private mKal_Size As SizeF

#End Region


    ''' <summary>
    ''' Together with TITLE_BOTTOM_HEIGHT and TITLE_HEAD_HEIGHT these give the 5.75 rows reserved
    ''' per page in BerechneAnzahlDruckseiten.
    ''' </summary>
    Private Const TITLE_TOP_HEIGHT As Single = 2.0 '   Absolute Höhe Titel (Zeilen)
    Private Const TITLE_BOTTOM_HEIGHT As Single = 1.75
    Private Const TITLE_HEAD_HEIGHT As Single = 2.0
#End Region


#Region "Datentabelle - Spalten - Struktur"
    ''' <summary>
    ''' One table column: left X relative to the table, width, title and the code letter used to
    ''' find it again.
    ''' </summary>
    Private Structure strucSpalten
        Public X0 As Single
        Public Breite As Single
        Public Titel As String
        Public WertCode_ As String
        Public WertTyp_ As Integer
    End Structure
    ''' <summary>
    ''' Filled by p_DatentabelleSetzen in the order of the column code string; an empty WertCode_
    ''' matches no column lookup.
    ''' </summary>
    Private mSpalten() As strucSpalten
#End Region

    ''' <summary>
    ''' Indexes into gDok of the elements to print, in row order; row i of every page grid shows
    ''' element mEE_Index(i).
    ''' </summary>
    Private mEE_Index() As Integer
    Private mEE_Anzahl As Integer

    ''' <summary>
    ''' Pages already started in this run; reset by Initialisieren and increased once at the start
    ''' of DruckeSeite.
    ''' </summary>
    Private mPage_Nr As Integer

    ''' <summary>
    ''' Grid position of the current page, both counted from 1: VNr is the row of pages, HNr the
    ''' column.
    ''' </summary>
    Private mPage_VNr As Integer
    Private mPage_HNr As Integer

    Private mKal_DeltaX As Single           'So viele Point muss der Kalender (oben) nach links geschoben werden
    Private mKal_DeltaY As Single           'So viele Point muss der Kalender (oben) nach oben geschoben werden

    Sub New()

    End Sub


#Region "1. Berechnung Anzahl Druckseiten"
    ''' <summary>
    ''' Chooses the elements to print: the range variant of the gDok list when a table range or an
    ''' inside-only calendar range is set, the plain visible list otherwise; a Nothing result counts
    ''' as zero elements.
    ''' </summary>
    Private Sub p_ListeElemente()

        'Allfällige Bereichseinschränkung in - TP.ini  behandeln:
        Dim bolTabBereich As Boolean = Par.TabVonBis
        Dim bolKalBereich As Boolean = Par.KalVonBis And Par.KalVonBis_NurInnerhalb

        If bolTabBereich Or bolKalBereich Then
            ' The calendar filter applies only when KalVonBis_NurInnerhalb is set too; KalVonBis
            ' alone only narrows the drawn date range later.
            mEE_Index = gDok.ListeElementeSichtbarBereiche(BereichTabelle:=bolTabBereich,
                                                           TabelleNrVon:=Par.TabVonBis_NrVon, TabelleNrBis:=Par.TabVonBis_NrBis,
                                                           BereichKalender:=bolKalBereich, KalenderVon:=Par.KalVonBis_Von, KalenderBis:=Par.KalVonBis_Bis)
        Else
            mEE_Index = gDok.ListeElementeSichtbar
        End If
        ' Every loop over rows uses mEE_Anzahl, so a Nothing index array is never read.
        If Not mEE_Index Is Nothing Then
            mEE_Anzahl = mEE_Index.Length
        Else
            mEE_Anzahl = 0
        End If
    End Sub

    ''' <summary>
    ''' Must run before Initialisieren and DruckeSeite: it sets IstOK, the page counts, the row
    ''' height, the day width and the calendar start that all page drawing reads from Par.
    ''' </summary>
    Public Sub BerechneAnzahlDruckseiten()
        ' Berechnet die Anzahl der Druckseiten für den Terminplan.
        ' Berechnet gleichzeitig die Parameter, welche zum Druck benötigt werden...
        '   In:   gDok, Par (als Übergabeparameter),
        '   Out:  Par (wird zurückgegeben, da ja nicht als ref übergeben!)
        'Das gewünschte Ausgabemedium definieren...
        p_ListeElemente()           'Muss natürlich als Vorbereitung bereits ausgeführt sein!
        ' Any early exit below leaves IstOK False with a message, and DruckeSeite then prints
        ' nothing.
        Par.IstOK = False
        Par.Fehlermeldung = Nothing

        ' An exception anywhere, including from font, printer or gDok calls, ends in the generic
        ' message below.
        Try
            ' This PrintDocument is used only to look up the printer's paper sizes and is disposed
            ' afterwards.
            Using prtdoc As New Printing.PrintDocument

                'Druckerinstellungen
                prtdoc.PrinterSettings.PrinterName = Par.Druckername
                ' Only sets the orientation on the throwaway document; the printable area is
                ' computed from Par.Querformat itself.
                prtdoc.DefaultPageSettings.Landscape = Par.Querformat

                'Papiergrösse bestimmen (nur wenn explizit angegeben):
                If Not Par.Papierformat Is Nothing Then
                    ' The first paper size whose name equals Par.Papierformat is taken; when none
                    ' matches, the printer's default size stays.
                    Dim pSettings As PrinterSettings = prtdoc.PrinterSettings
                    For i As Integer = 0 To pSettings.PaperSizes.Count - 1
                        If pSettings.PaperSizes.Item(i).PaperName = Par.Papierformat Then
                            prtdoc.DefaultPageSettings.PaperSize = pSettings.PaperSizes.Item(i)
                            Exit For
                        End If
                    Next
                    pSettings = Nothing
                End If
                ' Stored in portrait terms; DruckbereichBreite and DruckbereichHöhe swap the sides
                ' for landscape.
                Par.Papiergrösse = prtdoc.DefaultPageSettings.PaperSize

                ' A zero size would make the font and the line widths unusable, and a zero day
                ' factor would make the day width zero and divide by zero later.
                If Par.Schriftgrösse = 0 Then
                    Par.Fehlermeldung = "Keine Schriftgrösse"
                    Exit Sub
                End If
                If Par.KalBreiteTagFaktor = 0 Then
                    Par.Fehlermeldung = "Keine Berechnung Tagesbreite möglich"
                    Exit Sub
                End If

                'Kalendergrössen berechnen
                '-------------------------------------------------------
                ' Mono has no CreateMeasurementGraphics: measured in hundredths of an inch, the unit of
                ' the printer's page graphics.
                Using bmp As New Bitmap(1, 1), g1 As Graphics = Graphics.FromImage(bmp)
                    ' Inch units scaled by 0.01 make every measured value a hundredth of an inch,
                    ' the same unit as the paper size and margins.
                    g1.PageUnit = GraphicsUnit.Inch
                    g1.PageScale = 0.01F
                    Using font As New Font(familyName:=Par.Schriftart, emSize:=Par.Schriftgrösse)
                        ' Order matters: the row height and the char width are read from Par by
                        ' the vertical and horizontal size steps that follow.
                        Par.KalZeilenhöhe = p_Kalendergrösse_Zeilenhöhe(g1, font)
                        Par.KalZeichenbreite = p_Kalendergrösse_Zeichenbreite(g1, font)
                        Par.KalGrösseVertikal = p_Kalendergrösse_Vertikal(g1, font)
                        Par.KalGrösseHorizontal = p_Kalendergrösse_Horizontal(g1, font)
                    End Using
                End Using

                'Anzahl vertikale Druckseiten berechnen
                '--------------------------------------
                Dim hMax As Single = 5.75 * Par.KalZeilenhöhe
                ' Each page loses 5.75 rows to title, footer and table header; e.g. row height 20
                ' on height 1000 leaves 885, so floor(885 / 20) = 44 rows per page.
                Dim verfuegbareHoehe As Single = Par.DruckbereichHöhe - hMax
                If Par.KalZeilenhöhe > verfuegbareHoehe Then
                    Par.Fehlermeldung = "Schriftgrösse für Papierhöhe zu gross"
                    Exit Sub
                End If
                Dim zeilenProSeite As Integer = Math.Floor(verfuegbareHoehe / Par.KalZeilenhöhe)
                ' Without a row there is no page, and DruckeSeite would divide by a page count of 0.
                If mEE_Anzahl = 0 Then
                    ' Checked after the size calls, which have already run with an empty list.
                    Par.Fehlermeldung = "Keine auszudruckenden Elemente"
                    Exit Sub
                End If
                ' Rounds up so a partial last page is kept, e.g. 100 rows at 44 per page gives 3
                ' pages down.
                Par.AnzahlDruckseitenVertikal = Math.Ceiling(mEE_Anzahl / zeilenProSeite)

                'Anzahl horizontale Druckseiten berechnen:
                '   verfügbare Breite etc...
                '----------------------------------------------------------
                Dim dbrb As Single = Par.DruckbereichBreite
                ' Measures the table as it will appear on the first page column, so the calendar
                ' there only gets the width that is left.
                Dim spCode As String = gDok.TP.Doc.SpaltenCode
                Dim tabellenBreite As Single = p_DatentabelleSetzen(spCode, Par.KalZeichenbreite)
                Dim verfügbareBreite As Single = dbrb - tabellenBreite
                If verfügbareBreite < 0 Then
                    Par.Fehlermeldung = "Die Texttabelle passt nicht auf die erste Seite"
                    Exit Sub
                ElseIf verfügbareBreite >= Par.KalGrösseHorizontal Then
                    '   Kalenderbreite passt komplett neben die Texttabelle:
                    '   Alles auf eine Seite drucken!
                    Par.AnzahlDruckseitenHorizontal = 1
                Else
                    '   Kalender passt nur teilweise neben die Texttabelle: Es braucht weitere Druckseiten...
                    Dim restbreite = (Par.KalGrösseHorizontal - verfügbareBreite)
                    ' The first page column holds the calendar part beside the table and each
                    ' later column a full page width; e.g. width 1000, table 400, calendar 1500
                    ' gives 600 on page one and 900 left, so 1 + ceil(0.9) = 2 columns.
                    Par.AnzahlDruckseitenHorizontal = 1 + Math.Ceiling(restbreite / dbrb)
                End If

            End Using
            Par.IstOK = True
        Catch ex As Exception
            Par.IstOK = False
            Par.Fehlermeldung = "Fehler beim Berechnen der Druckseiten"
        End Try
    End Sub
    Private Function p_Kalendergrösse_Zeilenhöhe(g As Graphics, f As Font) As Single
        'Die Zeichenhöhe für eine Textzeile:
        '   ----------------------------
        Dim sf As SizeF = g.MeasureString("0", f)
        ' Row height is the height of one measured digit; extra spacing scales it, e.g. 20 with 50
        ' % gives 30, and half the extra, 5, becomes the text offset.
        Dim h As Single = sf.Height
        If Par.Zeilenabstand_Zusätzlich > 0 Then
            Dim prz As Single = Par.Zeilenabstand_Zusätzlich / 100.0
            Par.KalZeilenY0zus = h * prz / 2.0
            h = h + h * prz
        Else
            Par.KalZeilenY0zus = 0
        End If
        Return h
    End Function
    Private Function p_Kalendergrösse_Zeichenbreite(g As Graphics, f As Font) As Single
        'Mittlere Zeichenbreite in Pixel:
        '   -----------------------------
        Dim sf As SizeF = g.MeasureString("0", f)
        ' Width of one digit, the unit that table columns and day widths are given in.
        Dim w As Single = sf.Width
        Return w
    End Function
    ''' <summary>
    ''' Plain product of rows and row height; header, title and footer are not included.
    ''' </summary>
    Private Function p_Kalendergrösse_Vertikal(g As Graphics, f As Font) As Single
        'Vertikale Ausdehnung des Kalenders (ohne Kopf):
        '   --------------------------------------------------------
        Dim h As Single = Par.KalZeilenhöhe * mEE_Anzahl
        Return h
    End Function
    ''' <summary>
    ''' Finds the calendar range from the elements' dates, measured in day widths from today, then
    ''' turns it into a whole-day start date and a day count.
    ''' </summary>
    Private Function p_Kalendergrösse_Horizontal(g As Graphics, f As Font) As Single
        'Horizontale Ausdehnung des Kalenders (ohne Kopf):
        '   ----------------------------------------------------------
        Dim today As Date = Date.Today
        ' Only the day factor set by the caller is used here; the page steps stretch it later.
        Dim bTag As Single = Par.KalBreiteTag
        Dim x1min As Single
        Dim x2max As Single
        Dim date0 As Date
        For i As Integer = 0 To mEE_Anzahl - 1
            Dim elementNr = mEE_Index(i)
            Dim d1 = gDok.DatumVon(elementNr)
            Dim d2 = gDok.DatumBis(elementNr)
            ' Positions are offsets from today; the end offset adds one day so a bar covers its
            ' last day, e.g. a task from today to tomorrow spans 0 to 2 day widths.
            Dim x1 = (d1 - today).Days * bTag
            Dim x2 = ((d2 - today).Days + 1) * bTag
            If Par.DarstellungTextInGrafik Then
                Dim txg = gDok(elementNr).TextInGrafik
                If Not String.IsNullOrEmpty(txg) Then
                    ' With text shown in the graphic, a gap of one row height plus the text's
                    ' width is added past the bar, matching where p_Drucke_Kal_Daten_Elemente
                    ' draws it.
                    x2 = x2 + Par.KalZeilenhöhe + g.MeasureString(txg, f).Width
                End If
            End If
            ' The first element seeds the minimum and maximum; later ones only widen them.
            If i = 0 Then
                date0 = d1
                x1min = x1
                x2max = x2
            Else
                If d1 < date0 Then date0 = d1
                If x1 < x1min Then x1min = x1
                If x2 > x2max Then x2max = x2
            End If
        Next
        '   links / rechts der Balken etwas Luft
        x1min = x1min - Par.KalZeilenhöhe
        ' One row height of space is added on both sides of the outermost bars.
        x2max = x2max + Par.KalZeilenhöhe

        '   Anzahl abzuziehende Tage
        Dim xxT As Single = x1min / bTag
        ' Rounding down gives the first whole day, and p0 is the part of that day left of the
        ' padded edge; e.g. day width 10 and x1min -55 give T0 = -6 and p0 = 5.
        Dim T0 As Integer = Math.Floor(xxT)
        Dim p0 As Single = (xxT - T0) * bTag             'Rest

        '   Neuer Startpunkt Datum
        Par.KalDatumStart = today.AddDays(T0)

        '   Horizontale Länge, die gedruckt werden muss
        '   -------------------------------------------
        Dim xb As Single = x2max - x1min + p0
        ' Total width, including the part p0 before the start, in days and rounded up; e.g. x1min
        ' -50, x2max 90, p0 0 and day width 10 give 14 days.
        Dim vtage As Single = xb / bTag
        Par.KalAnzahlTage = Math.Ceiling(vtage)

        '   optionaler Bereich einschränken:
        If Par.KalVonBis Then
            ' A set date range replaces the computed one; the day count includes both ends, e.g.
            ' from the 1st to the 10th gives 10 days.
            Par.KalDatumStart = Par.KalVonBis_Von
            Par.KalAnzahlTage = DateDiff(DateInterval.Day, Par.KalVonBis_Von, Par.KalVonBis_Bis, FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1) + 1
        End If

        ' Returned width follows from the final day count, so a date range also decides the number
        ' of page columns.
        Return Par.KalAnzahlTage * bTag

    End Function

#End Region


#Region "SEITENDRUCK vorbereiten und Kalendergrösse berechnen"
    ''' <summary>
    ''' Call after BerechneAnzahlDruckseiten and before the first DruckeSeite; it rebuilds the
    ''' drawing tools and the element list, and resets the page counter so page numbering and the
    ''' offset tables start again.
    ''' </summary>
    Public Sub Initialisieren()
        'Druck vorbereiten
        p_Ini()

        'Liste der Elemente bestimmen
        p_ListeElemente()

        'Allg. Variablen, die pro Seite geändert werden:
        '-----------------------------------------------
        mPage_Nr = 0
    End Sub

    ''' <summary>
    ''' Builds the four text fonts and three line pens from Par; each helper disposes the object it
    ''' replaces.
    ''' </summary>
    Private Sub p_Ini()
        p_Ini_Font(mFontN, Par.Schriftart, Par.Schriftgrösse, FontStyle.Regular)
        p_Ini_Font(mFontNb, Par.Schriftart, Par.Schriftgrösse, FontStyle.Bold)
        ' Title fonts are 20 % larger than the body font, e.g. 10 points becomes 12.
        Dim gr1 As Single = Par.Schriftgrösse * 1.2
        p_Ini_Font(mFontG, Par.Schriftart, gr1, FontStyle.Regular)
        p_Ini_Font(mFontGb, Par.Schriftart, gr1, FontStyle.Bold)

        ' Line widths grow with the font size, so the grid stays in proportion when the text is
        ' scaled.
        p_Ini_Pen(mPenN, Color.DarkGray, gDefault_Linienbreite_Normal * Par.LinieFormularFaktor, Par.Schriftgrösse)
        p_Ini_Pen(mPenNb, Color.Black, gDefault_Linienbreite_Normal * Par.LinieFormularFaktor, Par.Schriftgrösse)
        p_Ini_Pen(mPenB, Color.Black, gDefault_Linienbreite_Breit * Par.LinieFormularFaktor, Par.Schriftgrösse)
    End Sub

    ''' <summary>
    ''' ByRef so the field itself receives the new font after the old one is disposed.
    ''' </summary>
    Private Sub p_Ini_Font(ByRef f As Font, FontFamily As String, FontSize As Single, Optional FontStyle As FontStyle = FontStyle.Regular)
        If Not f Is Nothing Then
            f.Dispose()
            f = Nothing
        End If

        f = New Font(FontFamily, FontSize, FontStyle)
    End Sub
    Private Sub p_Ini_Pen(ByRef p As Pen, color As Color, width As Single, FontSize As Single)
        If Not p Is Nothing Then
            p.Dispose()
            p = Nothing
        End If
        Dim fakt2 = FontSize / 10
        p = New Pen(color, width * fakt2)
    End Sub
    ''' <summary>
    ''' Converts centimetres to hundredths of an inch, e.g. 0.2 cm gives about 7.87.
    ''' </summary>
    Private Function fCM(Centimeter As Single) As Single
        Return Centimeter * (100.0F / 2.54F)
    End Function


#End Region

#Region "Einzelne Seite drucken: Koordinaten und Grössen festlegen"
    ''' <summary>
    ''' One call draws one page in the order header table, data rows, calendar header, calendar
    ''' body, frame; the return value tells the print loop whether another page follows.
    ''' </summary>
    Public Function DruckeSeite(g As Graphics) As Boolean
        'Liefert die Info zurück, ob weitergedruckt werden muss (= True) oder ob die nächste
        'Seite leer ist und somit nicht nochmals aufgerufen werden muss!
        '-----------------------------------------------------------------------------------
        If Not Par.IstOK Then Return False

        ' Counts from 1 because Initialisieren leaves it at 0.
        mPage_Nr += 1       'Zähler weiterschieben

        'Seiten-Positionierung: vertikal/horizontal
        mPage_VNr = 1 + (mPage_Nr - 1) Mod Par.AnzahlDruckseitenVertikal                '1..n
        mPage_HNr = 1 + (mPage_Nr - 1) \ Par.AnzahlDruckseitenVertikal                  '1..n

        'Seiten-Grössen
        p_DruckeSeite_Tabellengrössen()
        ' Must follow the size step, which computes the day count this step divides by, and
        ' precede the offset step, which multiplies by the stretched day width.
        p_DruckeSeite_SeitenbreiteAusdehnung()

        'Seiten-Delta: horizontal/vertikal
        p_DruckSeite_Versatz()

        'Struktur des Formulares drucken
        p_Drucke_TabKopf(g)
        ' Table header and rows return early on every page column except the first.
        p_Drucke_Tab(g)
        p_Drucke_KalKopf(g)
        p_Drucke_Kal(g)

        ' Drawn last so the frame and titles lie on top of the table and calendar.
        p_Drucke_Formular(g)

        ' Stops only at the bottom page of the last column; with 3 down and 2 across that is page
        ' 6.
        If mPage_VNr = Par.AnzahlDruckseitenVertikal And mPage_HNr = Par.AnzahlDruckseitenHorizontal Then
            Return False        'Das heisst, hier kann der Druck abgebrochen werden!
        Else
            Return True         'Das heisst, es können noch weitere Seiten gedruckt werden...
        End If
    End Function
    Private Sub p_DruckeSeite_Tabellengrössen()
        'Tabellengrössen und Positionen festlegen:

        'A) Page (ohne/mit Titel)
        '=========================

        mPage_Location = New PointF(0, 0)
        ' Page size comes from the printable area, not from the Graphics passed in.
        mPage_Size = New SizeF(Par.DruckbereichBreite, Par.DruckbereichHöhe)

        'Titel oben: Höhe bel. -> Y-Beginn links/rechts:
        mPage_TitleTop = Par.KalZeilenhöhe * TITLE_TOP_HEIGHT

        'Titel Bottom: Höhe bel. -> y_End links/rechts:
        mPage_TitleBottom = Par.KalZeilenhöhe * TITLE_BOTTOM_HEIGHT


        'Übrige Tabellengrössen sind abhängig von Page-Gesamt!
        'Location und Grösse (ohne Titel)
        mTabKal_Location = New PointF(mPage_Location.X, mPage_Location.Y + mPage_TitleTop)
        ' The middle area loses the title band above and the footer band below.
        mTabKal_Size = New SizeF(mPage_Size.Width, mPage_Size.Height - mPage_TitleTop - mPage_TitleBottom)

        'Nur bei der ersten Seitenspalte die Texttabelle drucken:
        If mPage_HNr = 1 Then
            ' Only the first page column gets a data table; the other columns pass Nothing, so the
            ' calendar starts at the left edge.
            p_TabellenSetzenSpalten(gDok.TP.Doc.SpaltenCode)
        Else
            p_TabellenSetzenSpalten(Nothing)
        End If

        'Anzahl Zeilen und Tage in der Page:
        mTabKal_Rows = Math.Floor(mKal_Size.Height / Par.KalZeilenhöhe)
        ' Whole rows and whole days only; read from mKal_Size, which the call above has just set.
        mTabKal_Days = Math.Floor(mKal_Size.Width / Par.KalBreiteTag)
    End Sub
    ''' <summary>
    ''' Splits the middle area into table header, table body, calendar header and calendar body,
    ''' using the table width from the column codes or zero when no code is given.
    ''' </summary>
    Private Sub p_TabellenSetzenSpalten(SpaltenCode As String)

        'Spaltenbreite Datentabelle links bestimmen
        '================================================
        Dim W_S As Single
        If Not SpaltenCode Is Nothing Then
            W_S = p_DatentabelleSetzen(SpaltenCode, Par.KalZeichenbreite)
        Else
            W_S = 0
        End If

        ' The header is two rows high, one for the month or year row and one for the day, week or
        ' month row.
        Dim ZeilenHöheKopf As Single = Par.KalZeilenhöhe * 2.0

        'A) Datentitel-Kopf
        '====================
        Dim X_S As Single = W_S
        ' Computed but not read by the rectangles below.
        Dim X_K As Single = mTabKal_Size.Width

        mTabKopf_Location = New PointF(mTabKal_Location.X, mTabKal_Location.Y)
        mTabKopf_Size = New SizeF(W_S, ZeilenHöheKopf)

        'B) Datentabelle links
        'Geht unter mTabKopf bis Ende Seite!
        '========================================================================================
        mTab_Location = New PointF(mTabKopf_Location.X, mTabKopf_Location.Y + mTabKopf_Size.Height)
        ' Table body starts below its header and runs to the bottom of the middle area.
        mTab_Size = New SizeF(W_S, mTabKal_Size.Height - mTabKopf_Size.Height)

        'C) Kalenderkopf (rechts) rechts von X_S und nicht höher als mTabKopf,
        '====================================================================================
        mKalKopf_Location = New PointF(mTabKal_Location.X + W_S, mTabKopf_Location.Y)
        ' Calendar header takes whatever width the table leaves.
        mKalKopf_Size = New SizeF(mTabKal_Size.Width - W_S, mTabKopf_Size.Height)

        'D) Kalender rechts, geht rechts von X_S bis Ende Tabelle, oben bis mTabKopf
        '===========================================================================
        mKal_Location = New PointF(mKalKopf_Location.X, mTab_Location.Y)
        ' Calendar body lines up with the table body, so row i has the same Y in both.
        mKal_Size = New SizeF(mKalKopf_Size.Width, mTab_Size.Height)

    End Sub
    ''' <summary>
    ''' Fills mSpalten from the code string, one column per letter, and returns the table's total
    ''' width; widths are multiples of the char width.
    ''' </summary>
    Private Function p_DatentabelleSetzen(SpaltenCode As String, Zeichenbreite As Single) As Single
        'Struktur mit den Spalten füllen
        'gibt die Breite zurück
        '=========================================================================

        Dim X As Single = Zeichenbreite
        ' One slot per letter; the Preserve keeps earlier values in slots that an unknown letter
        ' does not overwrite.
        Dim LastIndex = SpaltenCode.Length

        ' A letter outside the cases below fills nothing, so its slot keeps its old content or
        ' stays zero wide with no code.
        ReDim Preserve mSpalten(LastIndex - 1)
        For i = 0 To LastIndex - 1
            Dim Code As String = SpaltenCode.Substring(i, 1)
            Select Case Code
                Case "N"
                    With mSpalten(i)
                        .Breite = X * 3.0
                        .Titel = "Nr."
                        .WertCode_ = "N"
                        .WertTyp_ = 1
                    End With
                Case "C"
                    With mSpalten(i)
                        .Breite = X * 6.0
                        .Titel = "Code"
                        .WertCode_ = "C"
                        .WertTyp_ = 1
                    End With
                Case "T"
                    With mSpalten(i)
                        .Breite = X * 21.0
                        .Titel = "Vorgangsname"
                        .WertCode_ = "T"
                        .WertTyp_ = 1
                    End With
                Case "D"
                    With mSpalten(i)
                        .Breite = X * 5.0
                        .Titel = "Dauer"
                        .WertCode_ = "D"
                        .WertTyp_ = 2           'numerisch
                    End With
                Case "V"
                    With mSpalten(i)
                        .Breite = X * 8.0
                        .Titel = "Anfang"
                        .WertCode_ = "V"
                        .WertTyp_ = 3           'Datum
                    End With
                Case "B"
                    With mSpalten(i)
                        .Breite = X * 8.0
                        .Titel = "Ende"
                        .WertCode_ = "B"
                        .WertTyp_ = 3           'Datum
                    End With
                Case "K"
                    With mSpalten(i)
                        .Breite = X * 8.0
                        .Titel = "Betrag"
                        .WertCode_ = "K"
                        .WertTyp_ = 1
                    End With
                Case "A"
                    With mSpalten(i)
                        .Breite = X * 10
                        .Titel = "Abhängigkeit"
                        .WertCode_ = "A"
                        .WertTyp_ = 1
                    End With
                Case "P"
                    With mSpalten(i)
                        .Breite = X * 4
                        .Titel = "FP"
                        .WertCode_ = "P"
                        .WertTyp_ = 2           'FP
                    End With
                Case "G"
                    With mSpalten(i)
                        .Breite = X * 5
                        .Titel = "GP"
                        .WertCode_ = "G"
                        .WertTyp_ = 2           'GP
                    End With
            End Select
        Next

        ' X0 is the running sum of the widths to the left, e.g. "NTD" at char width 8 gives widths
        ' 24, 168, 40 and X0 0, 24, 192.
        mSpalten(0).X0 = 0
        For i = 1 To mSpalten.Length - 1
            mSpalten(i).X0 = mSpalten(i - 1).X0 + mSpalten(i - 1).Breite
        Next

        ' Right edge of the last column, 192 + 40 = 232 in that example.
        With mSpalten(mSpalten.Length - 1)
            Return .X0 + .Breite
        End With

    End Function
    ''' <summary>
    ''' Stretches the day width so the calendar part of this page is filled exactly: all days on a
    ''' single page column, or the whole days counted for this page otherwise.
    ''' </summary>
    Private Sub p_DruckeSeite_SeitenbreiteAusdehnung()
        'Horizontale Seitenbreite (vorläufiger) muss ev. ausgedehnt werden 
        'auf das effektive, resp. gewünschte zu druckende Ausmass.
        '----------------------------------------------------------------------------------------
        If Par.NichtAufSeitenbreiteVerbreitern Then Exit Sub        'Fixierte (tiefere) Vorgabe im Kontext BereichDrucken)
        ' With one page column all KalAnzahlTage must fit; otherwise the page keeps its
        ' rounded-down day count and the width grows to close the gap.
        Dim anzTage As Integer
        If Par.AnzahlDruckseitenHorizontal = 1 Then
            anzTage = Par.KalAnzahlTage
        Else
            anzTage = mTabKal_Days
        End If
        ' E.g. width 600 with 30 days and char width 8 gives factor 2.5, day width 20; width 600
        ' with 42 whole days gives about 14.29 per day.
        Par.KalBreiteTagFaktor = mKal_Size.Width / anzTage / Par.KalZeichenbreite
        Par.KalGrösseHorizontal = Par.KalBreiteTag * Par.KalAnzahlTage
    End Sub
    ''' <summary>
    ''' Works out how far the calendar and table are scrolled for this page by summing the days
    ''' shown on the page columns to the left and the rows shown on the pages above.
    ''' </summary>
    Private Sub p_DruckSeite_Versatz()
        'Verschiebung des Druckes bestimmen resp. setzen:
        '   mKal_DeltaX / mKal_DeltaY
        '--------------------------------------------------------------------
        Static DeltaHor() As Integer
        ' Static locals keep their arrays between calls, so the counts recorded on earlier pages
        ' are still there for later ones.
        Static DeltaVert() As Integer

        ' Both offsets stay 0 for a single-page print.
        mKal_DeltaX = 0
        mKal_DeltaY = 0

        If Par.AnzahlDruckseitenVertikal > 1 Or Par.AnzahlDruckseitenHorizontal > 1 Then
            'am Anfang Arrays zurücksetzen: wäre sonst problematisch
            If mPage_Nr = 1 Then
                ' Rebuilt on the first page so a new print run does not use the counts of the
                ' previous one.
                ReDim DeltaHor(Par.AnzahlDruckseitenHorizontal - 1)                      'Anzahl pro horizontaler Druckseite Kalendertage
                ReDim DeltaVert(Par.AnzahlDruckseitenVertikal - 1)                        'Anzahl pro vertikaler Druckseite NrZeilen
            End If

            ' Page order makes this work: the top page of each column stores its day count before
            ' lower pages of that column need it, and the first column stores every row count
            ' before the second column begins.
            If mPage_VNr = 1 Then DeltaHor(mPage_HNr - 1) = mTabKal_Days
            If mPage_HNr = 1 Then DeltaVert(mPage_VNr - 1) = mTabKal_Rows

            'Real von oben links nach rechts unten wird gedruckt!
            mKal_DeltaX = 0
            ' Sums over the columns to the left only, e.g. on the third column with 30 and 42 days
            ' stored and day width 20 the offset is 1440.
            For i = 0 To mPage_HNr - 2
                mKal_DeltaX += Par.KalBreiteTag * DeltaHor(i)
            Next

            'Real von oben links nach rechts unten wird gedruckt!
            mKal_DeltaY = 0
            ' Same sum for the pages above, in rows times row height.
            For i = 0 To mPage_VNr - 2
                mKal_DeltaY += Par.KalZeilenhöhe * DeltaVert(i)
            Next
        End If
    End Sub

#End Region

#Region "Seite drucken"
    Private Sub p_Drucke_Formular(g As Graphics)

        'Ausschluss sicherstellen
        g.SetClip(New RectangleF(mPage_Location, mPage_Size))

        ' The two title separators are drawn across the whole width at the bottom of the top band
        ' and the top of the footer band.
        Dim ob As Single = mPage_Location.Y + mPage_TitleTop
        Dim un As Single = mPage_Location.Y + mPage_Size.Height - mPage_TitleBottom
        g.DrawLine(mPenB, mPage_Location.X, ob, mPage_Size.Width, ob)
        g.DrawLine(mPenB, mPage_Location.X, un, mPage_Size.Width, un)


        ' The frame is drawn without the clip, so its wide pen is not cut at the page edge.
        g.ResetClip()
        g.DrawRectangle(mPenB, mPage_Location.X, mPage_Location.Y, mPage_Size.Width, mPage_Size.Height)

        ' Clip back to the page for the title and footer text.
        g.SetClip(New RectangleF(mPage_Location, mPage_Size))


        'Oberer Titel
        '-------------
        Dim tDatum As String = "Datum"
        Dim tErstellt As String = "Erstellt"
        Dim tSeite As String = "Seite"
        Dim tTerminPlan As String = "Terminplan"


        ' With an ID the line reads ID, two spaces, dash, two spaces, name; without one it is the
        ' name alone.
        Dim tFirma1 As String
        ' An empty print title falls back to the fixed heading word.
        If String.IsNullOrEmpty(gDok.TP.Doc.DokID) Then
            tFirma1 = gDok.TP.Doc.DokName
        Else
            tFirma1 = String.Format("{0}  -  {1}", gDok.TP.Doc.DokID, gDok.TP.Doc.DokName)
        End If

        ' Null or blank document date fields become Nothing, so no "label: " prefix without a
        ' value is printed.
        Dim tTermintitel As String = gDok.TP.Doc.DrkTitel
        If String.IsNullOrWhiteSpace(tTermintitel) Then
            tTermintitel = tTerminPlan
        End If

        Dim tDrkDatum As String
        If Not String.IsNullOrWhiteSpace(gDok.TP.Doc.DrkDatum) Then
            tDrkDatum = String.Format("{0}:  {1}", tDatum, gDok.TP.Doc.DrkDatum)
        Else
            tDrkDatum = Nothing
        End If

        Dim tFirma2 As String = gDok.TP.Doc.DokFirma

        Dim tErstelltAm As String
        If Not String.IsNullOrWhiteSpace(gDok.TP.Doc.DokErstellt) Then
            tErstelltAm = String.Format("{0}:  {1}", tErstellt, gDok.TP.Doc.DokErstellt)
        Else
            tErstelltAm = Nothing
        End If

        ' Page label with its grid position, e.g. page 4 at row 1, column 2 reads "Seite 4
        ' (v1/h2)".
        Dim tTerminSeite As String = String.Format("{0} {1}  (v{2}/h{3})", tSeite, mPage_Nr, mPage_VNr, mPage_HNr)


        ' Ten spaces between footer parts; Nothing parts add no text and Trim removes spaces left
        ' at the ends.
        Dim tTrenner As String = New String(" "c, 10)

        'Positionierungswerte
        '---------------------
        Dim x0 As Single = mPage_Location.X + fCM(0.2)                    'Linker Rand
        ' Text is kept 0.2 cm inside the left and right page edges.
        Dim x2 As Single = mPage_Location.X + mPage_Size.Width - fCM(0.2)   'Rechter Rand
        Dim x1 As Single = mPage_Location.X + mPage_Size.Width / 2             'Mitte
        ' Each title row is vertically centred in the top band for its own font, since the bold
        ' and the large font differ in height.
        Dim yRow1 As Single = mPage_Location.Y + (mPage_TitleTop - mFontNb.Height) / 2      'Text mittig im Titelkopf positionieren
        Dim yRow2 As Single = mPage_Location.Y + (mPage_TitleTop - mFontGb.Height) / 2      'Text mittig im Titelkopf positionieren

        Dim y As Single = mPage_Location.Y
        Dim yRow0 As Single = y + (mPage_TitleTop - mFontN.Height) / 2
        ' Footer text is centred in the footer band the same way.
        Dim yRowU As Single = mPage_Location.Y + mPage_Size.Height - mPage_TitleBottom + (mPage_TitleBottom - mFontN.Height) / 2        'Fusszeile

        ' Normal layout repeats the full title and footer on every page; the page label appears
        ' only when there is more than one page.
        If Not Par.Zusammenkleben Then
            Dim x As Single

            x = x0
            g.DrawString(tFirma1, mFontNb, mBrushFontN, x, yRow1)

            x = x1 - g.MeasureString(tTermintitel, mFontGb).Width / 2
            g.DrawString(tTermintitel, mFontGb, mBrushFontN, x, yRow2)

            Dim txt0 As String
            ' Footer holds company, creation date and print date.
            txt0 = (tFirma2 + tTrenner + tErstelltAm + tTrenner + tDrkDatum).Trim   'Firma, Datum erstellt, Druckdatum
            x = x0
            g.DrawString(txt0, mFontN, mBrushFontN, x, yRowU)

            ' A single-page print has no page label.
            If Par.AnzahlDruckseitenVertikal > 1 Or Par.AnzahlDruckseitenHorizontal > 1 Then
                x = x2 - g.MeasureString(tTerminSeite, mFontN).Width
                g.DrawString(tTerminSeite, mFontN, mBrushFontN, x, yRowU)
            End If
        Else
            'Zusammenkleben:
            Dim x As Single

            ' When joining pages: the top title is left off top-row pages right of the first
            ' column, the footer text is left off bottom-row pages right of the first column, and
            ' the page label is printed only on multi-page prints and never on the bottom row.
            Dim sto1 As Boolean = True      'Seite oben drucken 1
            Dim sto2 As Boolean = True
            Dim stu As Boolean = False      'unten keine Seite drucken -- nur wenn mehr als 1 Seite

            ' E.g. with 2 down and 2 across, page (1,2) has no title and page (2,2) no footer
            ' text, and neither bottom page has a page label.
            If Par.AnzahlDruckseitenVertikal > 1 Or Par.AnzahlDruckseitenHorizontal > 1 Then
                stu = True
                If mPage_VNr = 1 And mPage_HNr > 1 Then sto1 = False
                If mPage_VNr = Par.AnzahlDruckseitenVertikal Then
                    If mPage_HNr > 1 Then sto2 = False
                    stu = False
                End If
            End If

            ' Colon-joined statements keep the position and the drawing under the same condition.
            If sto1 Then x = x0 : g.DrawString(tFirma1, mFontNb, mBrushFontN, x, yRow1)
            If sto1 Then x = x1 - g.MeasureString(tTermintitel, mFontGb).Width / 2 : g.DrawString(tTermintitel, mFontGb, mBrushFontN, x, yRow2)

            If sto2 Then
                Dim txt0 As String
                txt0 = (tFirma2 + tTrenner + tErstelltAm + tTrenner + tDrkDatum).Trim   'Firma, Datum erstellt, Druckdatum
                x = x0 : g.DrawString(txt0, mFontN, mBrushFontN, x, yRowU)
            End If
            If stu Then x = x2 - g.MeasureString(tTerminSeite, mFontN).Width : g.DrawString(tTerminSeite, mFontN, mBrushFontN, x, yRowU)
        End If

        'Koordinaten Formularlinien
        '---------------------------

        'Datentabelle und Kalenderdaten müssen oben auf gleicher Y1-Ebene beginnen:
        g.DrawLine(mPenNb, mTab_Location.X, mTab_Location.Y, mTab_Location.X + mTab_Size.Width, mTab_Location.Y)
        ' Top edges of the table body and calendar body share one Y, which separates them from the
        ' header.
        g.DrawLine(mPenNb, mKal_Location.X, mKal_Location.Y, mKal_Location.X + mKal_Size.Width, mKal_Location.Y)
        g.DrawLine(mPenNb, mKalKopf_Location.X, mKalKopf_Location.Y, mKalKopf_Location.X, mKalKopf_Location.Y + mKalKopf_Size.Height)
        g.DrawLine(mPenNb, mKal_Location.X, mKal_Location.Y, mKal_Location.X, mKal_Location.Y + mKal_Size.Height)

    End Sub
    Private Sub p_Drucke_TabKopf(g As Graphics)

        'nur wenn 1. Druckseite nach rechts:
        If mPage_HNr > 1 Then Exit Sub

        'Ausschluss sicherstellen
        g.SetClip(New RectangleF(mTabKopf_Location, mTabKopf_Size))
        ' Header text starts half a row down in the two-row header, plus the spacing offset.
        Dim yPos As Single = mTabKopf_Location.Y + Par.KalZeilenhöhe * 0.5
        yPos = yPos + Par.KalZeilenY0zus
        ' Titles are tried for every known code; codes not in mSpalten are skipped by
        ' p_Datentitel, so the string decides which columns appear.
        p_Datentitel(g, yPos, "N")      '(Nr.)
        p_Datentitel(g, yPos, "C")      '(Pfad)
        p_Datentitel(g, yPos, "T")      '(Vorgang)
        p_Datentitel(g, yPos, "D")      '(Dauer)
        p_Datentitel(g, yPos, "V")      '(Von)
        p_Datentitel(g, yPos, "B")      '(bis)
        p_Datentitel(g, yPos, "K")      '(Betrag)
        p_Datentitel(g, yPos, "A")      '(Abhängigkeit)
        p_Datentitel(g, yPos, "P")      '(FP)
        p_Datentitel(g, yPos, "G")      '(GP)

    End Sub
    ''' <summary>
    ''' Draws one column title and, for every column but the first, a separator two rows high at its
    ''' left edge.
    ''' </summary>
    Private Sub p_Datentitel(g As Graphics, y As Single, SpCode As String, Optional Ausrichtung As Integer = 0, Optional Fettdruck As Boolean = False)
        'Spalte X (N, C, T, D, V, B, A, P, G)
        Dim i As Integer

        ' Linear search by code; a code that is not found leaves i equal to the length and the
        ' method returns without drawing.
        For i = 0 To mSpalten.Length - 1
            If mSpalten(i).WertCode_ = SpCode Then Exit For
        Next
        If i = mSpalten.Length Then Exit Sub

        'Titel
        Dim strTitel As String
        Dim f As Font
        If Fettdruck Then
            f = mFontNb
        Else
            f = mFontN
        End If

        ' The first column needs no separator because the page frame already bounds it.
        If i > 0 Then
            'vertikale Linie links gezogen:
            Dim x As Single = mTab_Location.X + mSpalten(i).X0
            Dim y0 As Single = mTabKopf_Location.Y
            Dim y1 As Single = y0 + Par.KalZeilenhöhe * 2.0
            g.DrawLine(mPenN, x, y0, x, y1)
        End If

        'Titel-Text
        strTitel = mSpalten(i).Titel

        ' Left aligned text starts 2 units in; right aligned text ends 4 units before the column
        ' edge, using the measured width rounded up.
        If Ausrichtung = 0 Then
            Dim x As Single = mSpalten(i).X0 + 2                        'Links ausgerichtet
            g.DrawString(strTitel, f, mBrushFontN, x, y)
        ElseIf Ausrichtung = 1 Then
            Dim wb As Single = g.MeasureString(strTitel, f).Width     'Rechts ausgerichtet
            wb = Math.Ceiling(wb)
            Dim x As Single = mSpalten(i).X0 + mSpalten(i).Breite - 4 - wb
            g.DrawString(strTitel, f, mBrushFontN, x, y)
        End If

    End Sub

#Region "TAB (DATEN) drucken"
    Private Sub p_Drucke_Tab(g As Graphics)

        'nur wenn 1. Druckseite nach rechts:
        If mPage_HNr > 1 Then Exit Sub

        'Die vertikale Druckspalte ist genau Par.KalZeilenhöhe * mTabKal_Rows hoch.
        'Wobei horizontal von oben links nach unten rechts gedruckt wird!
        '---------------------------------------------------------------------------
        Dim size0 As SizeF = mTab_Size
        ' The clip is cut to a whole number of rows so a partial row at the page bottom is not
        ' drawn.
        Dim size1 = Par.KalZeilenhöhe * mTabKal_Rows
        If size1 < size0.Height Then size0.Height = size1

        'Ausschluss sicherstellen
        g.SetClip(New RectangleF(mTab_Location, size0))

        ' Rows are never shifted sideways; lower pages move up by the height of the rows on the
        ' pages above.
        Dim dxN As Single = 0
        Dim dyN As Single = 0

        ' Outside the clip, rows of other pages are drawn and discarded; every row is drawn on
        ' every page.
        If mPage_VNr > 1 Then
            dyN = -mKal_DeltaY
        End If

        ' The shift is undone after the Try, so even a failed row leaves the transform as it was
        ' for the calendar.
        g.TranslateTransform(dxN, dyN)
        ' Errors while drawing rows are swallowed, so a failed row does not stop the page.
        Try
            p_Drucke_Tab_Daten(g)
        Catch ex As Exception
        End Try
        g.TranslateTransform(-dxN, -dyN)

    End Sub
    Private Sub p_Drucke_Tab_Daten(g As Graphics)

        ' Row i is always at the same Y before the shift, so table and calendar rows line up.
        For i As Integer = 0 To mEE_Anzahl - 1
            Dim iE As Integer = mEE_Index(i)

            ' Rows are stacked from the table top, e.g. with row height 20 row 3 starts 60 below
            ' it.
            Dim yZeile As Single = mTab_Location.Y + i * Par.KalZeilenhöhe

            'Linie unten:
            '---------------------
            Dim x0 As Single = mTab_Location.X
            Dim x1 As Single = x0 + mTab_Size.Width
            Dim y1 As Single = yZeile + Par.KalZeilenhöhe
            g.DrawLine(mPenN, x0, y1, x1, y1)

            p_Drucke_Tab_Daten_Zeile(g, iE, yZeile)


        Next

    End Sub
    Private Sub p_Drucke_Tab_Daten_Zeile(g As Graphics, iE As Integer, yZeile As Single)
        ' Gathers the texts for one row, leaving Nothing where a value is not shown, and passes
        ' each one to its column.
        Dim E = gDok(iE)
        Dim eTyp = gDok.ElementTyp(iE)
        ' Partial tasks are indented by four spaces in code and name.
        Dim bolSammel = (eTyp = clsTP.enumElementTyp.Sammelvorgang)
        Dim bolTeil = (eTyp = clsTP.enumElementTyp.Teilvorgang)
        Dim strTeil As String
        ' Nothing makes the concatenations below add no text for other element types.
        If bolTeil Then
            strTeil = "    "
        Else
            strTeil = Nothing
        End If

        Dim NrT As String                       'Nr., NrTeilvorgang
        Dim pfad As String                      'Code, PFAD
        Dim bezeichn As String                  'Text
        Dim strDauer As String                  'Dauer
        Dim datVon, datBis As String            'Von/Bis
        Dim strBetrag As String
        Dim Abhängigenvon As String             'Abh ist von...
        Dim Puffer, PufferGesamt As String      'Gesamtpuffer

        'Format elemente:
        '----------------
        Dim iAbstand As Integer = 1
        '----------------------------------------------------------
        NrT = (1 + iE).ToString                 'Nr
        ' Every field starts as Nothing; p_Datenfeld skips Nothing text but still draws the column
        ' separator.
        pfad = Nothing
        bezeichn = Nothing
        strDauer = Nothing
        datVon = Nothing
        datBis = Nothing
        strBetrag = Nothing
        Abhängigenvon = Nothing
        Puffer = Nothing
        PufferGesamt = Nothing

        ' The row number comes from the element's index in gDok, not from the printed row, so
        ' filtered lists keep their numbers.
        With E
            'Falls Sammelvorgang ohne Teilvorgänge - dann nur Code und Text!
            If bolSammel AndAlso gDok.AnzahlTeilvorgängeInSammelvorgang(iE) = 0 Then
                ' A summary with no partial tasks shows only code and name, with no dates,
                ' duration or amounts.
                pfad = .Code
                bezeichn = .Text
            Else
                pfad = strTeil & .Code
                bezeichn = strTeil & .Text
                'DatumVon, DatumBis, Dauer
                Dim dV, dB As Date
                Dim iD As Integer
                Dim bolFT As Boolean
                '-------------------------------------
                dV = gDok.DatumVon(iE)
                ' Dates are formatted as a two-letter weekday, two spaces, then dd.MM.yy.
                dB = gDok.DatumBis(iE)
                datVon = p_Format_Datum(dV)
                datBis = p_Format_Datum(dB)

                ' A summary's duration is counted by gDok.AnzahlArbeitstage between its dates
                ' instead of the stored value.
                iD = .Dauer
                bolFT = .FTage
                ' A zero duration shows neither end date nor duration, so only the start date is
                ' printed.
                If bolSammel Then
                    iD = gDok.AnzahlArbeitstage(dV, dB)
                End If
                ' The unit is "fT" when the FTage flag is set and "T" otherwise, e.g. 5 becomes "5
                ' T".
                If iD = 0 Then
                    datBis = Nothing
                    strDauer = Nothing
                Else
                    strDauer = iD.ToString
                    If bolFT Then
                        strDauer = strDauer & " fT"
                    Else
                        strDauer = strDauer & " T"
                    End If
                End If

                'Betrag
                '---------
                Dim betrag As Double = gDok.Betrag(iE)
                ' A zero amount stays blank.
                If Not betrag = 0 Then
                    strBetrag = p_Format_Betrag(betrag)
                End If

                'AbhängigVonText
                Abhängigenvon = .Abh_Text

                'Puffer()
                '----------
                If p_SpalteSichtbar("P") Then
                    ' Buffers are computed only when their column is requested, and only for
                    ' elements whose IstVorgang is true.
                    If .IstVorgang Then
                        Dim intPuff As Integer = gDok.Puffer(iE)
                        If intPuff >= 0 Then
                            Puffer = intPuff.ToString
                        Else
                            Puffer = "?"
                        End If
                    End If
                End If

                If p_SpalteSichtbar("G") Then
                    If .IstVorgang Then
                        Dim intPuff As Integer = gDok.PufferGesamt(iE)
                        If intPuff >= 0 Then
                            PufferGesamt = intPuff.ToString
                        ElseIf intPuff = -2 Then
                            ' Any negative buffer prints "?"; the total buffer shows "*" for
                            ' exactly -2.
                            PufferGesamt = "*"
                        Else
                            PufferGesamt = "?"
                        End If
                    End If
                End If
            End If

        End With

        'Einzelne Datenfelder drucken:
        '--------------------------------------------------------------------------------------------------
        '   Ausrichtung: linksbündig (0), rechtsbündig (1)
        p_Datenfeld(g, yZeile, "N", NrT, 0, False)
        ' Summary rows print name, duration and amount in bold.
        p_Datenfeld(g, yZeile, "C", pfad, 0, False)
        p_Datenfeld(g, yZeile, "T", bezeichn, 0, bolSammel)
        p_Datenfeld(g, yZeile, "D", strDauer, 1, bolSammel)
        ' A nonzero iAbstand splits each date into the weekday at the left and the date at the
        ' right of its column.
        If iAbstand Then
            'Wochentag links, Datum rechts anordnen:
            '---------------------
            If Not datVon Is Nothing Then
                ' Characters 0 and 1 are the weekday, 2 and 3 the spaces, so Substring(4) starts
                ' at the date.
                Dim T As String = datVon.Substring(0, 2)
                Dim D As String = datVon.Substring(4)
                p_Datenfeld(g, yZeile, "V", T, 0, False)
                p_Datenfeld(g, yZeile, "V", D, 1, False)
            Else
                p_Datenfeld(g, yZeile, "V", datVon, 1, False)
            End If
            If Not datBis Is Nothing Then
                Dim T As String = datBis.Substring(0, 2)
                Dim D As String = datBis.Substring(4)
                p_Datenfeld(g, yZeile, "B", T, 0, False)
                p_Datenfeld(g, yZeile, "B", D, 1, False)
            Else
                p_Datenfeld(g, yZeile, "B", datBis, 1, False)
            End If
        Else
            p_Datenfeld(g, yZeile, "V", datVon, 1, False)
            p_Datenfeld(g, yZeile, "B", datBis, 1, False)
        End If
        p_Datenfeld(g, yZeile, "K", strBetrag, 1, bolSammel)
        p_Datenfeld(g, yZeile, "A", Abhängigenvon, 0, False)
        p_Datenfeld(g, yZeile, "P", Puffer, 0, False)
        p_Datenfeld(g, yZeile, "G", PufferGesamt, 0, False)


    End Sub
    Private Function p_SpalteSichtbar(SpaltenCode As String) As Boolean
        'Spalte X (N, C, T, D, V, B, A, P, G)
        'Kontrolliert, ob Spalte auch gewünscht ist.
        'Falls nicht gewünscht: einfach nichts drucken bzgl. dieser Spalte.
        For i = 0 To mSpalten.Length - 1
            ' True when the current mSpalten holds the code; buffer values are only computed for
            ' shown columns.
            If mSpalten(i).WertCode_ = SpaltenCode Then Return True
        Next
        Return False
    End Function
    ''' <summary>
    ''' Draws one cell: the left separator one row high, except for the first column, then the text
    ''' aligned left or right in the column.
    ''' </summary>
    Private Sub p_Datenfeld(g As Graphics, y As Single, SpCode As String, Text As String, Optional Ausrichtung As Integer = 0, Optional Fettdruck As Boolean = False)
        'Spalte X (N, C, T, D, V, B, A, P, G)
        Dim i As Integer
        For i = 0 To mSpalten.Length - 1
            If mSpalten(i).WertCode_ = SpCode Then Exit For
        Next
        ' Codes not in mSpalten draw nothing, so requesting a missing column is harmless.
        If i = mSpalten.Length Then Exit Sub

        'Fonts und Brushes
        Dim f As Font
        If Fettdruck Then
            f = mFontNb
        Else
            f = mFontN
        End If
        ' Every cell uses the same black text brush; only the font changes for bold rows.
        Dim br As SolidBrush = mBrushFontN

        'y-Align:
        '----------
        Dim yText As Single = y + Par.KalZeilenY0zus

        ' The separator spans exactly this row, so it joins the lines of the rows above and below.
        If i > 0 Then
            'vertikale Linie links gezogen:
            Dim x As Single = mTab_Location.X + mSpalten(i).X0
            Dim y0 As Single = y
            Dim y1 As Single = y0 + Par.KalZeilenhöhe
            g.DrawLine(mPenN, x, y0, x, y1)
        End If

        'Text
        If Not Text Is Nothing Then
            ' Same alignment as the titles: 2 units in from the left, or the measured width
            ' rounded up ending 4 units before the right edge.
            If Ausrichtung = 0 Then
                Dim x As Single = mSpalten(i).X0 + 2                        'Links ausgerichtet
                g.DrawString(Text, f, br, x, yText)
            ElseIf Ausrichtung = 1 Then
                Dim wb As Single = g.MeasureString(Text, f).Width     'Rechts ausgerichtet
                wb = Math.Ceiling(wb)
                Dim x As Single = mSpalten(i).X0 + mSpalten(i).Breite - 4 - wb
                g.DrawString(Text, f, br, x, yText)
            End If
        End If
    End Sub
    ''' <summary>
    ''' Weekday name with Monday as first day, cut to its first two letters, then two spaces and the
    ''' date; the column split relies on this length.
    ''' </summary>
    Private Function p_Format_Datum(Datum As Date) As String
        p_Format_Datum = WeekdayName(Weekday(Datum, FirstDayOfWeek.Monday),
                                     False, FirstDayOfWeek.Monday).Substring(0, 2) _
            & "  " & Datum.ToString("dd.MM.yy")
    End Function
    Private Function p_Format_Betrag(Betrag As Double) As String
        ' Thousand separators, no decimals, separators from the current culture.
        p_Format_Betrag = Betrag.ToString("#,##0")
    End Function


#End Region

#Region "Kalender Kopf drucken"
    ''' <summary>
    ''' Draws the two-row calendar header shifted left by the days on earlier page columns, clipped
    ''' to the whole days of this page.
    ''' </summary>
    Private Sub p_Drucke_KalKopf(g As Graphics)
        Dim size0 As SizeF = mKalKopf_Size
        Dim size1 = Par.KalBreiteTag * mTabKal_Days
        ' Cut to whole days so a partial day at the right edge is not drawn.
        If size1 < size0.Width Then size0.Width = size1

        'Ausschluss sicherstellen
        g.SetClip(New RectangleF(mKalKopf_Location, size0))

        ' Headers only scroll sideways; they are the same on every page of a column.
        Dim dxN As Single = -mKal_DeltaX
        Dim dyN As Single = 0

        g.TranslateTransform(dxN, dyN)
        Try
            ' Two passes: lines first, then text, so no later line is drawn over a label.
            p_Drucke_KalKopf_Daten(g, False)
            p_Drucke_KalKopf_Daten(g, True)
        Catch ex As Exception

        End Try
        g.TranslateTransform(-dxN, -dyN)
    End Sub
    ''' <summary>
    ''' One pass over every calendar day draws either the header lines or the header texts,
    ''' depending on Text__Drucken.
    ''' </summary>
    Private Sub p_Drucke_KalKopf_Daten(g As Graphics, Text__Drucken As Boolean)
        'Für 2 Terminzeilen gemacht:
        '----------------------------------------------------

        Dim zeileH As Single = Par.KalZeilenhöhe
        ' Runs over all KalAnzahlTage; days outside this page are cut off by the clip.
        Dim tagB As Single = Par.KalBreiteTag
        Dim anzTag = Par.KalAnzahlTage
        Dim x0, x1, y0, y1, y2 As Single
        ' Row 1 runs from y0 to y1 and row 2 from y1 to y2.
        y0 = mKalKopf_Location.Y
        y1 = y0 + zeileH
        y2 = y1 + zeileH

        ' Lines are drawn only in the line pass.
        Dim zeile2lin = Not Text__Drucken
        x0 = mKalKopf_Location.X
        ' The line between the two header rows spans the whole calendar width.
        x1 = mKalKopf_Location.X + anzTag * tagB           'Unten durchziehend
        If zeile2lin Then
            g.DrawLine(mPenN, x0, y1, x1, y1)
        End If

        'Wochenende und Tage nur noch bei Bedarf drucken/aufzeichnen...
        Dim ftSA, ftSO As Boolean
        ' Day numbers appear on every day from factor 2.0 up, separators on every day from 1.0 up;
        ' the TE setting can force the separators on or off.
        ftSA = (Par.KalBreiteTagFaktor >= Par.Tageseinteilung_Alle)
        ftSO = (Par.KalBreiteTagFaktor >= Par.Tageseinteilung_Ja)
        If Par.KalKopf_Zeile2_TE = enumTerminKopfZeile2_TE.AllesAnzeigen Then ftSO = True
        If Par.KalKopf_Zeile2_TE = enumTerminKopfZeile2_TE.OhneWESA Then ftSO = False

        ' The loop advances one day per step from KalDatumStart.
        Dim datCur As Date = Par.KalDatumStart
        Dim x1min As Single = 0
        Dim bolMonatFound As Boolean = False

        ' Each day's left edge is the day index times the day width, e.g. day 7 at width 20 starts
        ' 140 right of the header.
        For i As Integer = 0 To anzTag - 1
            x0 = mKalKopf_Location.X + i * tagB                     'Für alle x0

            '------------------------------
            '------------------------------
            Select Case Par.KalKopf_Zeile1
                ' Each first of the month gets a tick and a month label; the first one's X is kept
                ' to test for overlap with the start label.
                Case enumTerminKopfZeile1.YearMonth
                    'Erste Zeile: Monat anzeigen
                    '----------------------------------------------
                    If datCur.Day = 1 Then
                        ' The tick spans only the upper row.
                        If zeile2lin Then
                            g.DrawLine(mPenN, x0, y0, x0, y1)
                        End If
                        Dim tt As String = p_Drucke_KalKopf_Daten_Text_Zeile1(datCur)
                        Dim yT As Single = y0 + Par.KalZeilenY0zus
                        If Text__Drucken Then
                            g.DrawString(tt, mFontN, mBrushFontN, x0, yT)
                        End If
                        If Not bolMonatFound Then
                            x1min = x0
                            bolMonatFound = True
                        End If
                    End If
                ' Same as above but only on January first, with the year as label.
                Case enumTerminKopfZeile1.Year
                    '----------------------------------------------
                    If datCur.Month = 1 And datCur.Day = 1 Then
                        If zeile2lin Then
                            g.DrawLine(mPenN, x0, y0, x0, y1)
                        End If
                        Dim tt As String = p_Drucke_KalKopf_Daten_Text_Zeile1(datCur)
                        Dim yT As Single = y0 + Par.KalZeilenY0zus
                        If Text__Drucken Then
                            g.DrawString(tt, mFontN, mBrushFontN, x0, yT)
                        End If
                        If Not bolMonatFound Then
                            x1min = x0
                            bolMonatFound = True
                        End If
                    End If
            End Select

            '------------------------------
            '------------------------------
            Select Case Par.KalKopf_Zeile2
                ' A separator goes before each Monday, or before every day when ftSO is set; the
                ' first day has none because the calendar edge is already there.
                Case enumTerminKopfZeile2_UT.Tag
                    '2. Linie:
                    '-------------
                    If (datCur.DayOfWeek = DayOfWeek.Monday Or ftSO) AndAlso i > 0 Then
                        If zeile2lin Then
                            g.DrawLine(mPenN, x0, y1, x0, y2)
                        End If
                    End If
                    ' Mondays always get their day number, other days only when ftSA is set.
                    If datCur.DayOfWeek = DayOfWeek.Monday Or ftSA Then         'Mit Namen
                        Dim yT As Single = y1 + Par.KalZeilenY0zus
                        If Text__Drucken Then
                            g.DrawString(datCur.Day.ToString & ".", mFontN, mBrushFontN, x0, yT)
                        End If
                    End If

                ' Week number printed on each Monday; the separator is left out on the first day.
                Case enumTerminKopfZeile2_UT.KW
                    If datCur.DayOfWeek = DayOfWeek.Monday Then
                        If i > 0 Then
                            If zeile2lin Then
                                g.DrawLine(mPenN, x0, y1, x0, y2)
                            End If
                        End If
                        ' DateTime_GetWeekOfYear decides the numbering rule.
                        Dim kw As Integer = DateTime_GetWeekOfYear(datCur)
                        Dim yT As Single = y1 + Par.KalZeilenY0zus
                        If Text__Drucken Then
                            g.DrawString(kw.ToString, mFontN, mBrushFontN, x0, yT)
                        End If
                    End If
                ' Month number printed on each first of the month.
                Case enumTerminKopfZeile2_UT.Monat
                    If datCur.Day = 1 Then
                        If i > 0 Then
                            If zeile2lin Then
                                g.DrawLine(mPenN, x0, y1, x0, y2)
                            End If
                        End If
                        Dim yT As Single = y1 + Par.KalZeilenY0zus
                        If Text__Drucken Then
                            g.DrawString(datCur.Month.ToString, mFontN, mBrushFontN, x0, yT)
                        End If
                    End If
            End Select

            ' After the last day a closing line spans both rows at its right edge.
            If i = anzTag - 1 Then
                x0 = mKalKopf_Location.X + (i + 1) * tagB           'Letzte Linie nach rechts um 1 verschoben!
                If zeile2lin Then
                    g.DrawLine(mPenN, x0, y0, x0, y2)
                End If
            End If
            datCur = datCur.AddDays(1)      'nächsten Tag anpeilen:
        Next

        ' The start date gets a label at the left edge unless the first boundary label is within 9
        ' char widths of it, e.g. with char width 8 a month label 50 in skips it.
        Dim BeschriftungAmAnfang As Boolean = True
        If bolMonatFound Then
            If x1min - mKalKopf_Location.X < Par.KalZeichenbreite * 9 Then
                BeschriftungAmAnfang = False
            End If
        End If
        ' Drawn at the calendar's left origin; on later page columns the shift by mKal_DeltaX
        ' moves it left of the clip.
        If BeschriftungAmAnfang Then
            Dim tt As String = p_Drucke_KalKopf_Daten_Text_Zeile1(Par.KalDatumStart)
            Dim yT As Single = y0 + Par.KalZeilenY0zus
            If Text__Drucken Then
                g.DrawString(tt, mFontN, mBrushFontN, mKalKopf_Location.X, yT)
            End If
        End If

    End Sub
    Private Function p_Drucke_KalKopf_Daten_Text_Zeile1(Datum As Date) As String
        Select Case Par.KalKopf_Zeile1
            Case enumTerminKopfZeile1.YearMonth
                ' Abbreviated month, a space, an apostrophe and the two-digit year, e.g. year 2007
                ' gives "'07" thanks to D2.
                Return String.Format("{0} '{1:D2}", p_MonatName(Datum), Datum.Year Mod 100)
            Case enumTerminKopfZeile1.Year
                Return String.Format("{0}", Datum.Year)
            Case Else
                Return Nothing
        End Select
    End Function
    Private Function p_MonatName(Datum As Date) As String
        ' Abbreviated month name in the current culture.
        Return Datum.ToString("MMM")
    End Function
#End Region

#Region "Kalender ohne Overlapp (skalierend) drucken"
    ''' <summary>
    ''' Draws the calendar body with both offsets applied and clipped to whole rows and whole days,
    ''' so each page shows its own block of the full calendar.
    ''' </summary>
    Private Sub p_Drucke_Kal(g As Graphics)

        'Die Kalenderdruckspalte ist genau Par.KalZeilenhöhe * mTabKal_Rows hoch.
        'Wobei horizontal von oben links nach unten rechts gedruckt wird!
        '---------------------------------------------------------------------------
        Dim size0 As SizeF = mKal_Size
        ' Same whole-row cut as the data table, so both end at the same Y.
        Dim size1 = Par.KalZeilenhöhe * mTabKal_Rows
        If size1 < size0.Height Then size0.Height = size1

        'Reduktion horizontal 
        Dim sizeH = Par.KalBreiteTag * mTabKal_Days
        ' Whole-day cut matching the header width.
        If sizeH < size0.Width Then size0.Width = sizeH

        'Ausschluss sicherstellen
        g.SetClip(New RectangleF(mKal_Location, size0))

        ' Verschiebung
        '-----------------------------
        Dim dxN As Single = -mKal_DeltaX
        ' Shifts by both offsets because the body scrolls in both directions.
        Dim dyN As Single = -mKal_DeltaY

        ' The Try keeps errors from stopping the page, and the shift is always undone afterwards.
        g.TranslateTransform(dxN, dyN)
        Try
            p_Drucke_Kal_Daten(g)
        Catch ex As Exception
        End Try
        g.TranslateTransform(-dxN, -dyN)

    End Sub
    Private Sub p_Drucke_Kal_Daten(g As Graphics)

        ' Background and grid first, bars and arrows on top.
        p_Drucke_Kal_Daten_Formular(g)
        p_Drucke_Kal_Daten_Elemente(g)

    End Sub
    Private Sub p_Drucke_Kal_Daten_Formular(g As Graphics)
        ' Covers every row and every day; the clip picks this page's part.
        Dim anzZ As Integer = mEE_Anzahl
        Dim zeileH As Single = Par.KalZeilenhöhe
        ' Row lines span KalGrösseHorizontal, which the page step keeps equal to all days at the
        ' current day width.
        Dim breiteX As Single = Par.KalGrösseHorizontal
        Dim hoeheY As Single = anzZ * zeileH

        Dim datum = Par.KalDatumStart
        Dim tagBre As Single = Par.KalBreiteTag
        Dim anzT = Par.KalAnzahlTage

        Dim x0, x1, y0, y1 As Single
        ' Weekend shading follows the same separator rule as the header: factor 1.0 or more,
        ' overridden by the TE setting.
        Dim ftSO As Boolean = (Par.KalBreiteTagFaktor >= Par.Tageseinteilung_Ja)
        If Par.KalKopf_Zeile2_TE = enumTerminKopfZeile2_TE.AllesAnzeigen Then ftSO = True
        If Par.KalKopf_Zeile2_TE = enumTerminKopfZeile2_TE.OhneWESA Then ftSO = False

        Dim datCur As Date = datum

        'Allenfalls Farbiger Hintergrund für FT
        '------------------------------------------
        y0 = mKal_Location.Y                'Unten durchziehend
        ' Shading runs the full height of all rows.
        y1 = y0 + hoeheY
        For i As Integer = 0 To anzT - 1
            x0 = mKal_Location.X + i * tagBre                     'Für alle x0
            x1 = x0 + tagBre

            ' A holiday is shaded even if weekend shading is off; a weekend only when ftSO is set.
            Dim ft As Boolean = gDok.IstFeiertag(datCur)
            Dim we As Boolean = gDok.IstWochenende(datCur)

            If ft Then
                g.FillRectangle(mBrushHoliday, x0, y0, tagBre, y1 - y0)
            ElseIf we Then
                If ftSO Then
                    g.FillRectangle(mBrushWeekend, x0, y0, tagBre, y1 - y0)
                End If
            End If
            datCur = datCur.AddDays(1)
        Next

        'Waagrecht Linien Nr1-Nn
        '-----------------------
        x0 = mKal_Location.X
        ' One line below each row, matching the table's row lines.
        x1 = x0 + breiteX
        For i As Integer = 0 To anzZ - 1
            Dim yy As Single = mKal_Location.Y + (i + 1) * zeileH
            g.DrawLine(mPenN, x0, yy, x1, yy)
        Next

        'Vertikale Linien
        '-----------------------------------
        datCur = datum
        ' With a week or day header the lines mark weeks or days, otherwise months.
        Dim bolDraw As Boolean
        ' When the second header row is Tag or KW, lines are drawn on Mondays, or on every day when
        ' ftSO is set. Otherwise they are drawn at the start of each month.
        Dim bolWO As Boolean = Par.KalKopf_Zeile2 = enumTerminKopfZeile2_UT.Tag Or Par.KalKopf_Zeile2 = enumTerminKopfZeile2_UT.KW

        y0 = mKal_Location.Y                'Unten durchziehend
        y1 = y0 + hoeheY

        ' No skip for the first day here, so a line is drawn at the left edge when the start is a
        ' Monday or the first of the month.
        For i As Integer = 0 To anzT - 1
            If bolWO Then
                bolDraw = datCur.DayOfWeek = DayOfWeek.Monday Or ftSO
            Else
                bolDraw = (datCur.Day = 1)
            End If

            If bolDraw Then
                x0 = mKal_Location.X + i * tagBre                     'Für alle x0
                g.DrawLine(mPenN, x0, y0, x0, y1)
            End If

            ' The last day gets a closing line at its right edge.
            If i = anzT - 1 Then
                x0 = mKal_Location.X + (i + 1) * tagBre           'Letzte Linie nach rechts um 1 verschoben!
                g.DrawLine(mPenN, x0, y0, x0, y1)
            End If
            datCur = datCur.AddDays(1)      'nächsten Tag anpeilen:
        Next

    End Sub
    ''' <summary>
    ''' Draws each row's milestone diamond or task bar, then its reference arrows, then its optional
    ''' text, all positioned from KalDatumStart.
    ''' </summary>
    Private Sub p_Drucke_Kal_Daten_Elemente(g As Graphics)

        'Terminplandaten einzeichnen...
        '--------------------------------
        Dim zeileH As Single = Par.KalZeilenhöhe
        Dim datum = Par.KalDatumStart
        Dim tagBre As Single = Par.KalBreiteTag
        'Verweis-Pfeile vorbereiten
        '-------------------------------
        mVerweisPfeile.Ini(zeileH, tagBre, gDefault_Farbe_Verweis, gDefault_Linienbreite_Verweis * Par.LinieVerweisFaktor, Par.Schriftgrösse)

        'sichtbare Vorgänge und Verweise
        For i As Integer = 0 To mEE_Anzahl - 1
            ' Row i matches the table row, so bar and text line up across the page.
            Dim iE As Integer = mEE_Index(i)
            Dim E = gDok(iE)
            Dim y0 As Single
            ' Row top; shapes are placed by fractions of the row height.
            y0 = mKal_Location.Y + i * zeileH
            'Linie: wird bereits vorgängig (Formular) gezeichnet: p_Drucke_Kal_Daten_Formular
            '-----------------------------------------------------------------------------------

            Dim datV, datB As Date
            ' An element is a milestone when its duration is not positive and it is not a summary;
            ' its end is taken as its start.
            Dim bolMeilenstein As Boolean = False
            With E
                datV = gDok.DatumVon(iE)
                If .Dauer > 0 Or gDok.ElementTyp(iE) = clsTP.enumElementTyp.Sammelvorgang Then
                    datB = gDok.DatumBis(iE)
                Else
                    bolMeilenstein = True
                    datB = datV
                End If
            End With

            'Vorgangsbalken
            '-----------------------------

            Dim x, x00, y00 As Single
            ' x00 and x11 are the bar's left and right edge, also handed to the arrows.
            Dim x11 As Single
            If bolMeilenstein Then
                ' A milestone sits at the left edge of its day.
                x00 = mKal_Location.X + (datV - datum).Days * tagBre
                x11 = x00
                Dim brushMS = mBrushMeilenstein
                If Not E.Farbe Is Nothing Then
                    Dim C = myColorARGB(E.Farbe)
                    If Not C = Nothing Then
                        brushMS = New SolidBrush(C)
                    End If
                End If

                'Meilenstein als Raute
                '==================================================================================
                Dim delta As Single = zeileH / 6.0
                ' Diamond takes the middle two thirds of the row, e.g. row height 30 gives a 20
                ' high, 20 wide diamond from 5 to 25 below the row top.
                Dim yy As Single = y0 + delta
                Dim deltax As Single = x11
                Dim w = zeileH - (delta * 2.0)
                Dim h = w / 2.0
                ' Points run top, right, bottom, left around the day edge.
                Dim MSPt() = {New PointF(deltax, yy),
                              New PointF(deltax + h, yy + w / 2.0),
                              New PointF(deltax, yy + w),
                              New PointF(deltax - h, yy + w / 2.0)}

                ' A brush made for the element's own colour is disposed right after use; the
                ' shared default is kept.
                g.FillPolygon(brushMS, MSPt)
                ' Covers the start day through the end day inclusive, e.g. start 3 days in and end
                ' 5 days in gives 3 day widths from 3 * tagBre.
                If brushMS IsNot mBrushMeilenstein Then brushMS.Dispose()
            Else
                x00 = mKal_Location.X + (datV - datum).Days * tagBre
                x11 = x00 + ((datB - datV).Days + 1) * tagBre

                'Balken horizontal, kürzerer Balken in mittlerer Höhe (nicht ganze Zeile füllen)
                '----------------------------------------------------------------------------------
                Dim brushE As SolidBrush
                ' Summaries always use their shared brush; other elements use their own colour
                ' when myColorARGB gives a non-default one.
                If gDok.ElementTyp(iE) = clsTP.enumElementTyp.Sammelvorgang Then
                    brushE = mBrushSammelvorgang
                Else
                    brushE = mBrushVorgang
                    'Farbe des Elements
                    If Not E.Farbe Is Nothing Then
                        Dim C = myColorARGB(E.Farbe)
                        If Not C = Nothing Then
                            brushE = New SolidBrush(C)
                        End If
                    End If
                End If
                ' Bars fill the middle half of the row, e.g. row height 40 gives a bar 20 high
                ' starting 10 down.
                Dim delta As Single = zeileH / 4.0
                Dim yy As Single = y0 + delta
                Dim w As Single = zeileH - (delta * 2.0)

                ' A summary is a thin bar one fifth of that height with a post at each end.
                If gDok.ElementTyp(iE) = clsTP.enumElementTyp.Sammelvorgang Then
                    Dim h As Single = w / 5.0
                    Dim yR As Single
                    Dim delta2 As Single = w / 5
                    ' A hidden summary's bar is centred; otherwise it sits near the top, e.g. for
                    ' w 20, h 4 at yy + 8 or yy + 2.
                    If gDok(iE).Verbergen Then
                        yR = yy + (w - h) / 2.0
                    Else
                        yR = yy + delta2 / 2
                    End If

                    ' Summary bar across the whole span.
                    g.FillRectangle(brushE, x00, yR, (x11 - x00), h)

                    ' End posts are h wide, start where the bar does when not hidden, and run w -
                    ' delta2 high, 16 in the example.
                    Dim yM As Single = yy + delta2 / 2
                    Dim hS As Single = w - delta2
                    g.FillRectangle(brushE, x00, yM, h, hS)
                    g.FillRectangle(brushE, x00 + (x11 - x00) - h, yM, h, hS)
                ElseIf (gDok.TP.Doc.Opt_LBFT Or gDok.TP.Doc.Opt_LBWE) And Not E.FTage Then
                    'Feiertage und Wochenende im Balken aussparen
                    p_Drucke_Kal_Daten_Elemente_Balken(g, brushE, x00, yy, x11 - x00, w, x00, x11, tagBre, datV, gDok.TP.Doc.Opt_LBFT, gDok.TP.Doc.Opt_LBWE)
                Else
                    ' Plain full bar when neither gap option is on or the element's FTage flag is
                    ' set.
                    g.FillRectangle(brushE, x00, yy, x11 - x00, w)
                End If
                ' Only the brush made for the element's own colour is disposed.
                If brushE IsNot mBrushVorgang AndAlso brushE IsNot mBrushSammelvorgang Then brushE.Dispose()
            End If

            ' Arrows get the element's bar rectangle and index; for milestones the rectangle is
            ' zero wide.
            If Not Par.Verweispfeile_nicht_drucken Then
                mVerweisPfeile.Show(g, x00, y0, x11, y0 + zeileH, 0, iE)        '= E.Index
            End If

            'Text
            '-----
            If Par.DarstellungTextInGrafik Then
                ' Text starts one row height right of the bar end, the same gap reserved in
                ' p_Kalendergrösse_Horizontal.
                x = x11 + zeileH
                y00 = y0 + Par.KalZeilenY0zus
                ' Text is drawn only when its X is past 3 units.
                If x > 3 Then
                    Dim sText As String = E.TextInGrafik
                    g.DrawString(sText, mFontN, mBrushFontN, x, y00)
                End If
            End If

        Next

    End Sub
    ''' <summary>
    ''' Draws a bar day by day, leaving only a 1-unit strip at top and bottom on holidays (LBFT) and
    ''' weekends (LBWE) so those days show as gaps.
    ''' </summary>
    Private Sub p_Drucke_Kal_Daten_Elemente_Balken(g As Graphics, E_brush As Brush, x As Single, y As Single, w As Single, h As Single, E_x1 As Single, E_x2 As Single, PixProTag As Single, VonDatum As Date, LBFT As Boolean, LBWE As Boolean)
        'LBFT  Farbiger Balken auch für FT
        'LBWE  Farbiger Balken auch für WE
        'True: nur Rand wird gedruckt, False: ganzer Balken
        Dim anzT As Integer = (E_x2 - E_x1) / PixProTag
        ' Day count is the bar width divided by the day width, converted to Integer; a single-day
        ' bar is drawn in one piece.
        If anzT = 1 Then
            g.FillRectangle(E_brush, x, y, w, h)
            Exit Sub
        End If

        'Erstes Token schreiben:
        '------------------------
        Dim delta = x - E_x1
        'Erstes Datum
        Dim pw = PixProTag - delta
        ' The first day is always drawn solid; pw shortens it when x lies right of E_x1, and the
        ' caller passes x equal to E_x1.
        g.FillRectangle(E_brush, x, y, pw, h)

        '   -----------------------
        Dim x0 = E_x1 + PixProTag                               '1. Token erledigt
        ' Middle days start at the second day, so the date checks begin one day after VonDatum.
        Dim datum = DateAdd(DateInterval.Day, 1, VonDatum)      '1. Datum weiterschieben

        ' Covers the days between the first and the last, which are always solid; a two-day bar
        ' has no middle days.
        For i As Integer = 1 To anzT - 2
            Dim bolDraw As Boolean = False

            'vorgangsbalkendarstellung:
            '--------------------------
            If LBFT Then bolDraw = gDok.IstFeiertag(datum)
            ' A holiday check comes first; the weekend check runs only when the day is not already
            ' a gap.
            If Not bolDraw Then
                If LBWE Then bolDraw = gDok.IstWochenende(datum)
            End If

            'vorgangsbalkendarstellung:
            '--------------------------
            If bolDraw Then
                ' Gap days keep a 1-unit strip on the top and bottom edges so the bar outline
                ' still reads as one bar.
                Dim h0 As Single = 1
                g.FillRectangle(E_brush, x0, y, PixProTag, h0)
                g.FillRectangle(E_brush, x0, y + h - h0, PixProTag, h0)
            Else
                g.FillRectangle(E_brush, x0, y, PixProTag, h)
            End If

            ' X and date advance together, one day width per day.
            x0 = x0 + PixProTag                                     'nächste Position für nächstes Datum...

            datum = DateAdd(DateInterval.Day, 1, datum)             '2. Datum weiterschieben
        Next

        ' The last day is drawn solid at the position after the middle days, using the width pw.
        g.FillRectangle(E_brush, x0, y, pw, h)

    End Sub

#End Region

#End Region

End Class
