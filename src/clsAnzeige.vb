''' <summary>
''' Draws a schedule view in four parts onto Graphics objects it is handed: a table header, a table
''' of elements, a calendar header and a bar-chart calendar. It also turns mouse positions back into
''' rows, elements and dates. p_DatentabelleSetzen fixes the columns, and each Resize_ method
''' measures its PictureBox; the Anzeigen_ methods read both. Table and calendar share
''' Index_ErsteDatenzeile, the first visible row, and map rows to elements through
''' gDok.ElementIndex_von_ZeileIndex, so both show the same rows. Two mouse drags keep their state
''' here: a rubber line that links two elements, and a pan that computes a new start date and first
''' row for the caller.
''' </summary>
Public Class clsAnzeige
    ''' <summary>
    ''' One entry per letter of the code passed to p_DatentabelleSetzen, in that order; X0 is the
    ''' running sum of the widths before it, so column positions follow the letter order.
    ''' </summary>
    Private mSpalten() As strucSpalten    'Spalten in Tabelle

    ''' <summary>
    ''' Size, row height and whole-row count of the table header box, filled by Resize_TabKopf; the
    ''' next three groups hold the same four values for the table, the calendar header and the
    ''' calendar, each filled by its own Resize_ method.
    ''' </summary>
    Private mTabK_Breite As Integer
    Private mTabK_Höhe As Integer
    Private mTabK_Zeilenhöhe As Integer
    Private mTabK_Zeilenanzahl As Integer

    Private mTab_Breite As Integer
    Private mTab_Höhe As Integer
    Private mTab_Zeilenhöhe As Integer
    Private mTab_Zeilenanzahl As Integer

    Private mKalK_Breite As Integer
    Private mKalK_Höhe As Integer
    Private mKalK_Zeilenhöhe As Integer
    Private mKalK_Zeilenanzahl As Integer

    Private mKal_Breite As Integer
    Private mKal_Höhe As Integer
    Private mKal_Zeilenhöhe As Integer
    Private mKal_Zeilenanzahl As Integer


    ''' <summary>
    ''' Light gray fill used by both header boxes.
    ''' </summary>
    Private mTabK_Background_Color As New SolidBrush(Color.FromArgb(244, 244, 244))

    ''' <summary>
    ''' Fill and boundary line for the part of the calendar that lies before today; see
    ''' p_Anzeigen_Kalender_Formular.
    ''' </summary>
    Private mKal_Past_Background As New SolidBrush(Color.FromArgb(254, 248, 232))
    Private mKal_Past_Line As New Pen(Color.FromArgb(176, 100, 166))

    ''' <summary>
    ''' Horizontal zoom: every day is this many pixels wide, and all date-to-x conversions multiply
    ''' day counts by it. Only the constructor (10) and Kalender_Skalierung (even values 2 to 20)
    ''' set it, so it is never zero.
    ''' </summary>
    Private mPixels_Pro_Tag As Integer
    ''' <summary>
    ''' Row index of the top visible line, read by table and calendar alike, so both scroll
    ''' together.
    ''' </summary>
    Private Index_ErsteDatenzeile As Integer           'die erste Element_Zeilenanzeige in Tabelle und Kalender

    ''' <summary>
    ''' Date drawn at x = 0 in the calendar and its header; it never carries a time, because both
    ''' the constructor and the KalenderStart setter store date-only values.
    ''' </summary>
    Private mKalenderStart As Date 'Datum der führenden Gantt-Linie

    ''' <summary>
    ''' Set on every Anzeigen_Tabelle and Anzeigen_Kalender call from the inverse of the document
    ''' option Opt_KGT; when True, the element text is written to the right of its bar.
    ''' </summary>
    Private mDarstellungTextInGrafik As Boolean

    Private font_SegoeUI9 As Font = New Font("Segoe UI", 9)
    Private font_SegoeUI8 As Font = New Font("Segoe UI", 8)
    Private font_Black As New SolidBrush(Color.Black)
    Private font_DarkRed As New SolidBrush(Color.DarkRed)
    Private font_Gray As New SolidBrush(Color.Gray)

    Private font_SegoeUI9_bold As Font = New Font("Segoe UI", 9, FontStyle.Bold)

    Private pen_LightGray As Pen = New Pen(Brushes.LightGray)
    Private pen_Gray As Pen = New Pen(Brushes.Gray)
    Private pen_Black As Pen = New Pen(Brushes.Black)

    Private brush_Black As New SolidBrush(Color.Black)
    ''' <summary>
    ''' These colours come from global defaults read once at construction, so a later change to
    ''' those globals does not reach these brushes.
    ''' </summary>
    Private brush_FF_SS As SolidBrush = New SolidBrush(gDefault_Farbe_Wochenende)
    Private brush_FF_FT As SolidBrush = New SolidBrush(gDefault_Farbe_Ferien)
    Private brush_Vorgang As SolidBrush = New SolidBrush(gDefault_Farbe_Vorgang)
    Private brush_Verweis As SolidBrush = New SolidBrush(gDefault_Farbe_Verweis)
    Private brush_Meilenstein As SolidBrush = New SolidBrush(gDefault_Farbe_Meilenstein)
    Private brush_Sammelvorgang As SolidBrush = New SolidBrush(gDefault_Farbe_Sammelvorgang)

    ''' <summary>
    ''' The link pen and brush take the colour of the link brush.
    ''' </summary>
    Private pen_Abh As Pen = New Pen(brush_Verweis)
    Private brush_Abh As SolidBrush = New SolidBrush(brush_Verweis.Color)
    Private brush_TabAktuell As New SolidBrush(Color.FromArgb(255, 244, 140))

    Private font_InfoText As New Font("Arial Narrow", 9.5!, FontStyle.Bold)
    Private pen_InfoText As Pen = New Pen(Brushes.Indigo)
    Private brush_InfoText As SolidBrush = New SolidBrush(pen_InfoText.Color)

    ''' <summary>
    ''' Scrollbar handed to the constructor; its limits are set in p_KalenderScrollbarAnzeigen and
    ''' read back when panning and when scrolling by keys.
    ''' </summary>
    Private _VScrollBar As VScrollBar

    ''' <summary>
    ''' Position of the expand/collapse icon in the column whose code is T. Use is copied from
    ''' gDok.TerminplanHatSammelvorgänge on each table paint, SpIndex is that column, X and W give
    ''' the clickable strip, and the two images are the collapsed and expanded icons.
    ''' </summary>
    Private Structure ExpCol
        Dim Use As Boolean
        Dim SpIndex As Integer
        Dim X As Integer
        Dim W As Integer


        Dim graphics_Collapsed As Image
        Dim graphics_Expanded As Image
    End Structure

    Private mExpCol As ExpCol

    ''' <summary>
    ''' Per-row flag, set in p_Anzeigen_Tabelle_Elemente_Tab before any field of the row is drawn;
    ''' p_Datenfeld reads it for every field, so the whole row turns dark red, not only the GP
    ''' column.
    ''' </summary>
    Private mGP0_markieren As Boolean             'Kennz gesamte Pufferzeit = 0  -->  Spalte GP wird rot markiert

    ''' <summary>
    ''' Draws link arrows in the calendar. Ini and Ini_Anzeige set it up before the rows are drawn,
    ''' and Ini_AnzeigeVerweispfeileRot sets it up again before the second pass.
    ''' </summary>
    Private VerweiseAnzeigen As New clsTP_ReferTo

    ''' <summary>
    ''' Builds the two tree icons and keeps the scrollbar. The calendar starts at today with 10
    ''' pixels per day, which Kalender_Skalierung reports as 5.
    ''' </summary>
    Public Sub New(Kalender_VScrollBar As VScrollBar)
        Dim gr As clsTP_Graphics = New clsTP_Graphics
        mExpCol.graphics_Collapsed = gr.CreateGraphics(1)
        mExpCol.graphics_Expanded = gr.CreateGraphics(2)
        gr = Nothing

        _VScrollBar = Kalender_VScrollBar

        mKalenderStart = Today
        mPixels_Pro_Tag = 10
    End Sub

    ''' <summary>
    ''' Layout of one table column: X0 is its left edge, Breite its width in pixels, Titel the
    ''' header text, WertCode_ the column letter used to find the column, and WertTyp_ a type number
    ''' set per letter.
    ''' </summary>
    Public Structure strucSpalten
        Dim X0 As Integer
        Dim Breite As Integer
        Dim Titel As String
        Dim WertCode_ As String
        Dim WertTyp_ As Integer
    End Structure
    ''' <summary>
    ''' Turns a string of column letters into the column table: "NCT" yields Nr., Code and
    ''' Vorgangsname with X0 0, 35 and 100. At least one letter is needed, because mSpalten(0) is
    ''' written afterwards. A letter not listed still takes a slot; ReDim Preserve leaves that slot
    ''' with its earlier values, or with zero width and no title if the slot is new.
    ''' </summary>
    Public Sub p_DatentabelleSetzen(ByVal SpaltenCode As String)
        ReDim Preserve mSpalten(SpaltenCode.Length - 1)
        Dim sp As String
        Dim i As Integer
        For i = 0 To SpaltenCode.Length - 1
            sp = SpaltenCode.Substring(i, 1)
            Select Case sp
                Case "N" 'Elementnummer   (1..n, über TP-Datei hinaus)
                    With mSpalten(i)
                        .Breite = 35
                        .Titel = "Nr."
                        .WertCode_ = "N"
                        .WertTyp_ = 1
                    End With
                Case "C" 'Code_TP
                    With mSpalten(i)
                        .Breite = 65
                        .Titel = "Code"
                        .WertCode_ = "C"
                        .WertTyp_ = 1
                    End With
                Case "T" 'Text_TP
                    With mSpalten(i)
                        .Breite = 240
                        .Titel = "Vorgangsname"
                        .WertCode_ = "T"
                        .WertTyp_ = 1
                    End With
                Case "D" 'Dauer_TP
                    With mSpalten(i)
                        .Breite = 50
                        .Titel = "Dauer"
                        .WertCode_ = "D"
                        .WertTyp_ = 2
                    End With
                Case "V" 'Datum_Von_TP
                    With mSpalten(i)
                        .Breite = 80
                        .Titel = "Anfang"
                        .WertCode_ = "V"
                        .WertTyp_ = 3
                    End With
                Case "B" 'Datum_Bis_TP
                    With mSpalten(i)
                        .Breite = 80
                        .Titel = "Ende"
                        .WertCode_ = "B"
                        .WertTyp_ = 3
                    End With
                Case "K" 'Kosten_TP
                    With mSpalten(i)
                        .Breite = 80
                        .Titel = "Betrag"
                        .WertCode_ = "K"
                        .WertTyp_ = 1
                    End With
                Case "A" 'Abh_Text
                    With mSpalten(i)
                        .Breite = 100
                        .Titel = "Abhängigkeit"
                        .WertCode_ = "A"
                        .WertTyp_ = 1
                    End With
                Case "P" 'Puffer
                    With mSpalten(i)
                        .Breite = 35
                        .Titel = "FP"
                        .WertCode_ = "P"
                        .WertTyp_ = 2
                    End With
                Case "G" 'Gesamtpuffer
                    With mSpalten(i)
                        .Breite = 40
                        .Titel = "GP"
                        .WertCode_ = "G"
                        .WertTyp_ = 2
                    End With
            End Select
        Next i
        ' Left edges are cumulative: each X0 is the previous X0 plus the previous width.
        mSpalten(0).X0 = 0
        Dim iSp As Integer
        For iSp = 1 To mSpalten.Length - 1
            mSpalten(iSp).X0 = mSpalten(iSp - 1).X0 + mSpalten(iSp - 1).Breite
        Next iSp

        'Indexnummer des Arrays mSpalten ermitteln, in der der Sammelvorgang-Symbol angezeigt werden soll
        For iSp = 0 To mSpalten.Length - 1
            With mSpalten(iSp)
                If .WertCode_ = "T" Then
                    mExpCol.SpIndex = iSp
                    ' The icon sits 4 px into the text column, and its hit strip is 9 px wide.
                    ' Without a T column, mExpCol keeps whatever position it had before.
                    mExpCol.X = .X0 + 4
                    mExpCol.W = 9
                    Exit For
                End If
            End With
        Next
    End Sub
    'Returns the Size in Pixels of Tabelle
    Public ReadOnly Property Initialisierung_Breite_Datentabelle() As Integer
        Get
            ' Total table width is the sum of all column widths plus one pixel, so "NCT" gives 35
            ' + 65 + 240 + 1 = 341.
            Dim Breite As Integer
            Dim i As Integer
            Breite = 0
            For i = 1 To mSpalten.Length
                Breite = Breite + mSpalten(i - 1).Breite
            Next i

            Return Breite + 1

        End Get
    End Property

    'Returns the Size in Pixels in one single Row
    Default Public ReadOnly Property Initialisierung_Höhe_Datenzeile(ByVal PicBox As PictureBox) As Integer
        Get
            ' Default indexed property: measures the row height on a Graphics made from the given
            ' PictureBox, the same way the Resize_ methods do.
            Dim h0 As Integer
            Using g As Graphics = PicBox.CreateGraphics
                h0 = p_Zeilenhöhe(g)
            End Using
            Return h0

        End Get
    End Property


    ''' <summary>
    ''' Height of one calendar header row, measured as p_Zeilenhöhe measures rows. It needs no
    ''' Resize, because frmMain reads it from its constructor.
    ''' </summary>
    Public ReadOnly Property Kalender_Messstrichhöhe As Integer
        Get
            ' A 1 x 1 bitmap supplies the Graphics, so the height can be measured before any
            ' control is shown.
            Using b As New Bitmap(1, 1), g As Graphics = Graphics.FromImage(b)
                Return p_Zeilenhöhe(g)
            End Using
        End Get
    End Property

    ''' <summary>
    ''' Stores the box size and how many whole rows fit: a 200 px high box with 18 px rows gives 200
    ''' \ 18 = 11. Each box's Resize_ method must run after that box changes size and before it is
    ''' painted, because the drawing code reads only these fields.
    ''' </summary>
    Public Sub Resize_TabKopf(ByVal picBox As PictureBox)
        Using g As Graphics = picBox.CreateGraphics
            mTabK_Breite = g.VisibleClipBounds.Width
            mTabK_Höhe = g.VisibleClipBounds.Height
            mTabK_Zeilenhöhe = p_Zeilenhöhe(g)
            mTabK_Zeilenanzahl = mTabK_Höhe \ mTabK_Zeilenhöhe
        End Using
    End Sub
    ''' <summary>
    ''' mTab_Zeilenanzahl set here caps the table row loop and the scrollbar range, and it is what
    ''' Tabelle_Zeilenanzahl returns.
    ''' </summary>
    Public Sub Resize_Tab(ByVal picBox As PictureBox)
        Using g As Graphics = picBox.CreateGraphics
            mTab_Breite = g.VisibleClipBounds.Width
            mTab_Höhe = g.VisibleClipBounds.Height
            mTab_Zeilenhöhe = p_Zeilenhöhe(g)
            mTab_Zeilenanzahl = mTab_Höhe \ mTab_Zeilenhöhe
        End Using
    End Sub
    ''' <summary>
    ''' Of these values, the header row height matters most later: the day labels sit one row height
    ''' plus one pixel down, and the milestone diamond size is derived from it.
    ''' </summary>
    Public Sub Resize_KalKopf(ByVal picBox As PictureBox)
        Using g As Graphics = picBox.CreateGraphics
            mKalK_Breite = g.VisibleClipBounds.Width
            mKalK_Höhe = g.VisibleClipBounds.Height
            mKalK_Zeilenhöhe = p_Zeilenhöhe(g)
            mKalK_Zeilenanzahl = mKalK_Höhe \ mKalK_Zeilenhöhe
        End Using
    End Sub
    ''' <summary>
    ''' mKal_Zeilenanzahl caps the calendar row loop and sets the size of the click-region arrays
    ''' built in p_Anzeigen_Kalender_Elemente.
    ''' </summary>
    Public Sub Resize_Kal(ByVal picBox As PictureBox)
        Using g As Graphics = picBox.CreateGraphics
            mKal_Breite = g.VisibleClipBounds.Width
            mKal_Höhe = g.VisibleClipBounds.Height
            mKal_Zeilenhöhe = p_Zeilenhöhe(g)
            mKal_Zeilenanzahl = mKal_Höhe \ mKal_Zeilenhöhe
        End Using
    End Sub

    ''' <summary>
    ''' Fills the header and draws a separator left of every column except the first. Each title is
    ''' then written 3 px down and 2 px into its column.
    ''' </summary>
    Public Sub Anzeigen_Tabelle_Kopf(ByVal g As Graphics)
        Dim pp As Pen
        Dim x0 As Integer
        Dim y0 As Integer
        Dim iSp As Integer
        Dim ss As String
        Dim ssMaxLen As Integer

        g.FillRectangle(mTabK_Background_Color, 0, 0, mTabK_Breite, mTabK_Höhe)

        'Vertikale Linien
        For iSp = 1 To mSpalten.Length - 1
            x0 = mSpalten(iSp).X0 - 1
            pp = pen_LightGray
            g.DrawLine(pp, x0, 0, x0, mTabK_Höhe - 1)
        Next iSp

        '1. Zeile: Text

        y0 = 3
        For iSp = 0 To mSpalten.Length - 1
            x0 = mSpalten(iSp).X0 + 2
            ss = mSpalten(iSp).Titel
            ' The last column's title is never shortened. Earlier titles lose one character at a
            ' time until they fit the column width minus 5 px, down to an empty string at worst.
            If iSp < mSpalten.Length - 1 Then
                'Textlänge messen und kürzen  - damit wird eine Grafik-Zeichenkette erzeugt, entsprechend den Proportionalabständen
                ssMaxLen = mSpalten(iSp).Breite - 5
                While Not ss = ""
                    If g.MeasureString(ss, font_SegoeUI9).Width <= ssMaxLen Then Exit While
                    ss = ss.Substring(0, ss.Length - 1)
                End While
            End If
            g.DrawString(ss, font_SegoeUI9, font_Black, x0, y0)
        Next iSp

    End Sub

    ''' <summary>
    ''' Draws the grid first and the rows after it, so highlight and text lie over the lines.
    ''' AktuellesElementIndex is an element index; AnzeigenEinfügenElement is one-based, and 0 or
    ''' less means no insertion mark.
    ''' </summary>
    Public Sub Anzeigen_Tabelle(ByVal g As Graphics,
                                ByVal AktuellesElementIndex As Integer,
                                ByVal AnzeigenEinfügenElement As Integer,
                                ByVal AnzeigenEinfügenElementDanach As Boolean)
        mDarstellungTextInGrafik = Not gDok.TP.Doc.Opt_KGT
        p_Anzeigen_Tabelle_Formular(g)
        p_Anzeigen_Tabelle_Elemente(g, AktuellesElementIndex, AnzeigenEinfügenElement, AnzeigenEinfügenElementDanach)
    End Sub
    ''' <summary>
    ''' Horizontal lines go at the bottom of each whole row; vertical lines sit one pixel left of
    ''' each column's edge, matching the header.
    ''' </summary>
    Private Sub p_Anzeigen_Tabelle_Formular(ByVal g As Graphics)
        Dim y0 As Integer
        Dim pp As Pen
        Dim i As Integer
        Dim x0 As Integer

        'horizontale Linien
        For i = 1 To mTab_Zeilenanzahl
            y0 = i * mTab_Zeilenhöhe
            g.DrawLine(pen_LightGray, 0, y0, mTab_Breite - 1, y0)
        Next i

        'vertikale Linien
        For i = 1 To mSpalten.Length - 1
            x0 = mSpalten(i).X0 - 1
            pp = pen_LightGray
            g.DrawLine(pp, x0, 0, x0, mTab_Höhe - 1)
        Next i

    End Sub
    Private Sub p_Anzeigen_Tabelle_Elemente(ByVal g As Graphics,
                                            ByVal AktuellesElementIndex As Integer,
                                            ByVal AnzeigenEinfügenElement As Integer,
                                            ByVal AnzeigenEinfügenElementDanach As Boolean)
        ' Tells p_Datenfeld whether to shift text in the T column 13 px right to make room for the
        ' tree icon.
        mExpCol.Use = gDok.TerminplanHatSammelvorgänge

        ' This call can reset Index_ErsteDatenzeile to 0. It must run before the highlight and the
        ' row loop below read that value.
        p_KalenderScrollbarAnzeigen(mTab_Zeilenanzahl, gDok.ElementeSichtbarAnzahl)

        'Hintergrund für aktuelles Element, außer Headline
        p_Anzeigen_Tabelle_Elemente_AktBalken(g, AktuellesElementIndex)

        Dim ElementAnzahl As Integer = gDok.ElementAnzahl
        Dim nZ As Integer = 0  'Anzahl Datenzeilen

        Dim iE As Integer
        Dim iZ0 As Integer

        ' Walks row indices from the first visible one and maps each to an element. Indices that
        ' map outside 0 to ElementAnzahl - 1 are skipped without using up a screen row, and the
        ' loop stops once all visible rows are filled.
        iZ0 = Index_ErsteDatenzeile    'erste darstellbare Zeile
        For iZ As Integer = iZ0 To ElementAnzahl - 1
            If nZ >= mTab_Zeilenanzahl Then Exit For
            iE = gDok.ElementIndex_von_ZeileIndex(iZ)
            If iE >= 0 And iE < gDok.ElementAnzahl Then
                'Trennlinien nach jedem 5. Element
                p_Anzeigen_Tabelle_Trennlinie5(g, iE, nZ)

                'nach fester Zeile 3, 8, 12 .. anzeigen;
                Dim yZeile As Integer = nZ * mTab_Zeilenhöhe + 3

                ' yZeile above used nZ before this increment: the third screen row (nZ = 2) with
                ' 18 px rows gets its text at y = 2 * 18 + 3 = 39.
                nZ = nZ + 1

                ' The red insertion line goes at the top edge of the target row, or at its bottom
                ' edge when AnzeigenEinfügenElementDanach is set; a value of 5 marks element index
                ' 4.
                If AnzeigenEinfügenElement > 0 Then
                    'Einfügemarke anzeigen
                    If iE = AnzeigenEinfügenElement - 1 Then
                        Dim Y As Integer = (nZ - 1) * mTab_Zeilenhöhe
                        If AnzeigenEinfügenElementDanach Then Y = Y + mTab_Zeilenhöhe
                        g.DrawLine(Pens.Red, 0, Y, mTab_Breite - 1, Y)
                    End If
                End If

                p_Anzeigen_Tabelle_Elemente_Tab(g, iE, yZeile)
            End If
        Next iZ

    End Sub

    ''' <summary>
    ''' Gathers the text for every column of one element and draws it. Strings left Nothing are
    ''' skipped by p_Datenfeld, so an empty cell needs no special case. A summary task with no
    ''' subtasks left shows only its number and tree icon.
    ''' </summary>
    Private Sub p_Anzeigen_Tabelle_Elemente_Tab(ByVal g As Graphics, ByVal iE As Integer, ByVal yZeile As Integer)
        Dim E As clsTP.E_Element = gDok(iE)
        Dim et As clsTP.enumElementTyp = gDok.ElementTyp(iE)

        Dim isSammelvorgang As Boolean = et = clsTP.enumElementTyp.Sammelvorgang
        Dim isTeilvorgang As Boolean = et = clsTP.enumElementTyp.Teilvorgang

        Dim TextPrefix As String = Nothing    'Hilfsstring für Einrückung Teilvorgang
        If isTeilvorgang Then
            ' Four spaces indent the code and text of subtasks.
            TextPrefix = "    "    '4 Leerzeichen
        End If

        mGP0_markieren = False

        Dim sElementNr As String
        Dim sCode As String
        Dim sText As String
        Dim sVon As String
        Dim sBis As String
        Dim sDauer As String
        Dim sBetrag As String
        Dim sAbh As String
        Dim sPuffer As String
        Dim sGesamtPuffer As String

        ' The number column shows the one-based element index, so it need not match the row
        ' position on screen.
        sElementNr = (1 + iE).ToString

        'Initalize with empty Value
        sCode = Nothing
        sText = Nothing
        sVon = Nothing
        sBis = Nothing
        sDauer = Nothing
        sBetrag = Nothing
        sAbh = Nothing
        sPuffer = Nothing
        sGesamtPuffer = Nothing

        Dim ErstesDatumSpalte As Integer = 1   'VAnfang und Ende in 2 Zeilen

        With E
            If isSammelvorgang AndAlso gDok.AnzahlTeilvorgängeInSammelvorgang(iE) = 0 Then
                'Sammelvorgang leer, keine Teilvorgänge mehr drin
            Else
                sCode = TextPrefix & .Code
                sText = TextPrefix & .Text

                Dim E_VonDatum As Date = gDok.DatumVon(iE)
                Dim E_BisDatum As Date = gDok.DatumBis(iE)
                sVon = p_Anzeigen_Tab_Elemente_Datum(E_VonDatum)
                sBis = p_Anzeigen_Tab_Elemente_Datum(E_BisDatum)

                'bei Sammelvorgang kann es vorkommen (Importdatei), dass die aufsummierte Dauer <> Differenz Anfang -Ende ist
                Dim td As Integer = .Dauer
                Dim fTage As Boolean = .FTage
                If isSammelvorgang Then
                    ' For summary tasks, the shown duration is recounted as working days between
                    ' the start and end dates instead of being taken from Dauer.
                    td = gDok.AnzahlArbeitstage(E_VonDatum, E_BisDatum)
                End If
                ' A zero duration hides both the end date and the duration. Otherwise the suffix
                ' is " fT" when FTage is set and " T" when it is not, for example "5 T".
                If td = 0 Then
                    sBis = Nothing
                    sDauer = Nothing
                Else
                    sDauer = td.ToString
                    If fTage = True Then
                        sDauer = sDauer + " fT"
                    Else
                        sDauer = sDauer + " T"
                    End If
                End If

                Dim Betrag As Double = gDok.Betrag(iE)
                ' Zero amounts stay blank.
                If Betrag <> 0 Then
                    sBetrag = p_Anzeigen_Tab_Elemente_Betrag(Betrag)
                End If

                sAbh = .Abh_Text

                ' Float values are fetched only when their column is configured, and only for
                ' elements where IstVorgang is True; for other elements they stay blank. A
                ' negative free float shows "?".
                If p_SpalteSichtbar("P") Then
                    If .IstVorgang Then
                        Dim pp As Integer = gDok.Puffer(iE)
                        If pp >= 0 Then
                            sPuffer = pp.ToString
                        Else
                            sPuffer = "?"
                        End If
                    End If
                End If

                If p_SpalteSichtbar("G") Then
                    If .IstVorgang Then
                        Dim gp As Integer = gDok.PufferGesamt(iE)
                        ' A total float of -2 shows "*"; any other negative value shows "?".
                        If gp >= 0 Then
                            sGesamtPuffer = gp.ToString
                        ElseIf gp = -2 Then
                            sGesamtPuffer = "*"
                        Else
                            sGesamtPuffer = "?"
                        End If
                        ' Only a total float of exactly 0 turns the red marking on.
                        mGP0_markieren = gp = 0
                    Else
                        sGesamtPuffer = Nothing
                    End If
                End If

            End If
        End With

        ' Summary tasks get the collapsed icon when Verbergen is set and the expanded one
        ' otherwise, drawn at mExpCol.X and 2 px below the text line.
        If isSammelvorgang Then

            Dim gr As Image
            If E.Verbergen Then
                gr = mExpCol.graphics_Collapsed
            Else
                gr = mExpCol.graphics_Expanded
            End If
            g.DrawImage(gr, New Point(mExpCol.X, yZeile + 2))
        End If
        E = Nothing

        p_Datenfeld(g, yZeile, "N", sElementNr)
        p_Datenfeld(g, yZeile, "C", sCode)
        p_Datenfeld(g, yZeile, "T", sText, 0, isSammelvorgang)      'Fett wenn Sammelvorgang
        p_Datenfeld(g, yZeile, "D", sDauer, 1, isSammelvorgang)     'Fett wenn Sammelvorgang

        If ErstesDatumSpalte Then
            'Anfang und Ende in 2 Zeilen,  d-m-y

            If sVon IsNot Nothing AndAlso sVon.Length > 2 Then
                ' Dates arrive as a two-letter weekday, two spaces and dd.MM.yy. The weekday is
                ' written left-aligned; Substring(4) takes the date part, which is written
                ' right-aligned in the same cell.
                Dim VVon1 As String = sVon.Substring(0, 2)
                Dim VVon2 As String = sVon.Substring(4)
                p_Datenfeld(g, yZeile, "V", VVon1, 0)
                p_Datenfeld(g, yZeile, "V", VVon2, 1)
            Else
                p_Datenfeld(g, yZeile, "V", sVon, 1)
            End If

            If sBis IsNot Nothing AndAlso sBis.Length > 2 Then
                Dim VBis1 As String = sBis.Substring(0, 2)
                Dim VBis2 As String = sBis.Substring(4)
                p_Datenfeld(g, yZeile, "B", VBis1, 0)
                p_Datenfeld(g, yZeile, "B", VBis2, 1)
            Else
                p_Datenfeld(g, yZeile, "B", sBis, 1)
            End If
        Else
            'Anfang und Ende in einer Zeile  DD.MM.YYY
            p_Datenfeld(g, yZeile, "V", sVon, 1)
            p_Datenfeld(g, yZeile, "B", sBis, 1)
        End If

        p_Datenfeld(g, yZeile, "K", sBetrag, 1, isSammelvorgang)    'Fett, wenn Sammelvorgang
        p_Datenfeld(g, yZeile, "A", sAbh, 0)
        p_Datenfeld(g, yZeile, "P", sPuffer, 0)
        p_Datenfeld(g, yZeile, "G", sGesamtPuffer)

    End Sub
    ''' <summary>
    ''' True when a column with that letter is configured, found by linear search over mSpalten.
    ''' </summary>
    Private Function p_SpalteSichtbar(ByVal SpaltenCode As String) As Boolean
        Dim i As Integer
        For i = 0 To mSpalten.Length - 1
            If mSpalten(i).WertCode_ = SpaltenCode Then Return True
        Next i
        Return False
    End Function
    ''' <summary>
    ''' Repeats the row walk of p_Anzeigen_Tabelle_Elemente to find the current element's screen row
    ''' and fills each of its cells in yellow, inset from the grid. It stops at the first match and
    ''' draws nothing if the element is out of view.
    ''' </summary>
    Private Sub p_Anzeigen_Tabelle_Elemente_AktBalken(ByVal g As Graphics, ByVal AktuellesElementIndex As Integer)
        Dim ElementAnzahl As Integer = gDok.ElementAnzahl
        Dim nZ As Integer = 0  'Anzahl Datenzeilen

        Dim iE As Integer
        Dim iZ0 As Integer

        iZ0 = Index_ErsteDatenzeile    'erste darstellbare Zeile
        For iZ As Integer = iZ0 To ElementAnzahl - 1
            If nZ >= mTab_Zeilenanzahl Then Exit For
            iE = gDok.ElementIndex_von_ZeileIndex(iZ)
            If iE >= 0 And iE < gDok.ElementAnzahl Then
                Dim yZeile As Integer = nZ * mTab_Zeilenhöhe + 3

                nZ = nZ + 1

                If iE = AktuellesElementIndex Then
                    Dim B1 As Brush = brush_TabAktuell
                    Dim x0 As Integer
                    Dim y0 As Integer
                    Dim w0 As Integer
                    Dim h0 As Integer

                    For iSp As Integer = 0 To mSpalten.Length - 1
                        x0 = mSpalten(iSp).X0 + 1
                        w0 = mSpalten(iSp).Breite - 3
                        y0 = yZeile - 1
                        h0 = mTab_Zeilenhöhe - 3
                        g.FillRectangle(B1, x0, y0, w0, h0)
                    Next iSp
                    Exit Sub

                End If
            End If
        Next iZ

    End Sub

    ''' <summary>
    ''' Takes the date's weekday name in the current culture and cuts it to two letters, then adds
    ''' two spaces and the date as dd.MM.yy. p_Anzeigen_Tabelle_Elemente_Tab relies on this layout
    ''' when it splits the string at index 4.
    ''' </summary>
    Private Function p_Anzeigen_Tab_Elemente_Datum(ByVal Datum As Date) As String
        Return WeekdayName(Weekday(Datum, vbMonday), False, vbMonday).Substring(0, 2) + "  " + Datum.ToString("dd.MM.yy")
    End Function

    ''' <summary>
    ''' Rounds to whole units and adds the culture's group separator; 12345.6 becomes 12,346 in an
    ''' English culture.
    ''' </summary>
    Private Function p_Anzeigen_Tab_Elemente_Betrag(ByVal Betrag As Double) As String
        Return Betrag.ToString("#,##0")
    End Function

    Private Sub p_Feld(ByVal g As Graphics,
                                        ByVal y As Integer,
                                        ByVal SpIndex As Integer,
                                        ByVal Text As String,
                                        Optional ByVal Ausrichtung As Integer = 0,
                                        Optional ByVal Fettdruck As Boolean = False)
        Dim f1 As Font
        If Fettdruck Then
            f1 = font_SegoeUI9_bold
        Else
            f1 = font_SegoeUI9
        End If

        Dim xExp As Integer = 0
        If mExpCol.Use AndAlso SpIndex = mExpCol.SpIndex Then
            xExp = xExp + 13
        End If

        If Text Is Nothing Then Exit Sub
        If Ausrichtung = 0 Then
            Dim x0 As Integer = mSpalten(SpIndex).X0 + 2
            Dim y0 As Integer = y - 1
            g.DrawString(Text, f1, font_Black, x0 + xExp, y0)
        ElseIf Ausrichtung = 1 Then
            Dim tl As Integer = CInt(Math.Ceiling(g.MeasureString(Text, f1).Width))
            Dim x0 As Integer = mSpalten(SpIndex).X0 + mSpalten(SpIndex).Breite - 4 - tl
            Dim y0 As Integer = y - 1
            g.DrawString(Text, f1, font_Black, x0 + xExp, y0)
        End If

    End Sub
    ''' <summary>
    ''' Draws one cell's text in the column with the given letter, and does nothing for Nothing text
    ''' or an unconfigured letter. Ausrichtung 0 writes from X0 + 2. Ausrichtung 1 measures the text
    ''' width, rounds it up and right-aligns the text so it ends 4 px before the column's right
    ''' edge. Other values draw nothing.
    ''' </summary>
    Private Sub p_Datenfeld(ByVal g As Graphics, ByVal y As Integer, ByVal SpCode As String, ByVal Text As String, Optional ByVal Ausrichtung As Integer = 0, Optional ByVal Fettdruck As Boolean = False)
        If Text Is Nothing Then Exit Sub

        Dim i As Integer
        Dim SpIndex As Integer
        For i = 0 To mSpalten.Length - 1
            If mSpalten(i).WertCode_ = SpCode Then SpIndex = i : Exit For
        Next i
        ' The loop leaves i equal to the column count only when no column matched.
        If i = mSpalten.Length Then Exit Sub


        Dim f1 As Font
        If Fettdruck Then
            f1 = font_SegoeUI9_bold
        Else
            f1 = font_SegoeUI9
        End If
        Dim b1 As SolidBrush
        If mGP0_markieren Then
            b1 = font_DarkRed
        Else
            b1 = font_Black
        End If

        Dim xExp As Integer = 0
        ' Text in the tree-icon column moves 13 px right, clear of the 9 px icon placed at X0 + 4.
        If mExpCol.Use AndAlso SpIndex = mExpCol.SpIndex Then
            xExp = xExp + 13
        End If

        If Ausrichtung = 0 Then
            Dim x0 As Integer = mSpalten(SpIndex).X0 + 2
            Dim y0 As Integer = y - 1
            g.DrawString(Text, f1, b1, x0 + xExp, y0)
        ElseIf Ausrichtung = 1 Then
            Dim tl As Integer = CInt(Math.Ceiling(g.MeasureString(Text, f1).Width))
            Dim x0 As Integer = mSpalten(SpIndex).X0 + mSpalten(SpIndex).Breite - 4 - tl
            Dim y0 As Integer = y - 1
            g.DrawString(Text, f1, b1, x0 + xExp, y0)
        End If

    End Sub
    ''' <summary>
    ''' When the global option is on, draws a dashed green line across the whole drawing area above
    ''' every fifth screen row, counted by yIx. With yIx = 5 and 18 px rows, the line is at y = 90.
    ''' Table and calendar both use this routine, and both times it places the line with the table
    ''' row height.
    ''' </summary>
    Private Sub p_Anzeigen_Tabelle_Trennlinie5(ByVal g As Graphics, ByVal iE As Integer, ByVal yIx As Integer)
        If (gOption_TrennlinieNach5Elementen) Then
            iE = yIx
            If iE > 0 AndAlso iE Mod 5 = 0 Then
                'Trennlinie
                Dim pB As Pen = New Pen(Color.Green)
                pB.DashPattern = {4, 8}
                Dim Y As Integer = yIx * mTab_Zeilenhöhe
                Dim w As Integer = g.VisibleClipBounds.Width
                g.DrawLine(pB, 0, Y, w - 1, Y)
                pB.Dispose()
            End If
        End If
    End Sub


    ''' <summary>
    ''' Fills the header and draws the row separators, then walks day by day from KalenderStart over
    ''' the whole days that fit. A 501 px wide header at 10 px per day gives (500 \ 10) - 1 = 49, so
    ''' 50 days. Day marks go in the second row and month marks in the first.
    ''' </summary>
    Public Sub Anzeigen_Kalender_Kopf(ByVal g As Graphics)
        g.FillRectangle(mTabK_Background_Color, 0, 0, mKalK_Breite, mKalK_Höhe)

        'Horizontale Linien
        For i As Integer = 1 To mKalK_Zeilenanzahl - 1
            Dim j As Integer = i * mKalK_Zeilenhöhe
            g.DrawLine(pen_LightGray, 0, j, mKalK_Breite - 1, j)
        Next

        Dim D0 As Date
        Dim iX As Integer

        D0 = mKalenderStart
        For i As Integer = 0 To (mKalK_Breite - 1) \ mPixels_Pro_Tag - 1
            iX = i * mPixels_Pro_Tag
            p_Anzeigen_Kalender_Kopf_2(g, D0, iX, mKalK_Zeilenhöhe + 1)
            p_Anzeigen_Kalender_Kopf_1(g, D0, iX, 0)
            D0 = D0.AddDays(1)
        Next i

    End Sub
    ''' <summary>
    ''' Only the first day of a month gets a black full-height line and a month label. At 6 px per
    ''' day or more the label shows the full month name and year; below that it is abbreviated. From
    ''' 8 px per day the label is moved to at least x = 85.
    ''' </summary>
    Private Sub p_Anzeigen_Kalender_Kopf_1(ByVal g As Graphics, ByVal Datum As Date, ByVal x As Integer, ByVal y As Integer)
        Dim pG As Pen
        Dim px As Integer
        Dim sS As String

        If Datum.Day = 1 Then
            pG = pen_Black
            g.DrawLine(pG, x, y, x, mKalK_Höhe - 1)
            If mPixels_Pro_Tag >= 8 Then
                px = Math.Max(x, 85)
            Else
                px = x
            End If
            If mPixels_Pro_Tag >= 6 Then
                sS = Datum.ToString("MMMM yyyy")
            Else
                sS = Datum.ToString("MMM yy")
            End If
            g.DrawString(sS, font_SegoeUI9, font_Black, px + 4, 2)
        End If


    End Sub
    ''' <summary>
    ''' From 4 px per day, days get a line and a number: every day at 20 px or more, otherwise only
    ''' Mondays, which are drawn darker. Below 4 px, only a Monday falling on day 1 to 7 of a month
    ''' is marked, with "W" and the week number from DateTime_GetWeekOfYear.
    ''' </summary>
    Private Sub p_Anzeigen_Kalender_Kopf_2(ByVal g As Graphics, ByVal Datum As Date, ByVal x As Integer, ByVal y As Integer)

        If mPixels_Pro_Tag >= 4 Then
            Dim pG As Pen
            Dim pB As SolidBrush
            If Datum.DayOfWeek = System.DayOfWeek.Monday Then
                pG = pen_Gray
                pB = font_Black
            Else
                pG = pen_LightGray
                pB = font_Gray
            End If

            Dim sS As String
            sS = Datum.Day.ToString + "."

            Dim TagBeschriften As Boolean
            If mPixels_Pro_Tag >= 20 Then
                TagBeschriften = True
            Else
                TagBeschriften = (Datum.DayOfWeek = System.DayOfWeek.Monday)
            End If

            If TagBeschriften Then
                g.DrawLine(pG, x, y, x, mKalK_Höhe - 1)
                g.DrawString(sS, font_SegoeUI8, pB, x + 2, y + 2)
            End If

        Else
            If Datum.DayOfWeek = System.DayOfWeek.Monday AndAlso (Datum.Day >= 1 And Datum.Day <= 7) Then
                Dim sS As String = DateTime_GetWeekOfYear(Datum)
                Dim pG As Pen
                pG = pen_Black
                g.DrawLine(pG, x, y, x, mKalK_Höhe - 1)
                sS = String.Format("W {0}", sS)
                g.DrawString(sS, font_SegoeUI8, font_Black, x + 2, y + 2)
            End If

        End If

    End Sub

    ''' <summary>
    ''' Paints the calendar grid, then the elements. The three ByRef arguments come back as new
    ''' arrays of click regions, one per drawn row, plus their count. MPosX and MPosY are passed on
    ''' to the red link pass.
    ''' </summary>
    Public Sub Anzeigen_Kalender(ByVal g As Graphics, ByVal AktuellesElementIndex As Integer, ByVal MPosX As Integer, ByVal MPosY As Integer, ByRef _KalBlk_Rect() As RectangleF, ByRef _KalBlk_EId() As Integer, ByRef _KalBlk_Anz As Integer)
        mDarstellungTextInGrafik = Not gDok.TP.Doc.Opt_KGT

        p_Anzeigen_Kalender_Formular(g)
        p_Anzeigen_Kalender_Elemente(g, AktuellesElementIndex, MPosX, MPosY, _KalBlk_Rect, _KalBlk_EId, _KalBlk_Anz)
    End Sub
    ''' <summary>
    ''' The past band's width is the number of days from KalenderStart to today times pixels per
    ''' day. A start three days before today at 10 px per day gives a 30 px band ending in the past
    ''' line at x = 30; a start of today or later draws no band.
    ''' </summary>
    Private Sub p_Anzeigen_Kalender_Formular(ByVal g As Graphics)
        Dim tgl As Integer      'Anzahl Tage Vergangenheit
        tgl = (Today - mKalenderStart).Days

        If tgl > 0 Then
            'Vergangenheit
            Dim xV As Integer = 0
            Dim y0 As Integer = 0
            Dim w0 As Integer = mPixels_Pro_Tag * tgl
            Dim h0 As Integer = mKal_Höhe - y0

            g.FillRectangle(mKal_Past_Background, xV, y0, w0, h0)
            g.DrawLine(mKal_Past_Line, xV + w0, y0, xV + w0, y0 + h0)
        End If

        'Wochenende/Feiertag
        Dim tx As Integer = (mKal_Breite - 1) \ mPixels_Pro_Tag
        ' The loop runs from 0 to tx inclusive, one day more than the header loop, so a partly
        ' visible last day is filled too.
        Dim D0 As Date = mKalenderStart
        Dim X0 As Integer

        For i As Integer = 0 To tx
            X0 = i * mPixels_Pro_Tag

            ' Non-working days are filled full height: holidays in the holiday colour, all other
            ' non-working days in the weekend colour.
            If gDok.IstArbeitstag(D0) = False Then
                'Kein Arbeitstag (Wochenende / Feiertag)
                Dim B1 As Brush
                If gDok.IstFeiertag(D0) Then
                    B1 = brush_FF_FT
                Else
                    B1 = brush_FF_SS
                End If
                g.FillRectangle(B1, X0, 0, mPixels_Pro_Tag, mKal_Höhe - 1)
            End If
            D0 = D0.AddDays(1)
        Next i

        'horizontale Linien
        For i As Integer = 0 To mKal_Zeilenanzahl
            ' Lines are drawn from y = 0 down to the bottom of the last whole row.
            Dim y0 As Integer = i * mKal_Zeilenhöhe
            g.DrawLine(pen_LightGray, 0, y0, mKal_Breite - 1, y0)
        Next i

        'vertikale Linien
        tx = (mKal_Breite - 1) \ mPixels_Pro_Tag
        D0 = mKalenderStart
        For i As Integer = 0 To tx
            X0 = i * mPixels_Pro_Tag
            Dim IstMontag As Boolean = D0.DayOfWeek = System.DayOfWeek.Monday
            Dim pP As Pen
            If IstMontag Then
                pP = pen_Gray
            Else
                pP = pen_LightGray
            End If
            ' The day line where the past band ends uses the past-line pen. At 2 px per day or
            ' less, only Monday lines are drawn.
            If tgl > 0 AndAlso i = tgl Then
                pP = mKal_Past_Line
            End If

            If mPixels_Pro_Tag > 2 Or IstMontag Then
                g.DrawLine(pP, X0, 0, X0, mKal_Höhe - 1)
            End If

            D0 = D0.AddDays(1)
        Next i

    End Sub
    ''' <summary>
    ''' Lays out each visible element as a milestone diamond, a summary bracket or a task bar. For
    ''' each drawn row it records a click region and the arrow geometry, then draws links in two
    ''' passes, adds the optional text and finally draws the rubber line. The row walk and stop
    ''' condition match the table, so the rows line up.
    ''' </summary>
    Private Sub p_Anzeigen_Kalender_Elemente(ByVal g As Graphics, ByVal AktuellesElementIndex As Integer, ByVal MausPosX As Integer, ByVal MausPosY As Integer, ByRef _KalBlk_Rect() As RectangleF, ByRef _KalBlk_EId() As Integer, ByRef _KalBlk_Anz As Integer)
        VerweiseAnzeigen.Ini(mKal_Zeilenhöhe, mPixels_Pro_Tag, gDefault_Farbe_Verweis, 1, 10)
        VerweiseAnzeigen.Ini_Anzeige()

        ' The loop below runs at most ElementAnzahl times and stores one arrow record per drawn
        ' row, so the array sized here is large enough.
        ReDim mVerweispfeileRot(gDok.ElementAnzahl - 1)
        mVerweispfeileRot_anz = 0

        'Anzeigebereiche für Elemente im Kalender (für Klick auf Kalender)
        ReDim _KalBlk_Rect(mKal_Zeilenanzahl - 1)
        ' Each drawn row adds exactly one click region, and drawing stops once the calendar's row
        ' count is reached, so these arrays never fill past their size.
        ReDim _KalBlk_EId(mKal_Zeilenanzahl - 1)
        _KalBlk_Anz = 0

        Dim ElementAnzahl As Integer = gDok.ElementAnzahl

        'ElementBlock oder Hilfslinie
        p_Anzeigen_Kalender_Elemente_AktBalken(g, AktuellesElementIndex)

        Dim nZ As Integer = 0

        Dim iE As Integer
        Dim iZ0 As Integer

        iZ0 = Index_ErsteDatenzeile    'erste darstellbare Zeile
        For iZ As Integer = iZ0 To ElementAnzahl - 1
            If nZ >= mKal_Zeilenanzahl Then Exit For

            iE = gDok.ElementIndex_von_ZeileIndex(iZ)
            If iE >= 0 And iE < gDok.ElementAnzahl Then
                'Trennlinien nach jedem 5. Element
                p_Anzeigen_Tabelle_Trennlinie5(g, iE, nZ)

                Dim E As clsTP.E_Element = gDok(iE)
                Dim y As Single = nZ * mKal_Zeilenhöhe
                nZ = nZ + 1
                Dim Anfang As Date
                Dim Ende As Date
                Dim mstein As Boolean = False  'Kennz Meilenstein
                With gDok(iE)
                    Anfang = gDok.DatumVon(iE)
                    ' Elements with a positive Dauer and summary tasks are drawn as spans; all
                    ' others are milestones at their start date. A summary task whose end lies
                    ' before its start is drawn one day wide.
                    If .Dauer > 0 Or gDok.ElementTyp(iE) = clsTP.enumElementTyp.Sammelvorgang Then
                        Ende = gDok.DatumBis(iE)
                        If gDok.ElementTyp(iE) = clsTP.enumElementTyp.Sammelvorgang AndAlso Ende < Anfang Then
                            Ende = Anfang
                        End If
                    Else
                        mstein = True
                        Ende = Anfang
                    End If
                End With

                Dim x1 As Single
                Dim x2 As Single
                Dim dx As Single = 0
                If mstein Then
                    Dim Xstein As Single
                    ' A milestone is a diamond whose width and height are the calendar header row
                    ' height minus 6. Its top is 3 px below the row top and it is centred on the
                    ' left edge of its day. An element colour from Farbe replaces the default
                    ' brush, and such a brush is disposed after use.
                    Xstein = (Anfang - mKalenderStart).Days * mPixels_Pro_Tag
                    x1 = Xstein
                    x2 = Xstein
                    Dim b As SolidBrush = brush_Meilenstein
                    If E.Farbe IsNot Nothing Then
                        Dim clr As Color = myColorARGB(E.Farbe)
                        If clr <> Nothing Then
                            b = New SolidBrush(clr)
                        End If
                    End If

                    Dim px, py, pDx, pDy As Single

                    px = Xstein
                    py = y + 3.0F
                    pDx = mKalK_Zeilenhöhe - 6
                    pDy = pDx
                    Dim pts(3) As PointF
                    pts(0) = New PointF(px, py)
                    pts(1) = New PointF(px + pDx / 2.0F, py + pDy / 2.0F)
                    pts(2) = New PointF(px, py + pDy)
                    pts(3) = New PointF(px - pDx / 2.0F, py + pDy / 2.0F)
                    g.FillPolygon(b, pts)
                    If b IsNot brush_Meilenstein Then b.Dispose()

                    'Bereich merken (Klick)
                    _KalBlk_Rect(_KalBlk_Anz) = New RectangleF(px - pDx / 2.0F, py, pDx, pDy)
                    _KalBlk_EId(_KalBlk_Anz) = iE
                    _KalBlk_Anz = _KalBlk_Anz + 1
                Else

                    ' The end day is included: start at day 2 and end at day 4 from KalenderStart,
                    ' at 10 px per day, give x1 = 20 and x2 = 50, three days wide. dx stays 0
                    ' here, so bX = x1 and bW = x2 - x1.
                    x1 = (Anfang - mKalenderStart).Days * mPixels_Pro_Tag
                    x2 = (Ende - mKalenderStart).Days * mPixels_Pro_Tag + mPixels_Pro_Tag

                    'Balken
                    Dim B2 As SolidBrush
                    If gDok.ElementTyp(iE) = clsTP.enumElementTyp.Sammelvorgang Then
                        B2 = brush_Sammelvorgang
                    Else
                        B2 = brush_Vorgang
                        If E.Farbe IsNot Nothing Then
                            Dim clr As Color = myColorARGB(E.Farbe)
                            If clr <> Nothing Then
                                B2 = New SolidBrush(clr)
                            End If
                        End If
                    End If
                    Dim bX As Single = x1 + dx
                    ' The bar is inset 5 px from the row top and is 9 px shorter than the row.
                    Dim bY As Single = y + 5
                    Dim bW As Single = (x2 - dx) - (x1 + dx)
                    Dim bH As Single = mKal_Zeilenhöhe - 9

                    ' Summary tasks are drawn as a bracket. A horizontal band one fifth of the bar
                    ' height thick (rounded, so 12 / 5 gives 2) sits at the top when expanded and
                    ' in the middle when collapsed, with a post of the same width at each end.
                    If gDok.ElementTyp(iE) = clsTP.enumElementTyp.Sammelvorgang Then
                        Dim p0 As Single = bH / 5.0F
                        p0 = CInt(p0)

                        Dim Y1 As Single
                        Dim p1 As Integer = 2
                        If gDok(iE).Verbergen Then
                            Y1 = bY + (bH - p0) / 2
                        Else
                            Y1 = bY + p1 / 2
                        End If
                        g.FillRectangle(B2, bX, Y1, bW, p0)
                        Dim Ys As Single = bY + p1 / 2
                        Dim Y2 As Single = bH - p1
                        g.FillRectangle(B2, bX, Ys, p0, Y2)
                        g.FillRectangle(B2, bX + bW - p0, Ys, p0, Y2)

                        'Bereich merken (Klick)
                        _KalBlk_Rect(_KalBlk_Anz) = New RectangleF(bX, bY, bW, bH)
                        _KalBlk_EId(_KalBlk_Anz) = iE
                        _KalBlk_Anz = _KalBlk_Anz + 1

                    Else

                        ' Non-working days are left hollow only when one of the two options is on
                        ' and the element does not count in FTage; such bars are drawn by
                        ' p_Anzeigen_Kalender_Elemente_Balken.
                        Dim Balkenfuellung As Boolean = (gDok.TP.Doc.Opt_LBFT Or gDok.TP.Doc.Opt_LBWE) And Not E.FTage
                        If Balkenfuellung Then
                            p_Anzeigen_Kalender_Elemente_Balken(g, B2, bX, bY, bW, bH, x1, x2, mPixels_Pro_Tag, Anfang, gDok.TP.Doc.Opt_LBFT, gDok.TP.Doc.Opt_LBWE)
                        Else
                            'Balken als Rechteck/Quadrat; immer

                            g.FillRectangle(B2, bX, bY, bW, bH)
                        End If
                        ' Only the brush made for the element's own colour is disposed.
                        If B2 IsNot brush_Vorgang Then B2.Dispose()
                        ' The duration label is centred on the bar, with "*" appended when FTage
                        ' is set. With a hollow bar, or an element colour that is light or
                        ' missing, the text is black with a white offset outline. For a dark
                        ' colour, whose gray tone has a red channel below 128, it is white with a
                        ' black shadow.
                        If gOption_DauerImKalenderAnzeigen Then
                            'Balken mit Dauer
                            Dim sD As String = E.Dauer.ToString
                            If E.FTage Then
                                sD = sD + "*"
                            End If
                            Dim sS As SizeF = g.MeasureString(sD, font_SegoeUI9)
                            Dim sX As Single = bX + (bW - sS.Width) / 2.0F
                            Dim sY As Single = bY + (bH - sS.Height) / 2.0F

                            Dim fav1 As Boolean = True
                            If E.Farbe <> Nothing Then
                                Dim fav As Color = myColorARGB(E.Farbe)
                                If fav <> Nothing Then
                                    fav = myColorGrayTone(fav)
                                    If fav.R < 128 Then
                                        fav1 = False
                                    End If
                                End If
                            End If

                            If Balkenfuellung Or fav1 Then

                                g.DrawString(sD, font_SegoeUI9, Brushes.White, sX - 1, sY - 1)
                                g.DrawString(sD, font_SegoeUI9, Brushes.White, sX + 1, sY + 1)
                                g.DrawString(sD, font_SegoeUI9, Brushes.Black, sX, sY)
                            Else

                                Dim fg_font As Brush = Brushes.Black
                                Dim fg_back As Brush = Brushes.White
                                If E.Farbe <> Nothing Then
                                    Dim fav As Color = myColorARGB(E.Farbe)
                                    If fav <> Nothing Then
                                        fav = myColorGrayTone(fav)
                                        If fav.R < 128 Then
                                            fg_font = Brushes.White
                                            fg_back = Brushes.Black
                                        End If
                                    End If
                                End If
                                g.DrawString(sD, font_SegoeUI9, fg_back, sX + 1, sY + 1)
                                g.DrawString(sD, font_SegoeUI9, fg_font, sX, sY)
                            End If
                        End If

                        'Bereich merken (Klick)
                        _KalBlk_Rect(_KalBlk_Anz) = New RectangleF(bX, bY, bW, bH)
                        _KalBlk_EId(_KalBlk_Anz) = iE
                        _KalBlk_Anz = _KalBlk_Anz + 1

                    End If
                End If

                'Pfeile mit kleinem Pfeilkopf und Text  - Sonderform Rot
                VerweiseAnzeigen.Show(g, x1, y, x2, y + mKal_Zeilenhöhe, dx, iE)
                'Pfeile werden im nächsten Schritt angezeigt. Sonst überdeckt Balken

                With mVerweispfeileRot(mVerweispfeileRot_anz)
                    ' The geometry just passed to the first arrow pass is stored here for the red
                    ' pass after the loop.
                    .Ex1 = x1
                    .Ey1 = y
                    .Ex2 = x2
                    .Ey2 = y + mKal_Zeilenhöhe
                    .ExR = dx
                    .E_ix = iE
                End With
                mVerweispfeileRot_anz += 1

                'eingeschalteter Optionsparameter mTextInGrafikDarstellen?
                If mDarstellungTextInGrafik Then
                    'Element-Text in Grafik darstellen
                    Dim x As Single
                    Dim y1 As Single
                    Dim txt As String
                    'Ab Textstart Anzeigenfenster?
                    x = x2 - dx + mKal_Zeilenhöhe

                    y1 = y + 1

                    ' The element text starts one row height right of the bar end. Rows where that
                    ' point is at x 3 or less are skipped, which also drops the text for bars that
                    ' end left of the visible area.
                    If x <= 3 Then Continue For   'kein Platz mehr für Text

                    'Text anzeigen
                    txt = gDok(iE).TextInGrafik

                    g.DrawString(txt, font_SegoeUI9, brush_Black, x, y1)

                End If

            End If
        Next iZ

        'Abhängigkeitsinfos anzeigen
        VerweiseAnzeigen.Ini_AnzeigeVerweispfeileRot(MausPosX, MausPosY, gDefault_Farbe_Verweis_Rot, 1, 10)

        ' Second pass, over every stored row, using the red settings and the current mouse
        ' position.
        For i As Integer = 0 To mVerweispfeileRot_anz - 1
            With mVerweispfeileRot(i)
                VerweiseAnzeigen.Show(g, .Ex1, .Ey1, .Ex2, .Ey2, .ExR, .E_ix)
            End With
        Next i

        'Abhängigkeiten erstellen: aktive Gummilinie (Linie zwischen Mittelpunkten der Elemente)
        p_Anzeigen_Kalender_Gummilinie(g)

    End Sub

    ''' <summary>
    ''' Fills a task bar day by day, leaving weekend and holiday days as top and bottom outlines
    ''' only. E_Tage is the span in days; a one-day bar is filled whole. Otherwise the first and
    ''' last days are always filled, and the loop checks days 1 to E_Tage - 2. A three-day bar at 10
    ''' px per day fills x 0 to 10, checks the day at 10, then fills 20 to 30.
    ''' </summary>
    Private Sub p_Anzeigen_Kalender_Elemente_Balken(ByVal g As Graphics,
        ByVal E_brush As Brush,
        ByVal x As Single, ByVal y As Single, ByVal w As Single, ByVal h As Single,
        ByVal E_x1 As Single, ByVal E_x2 As Single,
        ByVal PixProTag As Single, ByVal VonDatum As Date, ByVal LBFT As Boolean, ByVal LBWE As Boolean)

        ' Single divided by Single, rounded to Integer on assignment.
        Dim E_Tage As Integer = (E_x2 - E_x1) / PixProTag
        If E_Tage = 1 Then
            'eine Zelle
            g.FillRectangle(E_brush, x, y, w, h)
        Else
            Dim d As Single = x - E_x1
            Dim d2 As Single = PixProTag - d
            'erste Zelle unterschiedlicher Breite
            Dim P As Pen = New Pen(E_brush)
            g.FillRectangle(E_brush, x, y, d2, h)

            'restliche Zellen gleiche Breite
            Dim X0 As Single = E_x1 + PixProTag
            Dim D0 As Date = DateAdd(DateInterval.Day, 1, VonDatum)
            Dim B1 As Boolean
            For i As Integer = 1 To E_Tage - 2
                B1 = False
                If LBFT Then
                    B1 = gDok.IstFeiertag(D0)
                End If
                If B1 = False Then
                    If LBWE Then
                        B1 = gDok.IstWochenende(D0)
                    End If
                End If

                ' Checked per day: a holiday counts when LBFT is set; otherwise a weekend counts
                ' when LBWE is set.
                If B1 Then
                    'Wochenende, Feiertag  -->  Abstand am Balken Ober- und Unterseite
                    Dim XE As Single = X0 + PixProTag - 1
                    g.DrawLine(P, X0, y, XE, y)
                    Dim YE As Single = y + h - 1
                    g.DrawLine(P, X0, YE, XE, YE)
                Else
                    g.FillRectangle(E_brush, X0, y, PixProTag, h)
                End If
                X0 = X0 + PixProTag
                D0 = DateAdd(DateInterval.Day, 1, D0)
            Next i
            P.Dispose()

            'letzte Zelle
            g.FillRectangle(E_brush, X0, y, d2, h)
        End If

    End Sub

    ''' <summary>
    ''' State of the rubber line that links two elements. Gedrückt is set while the button is held,
    ''' and Aktiv once the pointer has moved far enough; x1,y1 to x2,y2 is the line itself. E1 and
    ''' E2 are element indices (-1 for none), each with its anchor "A" (left half) or "E" (right
    ''' half) and that half's rectangle.
    ''' </summary>
    Public Structure strucGummilinie
        Dim Gedrückt As Boolean
        Dim Aktiv As Boolean

        Dim x1 As Integer
        Dim y1 As Integer
        Dim x2 As Integer
        Dim y2 As Integer

        Dim E1 As Integer
        Dim E1_AbhTyp As String
        Dim E1_x1 As Integer
        Dim E1_y1 As Integer
        Dim E1_x2 As Integer
        Dim E1_y2 As Integer

        Dim E2 As Integer
        Dim E2_AbhTyp As String
        Dim E2_x1 As Integer
        Dim E2_y1 As Integer
        Dim E2_x2 As Integer
        Dim E2_y2 As Integer

    End Structure
    Private mGummilinie As strucGummilinie

    ''' <summary>
    ''' The line counts only while the button is held and after the movement threshold has been
    ''' passed.
    ''' </summary>
    Public ReadOnly Property Gummilinie_IstAktiv As Boolean
        Get
            Return mGummilinie.Gedrückt And mGummilinie.Aktiv
        End Get
    End Property
    ''' <summary>
    ''' Text for the link the line would create, built by gDok.Element_TextAbhängigkeit from the two
    ''' anchor letters, with the end element passed before the start element. Returns Nothing when
    ''' the line is inactive, when either end is missing, or when that call throws.
    ''' </summary>
    Public ReadOnly Property Gummilinie_Verknüpfung As String
        Get
            Try
                If Gummilinie_IstAktiv Then
                    Dim E1 As Integer = mGummilinie.E1
                    Dim E2 As Integer = mGummilinie.E2
                    If E2 >= 0 And E1 >= 0 Then
                        Dim Ty As String = mGummilinie.E1_AbhTyp + mGummilinie.E2_AbhTyp
                        Return gDok.Element_TextAbhängigkeit(Ty, E2, E1)
                    End If
                End If
            Catch ex As Exception

            End Try

            Return Nothing
        End Get
    End Property

    ''' <summary>
    ''' Draws only once the pointer has left the start point: outlines of both ends' anchor halves,
    ''' the line itself and, when both ends are found, the link text placed one header row right of
    ''' and above the pointer.
    ''' </summary>
    Private Sub p_Anzeigen_Kalender_Gummilinie(ByVal g As Graphics)
        If Not Gummilinie_IstAktiv Then Exit Sub
        With mGummilinie
            If Not .x2 = .x1 Or Not .y2 = .y1 Then
                '3. Rechtecke anzeigen
                If .E1 >= 0 Then
                    g.DrawRectangle(pen_InfoText, .E1_x1, .E1_y1, .E1_x2 - .E1_x1, .E1_y2 - .E1_y1)
                End If

                If .E2 >= 0 Then
                    g.DrawRectangle(pen_InfoText, .E2_x1, .E2_y1, .E2_x2 - .E2_x1, .E2_y2 - .E2_y1)
                End If

                '1. Linien anzeigen
                g.DrawLine(pen_InfoText, .x1, .y1, .x2, .y2)

                '2. Text anzeigen
                'Beziehung A-A, ...
                Dim Ty As String = Nothing
                Dim E1 As Integer = .E1
                Dim E2 As Integer = .E2
                If E1 >= 0 And E2 >= 0 Then
                    Dim sty As String = .E1_AbhTyp + .E2_AbhTyp
                    Ty = gDok.Element_TextAbhängigkeit(sty, E2, E1)

                End If
                If Ty IsNot Nothing Then
                    Dim x As Single = .x2 + mKalK_Zeilenhöhe
                    Dim y As Single = .y2 - mKalK_Zeilenhöhe
                    g.DrawString(Ty, font_InfoText, brush_InfoText, New PointF(x, y))
                End If

            End If
        End With
    End Sub

    ''' <summary>
    ''' Start Mouse Drag (generate Line; show this Line)
    ''' </summary>
    Public Function Gummilinie_Start(ByVal x As Integer, ByVal y As Integer) As Boolean
        ' Begins a drag only over a non-summary element in the calendar. Pressing left of the
        ' element's middle anchors at its start ("A") and outlines its left half; otherwise it
        ' anchors at its end ("E"). Returns False elsewhere, so the caller can treat the press
        ' differently.
        Dim E1, X1, Y1, X2, Y2 As Integer
        Dim i As Integer = p_Kalender_MousePos_IstElement_Grösse(x, y, E1, X1, Y1, X2, Y2, False)
        If i >= 0 Then

            With mGummilinie
                .x1 = x
                .y1 = y
                .Gedrückt = True
                .Aktiv = False

                .E1 = E1
                'x1 in linke Hälfte --> Abh #A, sonst Abh #E für E1
                If x < (X1 + X2) \ 2 Then
                    .E1_AbhTyp = "A"
                    .E1_x1 = X1
                    .E1_y1 = Y1
                    .E1_x2 = (X1 + X2) \ 2
                    .E1_y2 = Y2
                Else
                    .E1_AbhTyp = "E"
                    .E1_x1 = (X1 + X2) \ 2
                    .E1_y1 = Y1
                    .E1_x2 = X2
                    .E1_y2 = Y2
                End If

                .x2 = .x1
                .y2 = .y1
                .E2 = -1
            End With

            Return True
        Else
            Return False
        End If
    End Function

    ''' <summary>
    ''' during Mouse Drag
    ''' </summary>
    Public Function Gummilinie_Move(ByVal x As Integer, ByVal y As Integer) As Boolean
        ' Updates the end point while the button is held. The line becomes active once the squared
        ' distance from the start reaches 18, for example 3 px right and 3 px down. The element
        ' under the pointer, if any, becomes E2, with its half chosen as in Gummilinie_Start.
        ' Returns False when no drag is in progress.
        Dim E2, X1, Y1, X2, Y2 As Integer

        With mGummilinie
            If .Gedrückt Then
                .x2 = x
                .y2 = y

                If Not .Aktiv Then
                    Dim dx As Integer = .x1 - .x2
                    Dim dy As Integer = .y1 - .y2
                    .Aktiv = (dx * dx + dy * dy) >= 18
                End If

                Dim i As Integer = p_Kalender_MousePos_IstElement_Grösse(x, y, E2, X1, Y1, X2, Y2, False)
                If i >= 0 Then
                    .E2 = E2
                    If x < (X1 + X2) \ 2 Then
                        .E2_AbhTyp = "A"
                        .E2_x1 = X1
                        .E2_y1 = Y1
                        .E2_x2 = (X1 + X2) \ 2
                        .E2_y2 = Y2
                    Else
                        .E2_AbhTyp = "E"
                        .E2_x1 = (X1 + X2) \ 2
                        .E2_y1 = Y1
                        .E2_x2 = X2
                        .E2_y2 = Y2
                    End If
                Else
                    .E2 = -1
                End If

                Return True

            Else
                Return False
            End If
        End With
    End Function
    ''' <summary>
    ''' Ends the drag and reports whether it had become active. E1, E2 and the anchor letters are
    ''' kept, so Gummilinie_Result can still read them.
    ''' </summary>
    Public Function Gummilinie_End() As Boolean
        Dim effektiv As Boolean = Gummilinie_IstAktiv
        mGummilinie.Gedrückt = False
        mGummilinie.Aktiv = False
        Return effektiv
    End Function
    ''' <summary>
    ''' Hands back both element indices and the link type, which is E1's anchor followed by E2's;
    ''' the right half of one element to the left half of another gives "EA". True only when both
    ''' anchors are set, both elements exist, they differ, and the type is EA, AA, EE or AE.
    ''' </summary>
    Public Function Gummilinie_Result(ByRef ixE1 As Integer, ByRef ixE2 As Integer, ByRef AbhTyp As String) As Boolean
        ixE1 = mGummilinie.E1
        ixE2 = mGummilinie.E2

        If Not String.IsNullOrEmpty(mGummilinie.E1_AbhTyp) And Not String.IsNullOrEmpty(mGummilinie.E2_AbhTyp) Then
            AbhTyp = mGummilinie.E1_AbhTyp + mGummilinie.E2_AbhTyp
        Else
            AbhTyp = Nothing
            Return False
        End If

        If ixE1 < 0 Then
            'E1 nicht gefunden, kein Element angeklickt  - Abh vielleicht irgendwo in die Wolke
            Return False
        ElseIf ixE2 < 0 Then
            'E2  nicht gefunden  -->  noch nicht identifiziert
            Return False
        ElseIf ixE1 = ixE2 Then
            Return False
        ElseIf Not AbhTyp = "EA" And Not AbhTyp = "AA" And Not AbhTyp = "EE" And Not AbhTyp = "AE" Then
            'wenn anderer Typ oder Text: Abh neu
            Return False
        End If

        Return True

    End Function

    ''' <summary>
    ''' State of a calendar pan: the start date and first row at press time, plus the press
    ''' position, so each move is measured from the press instead of being added up step by step.
    ''' </summary>
    Public Structure strucKalenderVerschieben
        Dim Gedrückt As Boolean
        Dim Aktiv As Boolean
        Dim Start As DateTime
        Dim MausX As Integer
        Dim ErsteDatenzeile As Integer
        Dim MausY As Integer
    End Structure
    Private mKalenderVerschieben As strucKalenderVerschieben

    Public ReadOnly Property KalenderVerschieben_IstAktiv As Boolean
        Get
            Return mKalenderVerschieben.Gedrückt And mKalenderVerschieben.Aktiv
        End Get
    End Property


    ''' <summary>
    ''' Records the press; panning becomes active only when KalenderVerschieben_Move sees enough
    ''' movement.
    ''' </summary>
    Public Function KalenderVerschieben_Start(ByVal x As Integer, ByVal y As Integer) As Boolean
        With mKalenderVerschieben
            .Gedrückt = True
            .Aktiv = False
            'Linke Verschiebung
            .Start = KalenderStart
            .MausX = x

            'Obere Verschiebung
            .ErsteDatenzeile = Index_ErsteDatenzeile
            .MausY = y

            Return True
        End With
    End Function
    ''' <summary>
    ''' During Mouse Move:  KalenderStart setting
    ''' </summary>
    Public Function KalenderVerschieben_Move(ByVal x As Integer, ByVal y As Integer, ByRef KalenderStart As DateTime, ByRef KalenderErsteDatenzeile As Integer) As Boolean
        ' Returns True and new values only once the pan is active, using the same squared
        ' threshold of 18 as the rubber line, so a plain click is left to other handlers. Dragging
        ' 25 px left at 10 px per day gives dx = 25 and a start two days later; \ truncates, so 25
        ' px right gives two days earlier. The first row moves by whole calendar rows, only while
        ' the scrollbar is enabled, and is clamped to the range the scrollbar can reach.
        With mKalenderVerschieben
            If .Gedrückt Then

                Dim dx As Integer = .MausX - x
                Dim dy As Integer = .MausY - y
                If Not .Aktiv Then
                    .Aktiv = dx * dx + dy * dy >= 18
                End If

                If .Aktiv Then
                    'Option.Aktiv setzen; Bei KLick (ohne Move) soll anderes Ereignis funktionieren

                    'Distance
                    Dim i As Integer = dx \ mPixels_Pro_Tag

                    KalenderStart = DateAdd(DateInterval.Day, i, .Start)


                    If _VScrollBar.Enabled = True Then

                        Dim j As Integer = dy \ mKal_Zeilenhöhe
                        KalenderErsteDatenzeile = .ErsteDatenzeile + j

                        Dim iMin As Integer = _VScrollBar.Minimum
                        Dim iMax As Integer = _VScrollBar.Maximum - _VScrollBar.LargeChange + 1
                        If KalenderErsteDatenzeile < iMin Then
                            KalenderErsteDatenzeile = iMin
                        ElseIf KalenderErsteDatenzeile > iMax Then
                            KalenderErsteDatenzeile = iMax
                        End If
                    End If

                    Return True
                End If
            End If
        End With
        Return False
    End Function
    ''' <summary>
    ''' Ends a pan; returns True only if one was in progress.
    ''' </summary>
    Public Function KalenderVerschieben_End(ByVal x As Integer, ByVal y As Integer) As Boolean
        With mKalenderVerschieben
            If .Gedrückt Then
                .Gedrückt = False
                .Aktiv = False
                Return True
            Else
                Return False
            End If
        End With

    End Function

    ''' <summary>
    ''' Calendar counterpart of the table highlight: the current element's row gets a yellow band
    ''' across the whole calendar, 2 px below the row top and one header row minus 3 px high.
    ''' </summary>
    Private Sub p_Anzeigen_Kalender_Elemente_AktBalken(ByVal g As Graphics, ByVal AktuellesElementIndex As Integer)
        Dim ElementAnzahl As Integer = gDok.ElementAnzahl
        Dim nZ As Integer = 0  'Anzahl Datenzeilen

        Dim iE As Integer
        Dim iZ0 As Integer

        iZ0 = Index_ErsteDatenzeile    'erste darstellbare Zeile
        For iZ As Integer = iZ0 To ElementAnzahl - 1
            If nZ >= mKal_Zeilenanzahl Then Exit For
            iE = gDok.ElementIndex_von_ZeileIndex(iZ)
            If iE >= 0 And iE < gDok.ElementAnzahl Then

                Dim y As Single = nZ * mKal_Zeilenhöhe
                nZ = nZ + 1

                If iE = AktuellesElementIndex Then
                    Dim B1 As Brush = brush_TabAktuell
                    Dim x0 As Single
                    Dim y0 As Single
                    Dim w0 As Single
                    Dim h0 As Single

                    x0 = 0
                    w0 = mKal_Breite
                    y0 = y + 2
                    h0 = mKalK_Zeilenhöhe - 3

                    g.FillRectangle(B1, x0, y0, w0, h0)
                    Exit Sub
                End If
            End If
        Next iZ

    End Sub

    ''' <summary>
    ''' Row height used by all four boxes: the height of "0" in Segoe UI 9 on the given Graphics
    ''' plus 2 px, rounded up.
    ''' </summary>
    Private Function p_Zeilenhöhe(ByVal g As Graphics) As Integer
        Dim h As Integer
        h = CInt(Math.Ceiling(g.MeasureString("0", font_SegoeUI9).Height + 2))
        Return h
    End Function
    Private Function p_Zeichenbreite(ByVal g As Graphics) As Integer

        Dim l As Integer    'Länge für Zeicheninhalt
        l = CInt(Math.Ceiling(g.MeasureString("0", font_SegoeUI9).Width + 2))  'Pixel

        Return l 'pixel
    End Function

    ''' <summary>
    ''' Enables the scrollbar only when the data rows plus 3 spare rows exceed the table rows;
    ''' otherwise it disables the bar and returns to row 0. Limits are recomputed only when either
    ''' count changes. The highest reachable value is Maximum - LargeChange + 1, so 40 data rows and
    ''' 20 table rows give Maximum 27 and a top row of at most 23, leaving 3 blank rows below the
    ''' last element.
    ''' </summary>
    Private Sub p_KalenderScrollbarAnzeigen(ByVal ZeilenTabelle As Integer, ByVal ZeilenDaten As Integer)
        Dim KalenderZusatzZeilen As Integer = 3     'sichtbare Bereiche im Kalender nach unten verlängern
        If ZeilenDaten + KalenderZusatzZeilen <= ZeilenTabelle Then
            If _VScrollBar.Enabled = True Then
                _VScrollBar.Enabled = False
            End If
            Index_ErsteDatenzeile = 0
            Exit Sub
        End If

        ' Re-enabling sets the cached counts to -1, which forces the limits below to be
        ' recomputed, and starts again at the top.
        If _VScrollBar.Enabled = False Then
            mZeilenTabelle = -1
            mZeilenDaten = -1
            _VScrollBar.Enabled = True
            Index_ErsteDatenzeile = 0
        End If

        Dim neuBerechnung As Boolean
        neuBerechnung = (ZeilenTabelle <> mZeilenTabelle) Or (ZeilenDaten <> mZeilenDaten)

        If neuBerechnung Then

            mZeilenTabelle = ZeilenTabelle
            mZeilenDaten = ZeilenDaten

            With _VScrollBar
                .Minimum = 0
                .SmallChange = 1
                .LargeChange = 5
                .Maximum = mZeilenDaten + KalenderZusatzZeilen - mZeilenTabelle - 1
                .Maximum += .LargeChange

                ' A first row outside the new range sets the scrollbar to 0; Index_ErsteDatenzeile
                ' itself is left unchanged here.
                If Index_ErsteDatenzeile >= .Minimum And Index_ErsteDatenzeile <= .Maximum Then
                    .Value = Index_ErsteDatenzeile
                Else
                    .Value = 0
                End If
            End With

        End If
    End Sub

#Region "SetGet"
    ''' <summary>
    ''' Zoom level 1 to 10, stored as 2 to 20 pixels per day. Values outside that range are clamped,
    ''' so setting 0 gives 2 px and 15 gives 20 px.
    ''' </summary>
    Public Property Kalender_Skalierung As Integer
        Get
            Return mPixels_Pro_Tag \ 2
        End Get
        Set(value As Integer)
            If value < 1 Then value = 1
            If value > 10 Then value = 10
            mPixels_Pro_Tag = value * 2
        End Set
    End Property
    ''' <summary>
    ''' Only the date part is stored, so every column starts on a whole day.
    ''' </summary>
    Public Property KalenderStart As Date
        Get
            Return mKalenderStart
        End Get
        Set(value As Date)
            mKalenderStart = value.Date
        End Set
    End Property

    ''' <summary>
    ''' Date under an x position: x = 45 at 10 px per day gives KalenderStart plus 4 days.
    ''' </summary>
    Public Function KalenderDatum(ByVal MousePosX As Integer) As Date
        Dim ip As Integer = MousePosX \ mPixels_Pro_Tag
        Return DateAdd(DateInterval.Day, ip, mKalenderStart)
    End Function
    ''' <summary>
    ''' Inverse of KalenderDatum: returns the start date that puts Datum under the given x, so x =
    ''' 45 at 10 px per day gives Datum minus 4 days.
    ''' </summary>
    Public Function KalenderStart_von_Datum_und_MausPosX(ByVal Datum As DateTime, MousePosX As Integer) As DateTime
        Dim ip As Integer = MousePosX \ mPixels_Pro_Tag
        Return DateAdd(DateInterval.Day, -ip, Datum)
    End Function

    ''' <summary>
    ''' The setter does no range check, so callers clamp the value first, for example with
    ''' ErsteDatenzeile_ScrollUpDown or the values from KalenderVerschieben_Move.
    ''' </summary>
    Public Property ErsteDatenzeile As Integer
        Get
            Return Index_ErsteDatenzeile
        End Get
        Set(ByVal Value As Integer)
            Index_ErsteDatenzeile = Value
        End Set
    End Property
    ''' <summary>
    ''' Key Up / Down for new FirstElement when Scroll in Bounds of Vscrollbar
    ''' </summary>
    Public Function ErsteDatenzeile_ScrollUpDown(ByVal AnzahlZeilen As Integer) As Integer
        ' Computes, without storing it, the first row after moving up by AnzahlZeilen (negative
        ' values move down), clamped to what the scrollbar can reach.
        Dim iZ As Integer = ErsteDatenzeile - AnzahlZeilen
        With _VScrollBar
            Dim iMin As Integer = .Minimum
            Dim iMax As Integer = .Maximum - (.LargeChange - 1)
            If iZ < iMin Then
                iZ = iMin
            ElseIf iZ > iMax Then
                iZ = iMax
            End If
        End With
        Return iZ
    End Function
    ''' <summary>
    ''' Last table row count and data row count used for the scrollbar limits; -1 forces a
    ''' recompute.
    ''' </summary>
    Private mZeilenTabelle As Integer

    ''' <summary>
    ''' Kleiner als die Anzahl der Datemzeilen im Terminplan, also: eingeklappte Vorgänge von Sammelvorgängen werden überschrieben!!
    ''' </summary>
    Public ReadOnly Property Tabelle_Zeilenanzahl As Integer
        Get
            Return mTab_Zeilenanzahl
        End Get
    End Property

    Private mZeilenDaten As Integer

#End Region

    ''' <summary>
    ''' Screen row under a y position, using the table row height; returns -1 above the table or
    ''' below the last whole row.
    ''' </summary>
    Public Function Tabelle_MousePosY_IstZeile(ByVal MousePosY As Integer) As Integer
        If MousePosY >= 0 Then
            Dim ix As Integer = MousePosY \ mTab_Zeilenhöhe
            If ix >= 0 And ix < mTab_Zeilenanzahl Then
                Return ix
            End If
        End If
        Return -1
    End Function

    ''' <summary>
    ''' Element shown in a screen row: adds the first visible row and maps the result through gDok;
    ''' returns -1 outside the document's rows.
    ''' </summary>
    Public Function Tabelle_Zeile_IstElement(ByVal ZeileIndex As Integer) As Integer
        If ZeileIndex >= 0 Then
            Dim zi As Integer = ErsteDatenzeile + ZeileIndex
            If zi >= 0 And zi < gDok.ZeilenAnzahl Then
                Return gDok.ElementIndex_von_ZeileIndex(zi)
            End If
        End If
        Return -1
    End Function
    ''' <summary>
    ''' Tests x only against the icon strip; the caller must already know the row.
    ''' </summary>
    Public Function Tabelle_MousePosX_IstExpCol(ByVal MousePosX As Integer) As Boolean
        With mExpCol
            If MousePosX >= .X AndAlso MousePosX < .X + .W Then Return True
        End With
        Return False
    End Function

    ''' <summary>
    ''' Element whose drawn span or diamond covers the point, summary tasks included; -1 if none.
    ''' </summary>
    Public Function Kalender_MousePos_IstElement(ByVal MousePosX As Integer, ByVal MousePosY As Integer) As Integer
        Dim IndexElement, X1, Y1, X2, Y2 As Integer
        Return p_Kalender_MousePos_IstElement_Grösse(MousePosX, MousePosY, IndexElement, X1, Y1, X2, Y2, True)
    End Function

    ''' <summary>
    ''' Hit test shared with the rubber line. The row comes from the table grid, so calendar and
    ''' table rows must line up. x is tested against the same span the calendar draws or, for
    ''' milestones, a strip one table header row wide centred on the diamond. On a hit it also
    ''' returns that area inset by 1 px, with its top at the row index times the table header row
    ''' height. Summary tasks are excluded unless MitSammelvorgänge is set.
    ''' </summary>
    Private Function p_Kalender_MousePos_IstElement_Grösse(ByVal MousePosX As Integer, ByVal MousePosY As Integer,
                                                           ByRef IndexElement As Integer,
                                                           ByRef X1 As Integer, ByRef Y1 As Integer, ByRef X2 As Integer, ByRef Y2 As Integer,
                                                           MitSammelvorgänge As Boolean) As Integer

        Dim iZ As Integer = Tabelle_MousePosY_IstZeile(MousePosY)
        If iZ < 0 Then Return -1

        Dim iE As Integer = Tabelle_Zeile_IstElement(iZ)
        If iE < 0 Then Return -1

        If Not MitSammelvorgänge AndAlso gDok.ElementTyp(iE) = clsTP.enumElementTyp.Sammelvorgang Then Return -1

        With gDok(iE)
            Dim mstein As Boolean = False  'Kennz Meilenstein
            Dim istart As Date = gDok.DatumVon(iE)
            Dim ibeend As Date
            If .Dauer > 0 Or .ElementTyp = clsTP.enumElementTyp.Sammelvorgang Then
                ibeend = gDok.DatumBis(iE)
            Else
                mstein = True
                ibeend = istart
            End If
            Dim mstein_x1 As Single
            Dim mstein_x2 As Single

            If mstein Then
                Dim x As Single = (istart - mKalenderStart).Days * mPixels_Pro_Tag
                Dim dd As Single = mTabK_Zeilenhöhe / 2
                mstein_x1 = x - dd
                mstein_x2 = x + dd
            Else

                mstein_x1 = (istart - mKalenderStart).Days * mPixels_Pro_Tag
                mstein_x2 = (ibeend - mKalenderStart).Days * mPixels_Pro_Tag + mPixels_Pro_Tag
            End If
            If MousePosX >= mstein_x1 And MousePosX < mstein_x2 Then
                IndexElement = iE
                X1 = mstein_x1 + 1
                Y1 = iZ * mTabK_Zeilenhöhe + 1
                X2 = mstein_x2 - 1
                Y2 = Y1 + mTabK_Zeilenhöhe - 2
                Return iE
            Else
                Return -1
            End If

        End With

    End Function


    'Experiment  No-Clicking for Reference PointToPoint
    Public Function AbhängigkeitsEndpunkt(ByVal x As Integer, ByVal y As Integer) As Boolean
        ' While a rubber line is active, no endpoint is reported.
        If Gummilinie_IstAktiv Then Return False
        Return VerweiseAnzeigen.MausÜberEndpunkt(x, y)
    End Function
    Public Function AbhängigkeitsEndpunkt_Liste(ByVal x As Integer, ByVal y As Integer) As String
        If Gummilinie_IstAktiv Then Return Nothing
        Return VerweiseAnzeigen.MausÜberEndpunkt_AlleAbhängigkeiten(x, y)
    End Function

    Private II() As Integer
    Private IIanz As Integer
    ''' <summary>
    ''' Builds II, the list of element indices shown as rows. Tasks and summary tasks are always
    ''' listed; subtasks only when the most recent summary task above them is not Verbergen. With a
    ''' hidden summary at 0, subtasks at 1 and 2 and a task at 3, II becomes 0, 3.
    ''' </summary>
    Public Sub II_reset()

        Dim ElementAnzahl As Integer = gDok.ElementAnzahl
        ReDim II(ElementAnzahl - 1)
        IIanz = 0

        Dim inSammelvorgang As Boolean = False
        For iE As Integer = 0 To ElementAnzahl - 1
            Select Case gDok.ElementTyp(iE)
                Case clsTP.enumElementTyp.Vorgang
                    II(IIanz) = iE
                    IIanz += 1
                Case clsTP.enumElementTyp.Sammelvorgang
                    II(IIanz) = iE
                    IIanz += 1
                    inSammelvorgang = gDok(iE).Verbergen
                Case clsTP.enumElementTyp.Teilvorgang
                    If Not inSammelvorgang Then
                        II(IIanz) = iE
                        IIanz += 1
                    End If
            End Select

        Next
    End Sub
    ''' <summary>
    ''' Row to element through II; returns -1 outside the filled part.
    ''' </summary>
    Public Function II_ElementIndex(ByVal ZeilenIndex As Integer) As Integer
        If ZeilenIndex < 0 Or ZeilenIndex >= IIanz Then Return -1
        Return II(ZeilenIndex)
    End Function
    ''' <summary>
    ''' Element to row by linear search; returns -1 when the element is hidden or not listed.
    ''' </summary>
    Public Function II_ZeilenIndex(ByVal ElementIndex As Integer) As Integer
        For i As Integer = 0 To IIanz - 1
            If II(i) = ElementIndex Then Return i
        Next
        Return -1
    End Function

    ''' <summary>
    ''' Geometry of one drawn row, kept for the red arrow pass: bar ends, row top and bottom, offset
    ''' and element index.
    ''' </summary>
    Public Structure strucVerweispfeileRot
        Dim Ex1 As Single
        Dim Ey1 As Single
        Dim Ex2 As Single
        Dim Ey2 As Single
        Dim ExR As Single
        Dim E_ix As Integer
    End Structure
    ''' <summary>
    ''' One record per drawn calendar row, rebuilt on each calendar paint; mVerweispfeileRot_anz
    ''' counts the filled entries.
    ''' </summary>
    Private mVerweispfeileRot() As strucVerweispfeileRot
    Private mVerweispfeileRot_anz As Integer

End Class
