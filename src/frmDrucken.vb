' Runs the modal print dialog for the schedule document in gDok. Aufruf fills the controls with
' defaults and then with the print settings stored in gDok.TP, shows the form and reports whether
' a print job finished. While the controls are being filled, mAmAnzeigen is True, so most change
' handlers skip recalculation. After that, each relevant change refreshes the page-size label and
' the page count; the count copies the inputs into PrintTP.Par and asks PrintTP to count pages.
' Printing writes the inputs back into the document, recalculates, sets up a PrintDocument from
' PrintTP.Par and lets PrintTP draw one page per PrintPage event.
Imports System.Drawing.Printing

Public Class frmDrucken
    ''' <summary>
    ''' One instance serves both the page count shown in the dialog and the actual print job;
    ''' p_AnzahlDruckseitenBerechnen fills its Par object before either.
    ''' </summary>
    Private PrintTP As New clsTP_Print
    '
    'zu druckende Elemente
    Private mAnzahlElemente As Integer
    '
    'Drucken erfolgt (True)
    Private mGedruckt As Boolean
    '
    'W/r Anzeigen
    Private mAmAnzeigen As Boolean
    '
    'Konstanten
    Private Const DRUCKER_HOCHFORMAT As Integer = 0
    ''' <summary>
    ''' These values equal the positions of "Hochformat" and "Querformat" in cbxHQFormat, so they
    ''' are used directly as SelectedIndex.
    ''' </summary>
    Private Const DRUCKER_QUERFORMAT As Integer = 1
    '
    'Klasse mit Auswahlkomponeten
    Private Class Kalenderkopf
        ''' <summary>
        ''' K1 and K2 select the two calendar header rows. FT is the base day-width factor, and
        ''' FT1/FT2 are divided by 100 and applied for the mittel and schmal scalings through the
        ''' FTP indexer.
        ''' </summary>
        Public K1 As Integer
        Public K2 As Integer
        Public FT As Single
        Public FT1 As Single
        Public FT2 As Single
        Public DN As String
        '
        Public ReadOnly Property Display()
            Get
                ' Because the combo boxes use DisplayMember "Display", they show DN.
                Return Me.DN
            End Get
        End Property
        '
        Default Public ReadOnly Property FTP(ByVal Index As Integer) As Single
            Get
                ' Index is a KalenderSkalierung.Typ: 1 (mittel) gives FT1, 2 (schmal) gives FT2,
                ' and 0 (breit) or anything else gives 0. p_AnzahlDruckseitenBerechnen treats 0 as
                ' leaving the factor unchanged.
                If Index = 1 Then Return Me.FT1
                If Index = 2 Then Return Me.FT2
                Return 0
            End Get
        End Property
    End Class
    ''' <summary>
    ''' The KALENDERKOPF_1_* and KALENDERKOPF_2_* values are written to the document as
    ''' Kopfzeile1/Kopfzeile2 and matched again in p_Einlesen_Von_Dok.
    ''' </summary>
    Private Const KALENDERKOPF_1_MONAT As Integer = 0
    Private Const KALENDERKOPF_1_JAHR As Integer = 1
    Private Const KALENDERKOPF_2_TAG As Integer = 0
    Private Const KALENDERKOPF_2_WOCHE As Integer = 1
    Private Const KALENDERKOPF_2_MONAT As Integer = 2
    ''' <summary>
    ''' The array order matters, because p_Einlesen_Von_Dok maps each stored K1/K2 pair to index 0
    ''' to 3 in exactly this order. Worked example: "Monat  / Woche" with scaling mittel gives a
    ''' day-width factor of 0.8 × 69 / 100 = 0.552.
    ''' </summary>
    Private Kalenderköpfe() As Kalenderkopf = {
        New Kalenderkopf With {.K1 = KALENDERKOPF_1_MONAT, .K2 = KALENDERKOPF_2_TAG, .FT = 2.0F, .FT1 = 50, .FT2 = 15, .DN = "Monat  / Tag"},
        New Kalenderkopf With {.K1 = KALENDERKOPF_1_MONAT, .K2 = KALENDERKOPF_2_WOCHE, .FT = 0.8F, .FT1 = 69, .FT2 = 38, .DN = "Monat  / Woche"},
        New Kalenderkopf With {.K1 = KALENDERKOPF_1_JAHR, .K2 = KALENDERKOPF_2_WOCHE, .FT = 0.8F, .FT1 = 69, .FT2 = 38, .DN = "Jahr  / Woche"},
        New Kalenderkopf With {.K1 = KALENDERKOPF_1_JAHR, .K2 = KALENDERKOPF_2_MONAT, .FT = 0.2F, .FT1 = 69, .FT2 = 38, .DN = "Jahr  / Monat"}
    }
    '
    Private Class KalenderSkalierung
        Public Typ As Integer
        Public DN As String
        '
        Public ReadOnly Property Display()
            Get
                Return Me.DN
            End Get
        End Property
    End Class
    ''' <summary>
    ''' The Typ values coincide with the list positions 0 to 2, which p_Einlesen_Von_Dok relies on
    ''' when restoring the selection.
    ''' </summary>
    Private Const KALENDERSKALIERUNG_BREIT As Integer = 0
    Private Const KALENDERSKALIERUNG_MITTEL As Integer = 1
    Private Const KALENDERSKALIERUNG_SCHMAL As Integer = 2
    Private KalenderkopfSkalierungen() As KalenderSkalierung = {
        New KalenderSkalierung With {.Typ = KALENDERSKALIERUNG_BREIT, .DN = "breit"},
        New KalenderSkalierung With {.Typ = KALENDERSKALIERUNG_MITTEL, .DN = "mittel"},
        New KalenderSkalierung With {.Typ = KALENDERSKALIERUNG_SCHMAL, .DN = "schmal"}
    }
    '
    'Drucker
    Private mDruckerName As String
    ''' <summary>
    ''' Nothing means the printer's default paper; otherwise this holds the PaperName of the chosen
    ''' size.
    ''' </summary>
    Private mDruckerPapierformat As String
    ''' <summary>
    ''' True when cbxHQFormat shows Querformat. It swaps width and height in the page-size label and
    ''' is passed on to PrintTP.Par.Querformat.
    ''' </summary>
    Private mDruckerQuerformat As Boolean
    '
    'Konstanten
    Const _DruckerEinstellung_ As String = "(Vorgabe Drucker)"
    '
    Public Function Aufruf(ByVal Owner As Form) As Boolean
        '
        'Reseten
        Me.mGedruckt = False
        '
        'Eingabeobjekte aufbauen
        Call p_Anzeigen()
        '
        'Aufruf Dialogbox
        Me.ShowDialog(Owner)
        '
        'Rückmeldungen
        Aufruf = Me.mGedruckt
    End Function
    '
    Private Sub frmDrucken_Load(sender As Object, e As EventArgs) Handles MyBase.Load
    End Sub
    ''' <summary>
    ''' Closing here leaves mGedruckt False, so Aufruf returns False, and nothing is written back to
    ''' the document.
    ''' </summary>
    Private Sub btnAbbrechen_Click(sender As Object, e As EventArgs) Handles btnAbbrechen.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' Settings are written to the document before printing, so they are kept even when p_Drucken
    ''' reports an error. On error the dialog stays open for another try.
    ''' </summary>
    Private Sub btnDrucken_Click(sender As Object, e As EventArgs) Handles btnDrucken.Click
        '
        'Druckparameter sichern
        Call p_Speichern_Nach_Dok()
        '
        'Drucken
        Dim ErrMsg As String = p_Drucken()
        ' p_Drucken returns Nothing on success and a message text otherwise.
        If ErrMsg IsNot Nothing Then
            MsgBox(ErrMsg, MsgBoxStyle.Critical, "Ausdruck Terminplan")
            Exit Sub
        End If
        Me.mGedruckt = True
        Me.Close()
    End Sub
    '
    '--- Anzeigen ------------------------------------------------------------------------------------------------------------
    Private Sub p_Anzeigen()
        '
        Try
            '
            'Wartezeiger
            Call Use_WaitCursor(True)
            ' DoEvents lets the wait cursor take effect before the printer queries start.
            Windows.Forms.Application.DoEvents()
            '
            Call p_Anzeigen_()
        Catch ex As Exception
            '
        Finally
            ' A setup that failed midway must not leave the change handlers switched off.
            Me.mAmAnzeigen = False
            'Wartezeiger
            Call Use_WaitCursor(False)
            Windows.Forms.Application.DoEvents()
        End Try
    End Sub
    ''' <summary>
    ''' Only the combo-box handlers' recalculation is held back while mAmAnzeigen is True.
    ''' cbxPrinter_SelectedIndexChanged still rebuilds the paper list during this phase, and page
    ''' size and page count are computed once at the end.
    ''' </summary>
    Private Sub p_Anzeigen_()
        '
        'Anzeigen in Gang
        Me.mAmAnzeigen = True
        '
        'Standardwerte
        Call p_Anzeigen_Standardwerte()
        '
        'Vorbelegung mit Daten aus Dokument
        Call p_Einlesen_Von_Dok()
        '
        Me.tbxDruckDatum.Text = Now.ToString("d")
        '
        Me.mAmAnzeigen = False
        '
        'Druckseitengrösse
        Call p_Anzeigen_Druckseite()
        '
        'Anzahl Druckseiten
        Call p_Berechne_Druckseiten()
    End Sub
    Private Sub p_Anzeigen_Standardwerte()
        'Drucker (Gerät)
        With Me.cbxPrinter
            Try
                .Items.Clear()
                ' A failure while listing printers is swallowed, leaving the list as far as it
                ' got.
                For i As Integer = 0 To PrinterSettings.InstalledPrinters.Count - 1
                    .Items.Add(PrinterSettings.InstalledPrinters(i))
                Next
                ' Selecting the default printer fires cbxPrinter_SelectedIndexChanged, which fills
                ' cbxPapierformat before its first entry is selected below.
                .SelectedItem = p_StandardPrintername()
            Catch ex As Exception

            End Try
        End With
        '
        'Drucker (Papierformat)
        Me.cbxPapierformat.SelectedIndex = 0
        '
        'Drucker (Hoch/Querformat)
        With Me.cbxHQFormat
            .Items.Clear()
            .Items.Add("Hochformat")
            .Items.Add("Querformat")
            ' Landscape is the default orientation.
            .SelectedIndex = DRUCKER_QUERFORMAT
        End With
        '
        'Kalenderkopf
        With Me.cbxKalenderKopf
            .Items.Clear()
            .Items.AddRange(Me.Kalenderköpfe)
            .DisplayMember = "Display"
            ' The defaults are the first header, "Monat  / Tag", and scaling mittel (index 1).
            .SelectedIndex = 0
        End With
        '
        'Kalenderkopf-Skalierung
        With Me.cbxKalenderSkalierung
            .Items.Clear()
            .Items.AddRange(Me.KalenderkopfSkalierungen)
            .DisplayMember = "Display"
            .SelectedIndex = 1
        End With
    End Sub
    ''' <summary>
    ''' Rebuilds the paper list for mDruckerName. Item 0 is a 0 × 0 placeholder named
    ''' _DruckerEinstellung_ for the printer default, followed by every size the printer reports. An
    ''' exception leaves the list in whatever state it had reached.
    ''' </summary>
    Private Sub p_Anzeigen_Papierformate()
        'Ablauf kann abstürzen
        Try
            'Tempor. Drucker
            Using pd As New PrintDocument
                With pd.PrinterSettings
                    .PrinterName = mDruckerName
                End With
                With Me.cbxPapierformat
                    .DisplayMember = "PaperName"
                    .Items.Clear()
                    Dim Vorgabe As New Drawing.Printing.PaperSize(_DruckerEinstellung_, 0, 0)
                    .Items.Add(Vorgabe)
                    For i As Integer = 0 To pd.PrinterSettings.PaperSizes.Count - 1
                        .Items.Add(pd.PrinterSettings.PaperSizes(i))
                    Next
                    .SelectedIndex = -1
                    Dim vPapierformat As String = Me.mDruckerPapierformat
                    ' Nothing maps to the placeholder name, so with no chosen format item 0 gets
                    ' selected. A name the printer does not offer leaves the list with no
                    ' selection.
                    If vPapierformat Is Nothing Then vPapierformat = _DruckerEinstellung_
                    For i As Integer = 0 To .Items.Count - 1
                        Dim xx As PaperSize = CType(Me.cbxPapierformat.Items(i), PaperSize)
                        If xx.PaperName = vPapierformat Then
                            .SelectedIndex = i
                            Exit For
                        End If
                    Next
                End With
            End Using
        Catch ex As Exception

        End Try
    End Sub
    ''' <summary>
    ''' Shows the paper name and its size in cm for the current choice. With no selection or with
    ''' the placeholder (index 0), it falls back to the printer's default page size.
    ''' </summary>
    Private Sub p_Anzeigen_Druckseite()
        'Tempor. Drucker
        Using pd As New PrintDocument
            With pd.PrinterSettings
                .PrinterName = mDruckerName
            End With
            '
            'Grössen
            Dim pzs As PaperSize = pd.DefaultPageSettings.PaperSize
            With Me.cbxPapierformat
                If .SelectedIndex > 0 Then pzs = CType(Me.cbxPapierformat.SelectedItem, PaperSize)
            End With
            With pzs
                Dim PapierName As String = .PaperName
                ' Worked example: a paper of 827 × 1169 hundredths of an inch gives 21.0 × 29.7
                ' cm, and in landscape the label reads 29.7 x 21.0.
                Dim PW As Double = fHInch(.Width)
                Dim PH As Double = fHInch(.Height)
                If Me.mDruckerQuerformat Then
                    Dim x As Double = PW
                    PW = PH
                    PH = x
                End If
                Me.lblDruckseite.Text = String.Format("{0}   ({1:N1} x {2:N1} cm)", PapierName, PW, PH)
            End With
            '
            'Farbe
            If pd.PrinterSettings.SupportsColor Then
                Me.lblFarbdruck.Text = "Ja"
            Else
                Me.lblFarbdruck.Text = "Nein"
            End If
        End Using
    End Sub
    ''' <summary>
    ''' Counts the elements that would be printed. When a range filter is active, gDok filters by
    ''' that range; otherwise all visible elements count. The count in mAnzahlElemente also gates
    ''' p_Drucken.
    ''' </summary>
    Private Sub p_Anzeigen_AnzahlElemente()
        Dim Filter_Tab As Boolean = Me.chkTabVonBis.Checked
        ' The calendar range narrows the count only when both its checkbox and
        ' chkKalVonBisNurInnerhalb are checked. Empty or unparsable table numbers count as 0.
        Dim Filter_Kal As Boolean = Me.chkKalVonBis.Checked And Me.chkKalVonBisNurInnerhalb.Checked
        Dim Elemente() As Integer
        If Filter_Tab Or Filter_Kal Then
            Elemente = gDok.ListeElementeSichtbarBereiche(Filter_Tab, p_IntegerVonEingabebox(Me.tbxTabVon.Text), p_IntegerVonEingabebox(Me.tbxTabBis.Text),
                                                          Filter_Kal, Me.dtpKalVon.Value.Date, Me.dtpKalBis.Value.Date)
        Else
            ' A Nothing result from either list counts as 0 elements.
            Elemente = gDok.ListeElementeSichtbar
        End If
        '
        mAnzahlElemente = If(Elemente IsNot Nothing, Elemente.Length, 0)
        lblAnzVorgänge.Text = mAnzahlElemente.ToString
        '
        'Teilbereich definiert
        lblBereicheAusgewählt.Visible = chkTabVonBis.Checked Or chkKalVonBis.Checked
    End Sub
    ''' <summary>
    ''' A new PrintDocument starts with the system default printer, so its PrinterName is the
    ''' default printer's name.
    ''' </summary>
    Private Function p_StandardPrintername() As String
        Using pd As New PrintDocument
            p_StandardPrintername = pd.PrinterSettings.PrinterName
        End Using
    End Function
    ''' <summary>
    ''' Errors during counting are swallowed, and the labels then keep whatever they showed before.
    ''' </summary>
    Private Sub p_Berechne_Druckseiten()
        Try
            p_Berechne_Druckseiten_()
        Catch ex As Exception

        End Try
    End Sub
    Private Sub p_Berechne_Druckseiten_()
        '
        'Anzahl Elemente anzeigen
        p_Anzeigen_AnzahlElemente()
        ' With nothing to print, the page calculation is skipped and both labels show "-".
        If mAnzahlElemente = 0 Then
            Me.lblAnzDruckseitenHoch.Text = "-"
            Me.lblAnzDruckseitenQuer.Text = "-"
            Exit Sub
        End If

        '
        'Anzahl Druckseiten berechnen?
        If p_AnzahlDruckseitenBerechnen() Then
            ' The "Hoch" label gets the vertical page count and the "Quer" label the horizontal
            ' one.
            Me.lblAnzDruckseitenHoch.Text = PrintTP.Par.AnzahlDruckseitenVertikal
            Me.lblAnzDruckseitenQuer.Text = PrintTP.Par.AnzahlDruckseitenHorizontal
        Else
            ' "?" means the calculation failed, for example when no calendar header or no scaling
            ' is selected.
            Me.lblAnzDruckseitenHoch.Text = "?"
            Me.lblAnzDruckseitenQuer.Text = "?"
        End If
    End Sub
    ''' <summary>
    ''' The paper list must always follow the printer, even during the initial fill; only the
    ''' page-size and page-count refresh waits until mAmAnzeigen is False.
    ''' </summary>
    Private Sub cbxPrinter_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cbxPrinter.SelectedIndexChanged
        Me.mDruckerName = Me.cbxPrinter.Text
        '
        Try
            'Wartezeiger
            Call Use_WaitCursor(True)
            Windows.Forms.Application.DoEvents()
            '
            'Papierformate
            Call p_Anzeigen_Papierformate()
        Catch ex As Exception
            '
        Finally
            'Wartezeiger
            Call Use_WaitCursor(False)
            Windows.Forms.Application.DoEvents()
        End Try
        '
        'Druckseitengrösse
        If Not Me.mAmAnzeigen Then
            Call p_Anzeigen_Druckseite()
            Call p_Berechne_Druckseiten()
        End If
    End Sub

    ''' <summary>
    ''' Index 0 (the placeholder) and -1 (no selection) both mean the printer default, stored as
    ''' Nothing.
    ''' </summary>
    Private Sub cbxPapierformat_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cbxPapierformat.SelectedIndexChanged
        If Me.cbxPapierformat.SelectedIndex <= 0 Then
            Me.mDruckerPapierformat = Nothing
        Else
            Me.mDruckerPapierformat = CType(Me.cbxPapierformat.SelectedItem, PaperSize).PaperName
        End If
        '
        If Not Me.mAmAnzeigen Then
            'Druckseitengrösse
            Call p_Anzeigen_Druckseite()
            'berechne Anzahl Druckseiten
            Call p_Berechne_Druckseiten()
        End If
    End Sub

    Private Sub cbxHQFormat_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cbxHQFormat.SelectedIndexChanged
        ' The list order is the one added in p_Anzeigen_Standardwerte.
        Me.mDruckerQuerformat = (Me.cbxHQFormat.SelectedIndex = DRUCKER_QUERFORMAT)
        '
        If Not Me.mAmAnzeigen Then
            'Druckseitengrösse
            Call p_Anzeigen_Druckseite()
            'berechne Anzahl Druckseiten
            Call p_Berechne_Druckseiten()
        End If
    End Sub

    ''' <summary>
    ''' The chosen size is rounded to three decimals before it goes into the text box, from which
    ''' p_SingleVonEingabebox reads it later.
    ''' </summary>
    Private Sub btnSchriftAuswahl_Click(sender As Object, e As EventArgs) Handles btnSchriftAuswahl.Click
        'Ablauf kann abstürzen
        Using fdi As New FontDialog
            If fdi.ShowDialog = Windows.Forms.DialogResult.OK Then
                Me.lblSchriftfamilie.Text = fdi.Font.Name
                Me.tbxSchriftgrösse.Text = CStr(Math.Round(fdi.Font.Size, 3))
                'berechne Anzahl Druckseiten
                Call p_Berechne_Druckseiten()
            End If
        End Using
    End Sub

    ''' <summary>
    ''' Day subdivision applies only to the "Tag" second header row. For any other header the panel
    ''' is disabled and set to automatic, matching the 0 that is stored for non-day headers.
    ''' </summary>
    Private Sub cbxKalenderKopf_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cbxKalenderKopf.SelectedIndexChanged
        If Me.mAmAnzeigen Then Exit Sub
        '
        'Typ
        Dim TageseinteilungAktiv As Boolean = True
        If Me.cbxKalenderKopf.SelectedItem IsNot Nothing Then
            With CType(Me.cbxKalenderKopf.SelectedItem, Kalenderkopf)
                If .K2 <> KALENDERKOPF_2_TAG Then TageseinteilungAktiv = False
            End With
        End If
        '
        'Tageseinteilung
        Me.pnlTageseinteilung.Enabled = TageseinteilungAktiv
        If Not TageseinteilungAktiv Then Me.rbtnAuto.Checked = True
        '
        'berechne Anzahl Druckseiten
        Call p_Berechne_Druckseiten()
    End Sub

    Private Sub cbxKalenderSkalierung_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cbxKalenderSkalierung.SelectedIndexChanged
        If Me.mAmAnzeigen Then Exit Sub
        '
        'berechne Anzahl Druckseiten
        Call p_Berechne_Druckseiten()
    End Sub
    '
    Private Function p_SingleVonEingabebox(ByVal Text As String) As Single
        ' Parses with the current culture first. If that fails, Val reads the leading number with
        ' "." as decimal point, so "1.5 cm" gives 1.5 and "abc" gives 0; an exception also gives
        ' 0.
        Dim CH As Single
        '
        If Single.TryParse(Text, CH) Then
            p_SingleVonEingabebox = CH
        Else
            Try
                p_SingleVonEingabebox = CType(Val(Text), Single)
            Catch ex As Exception
                p_SingleVonEingabebox = 0
            End Try
        End If
    End Function
    ''' <summary>
    ''' Accepts whole numbers only, with no Val fallback: "12" gives 12, while "3.5", empty text or
    ''' letters give 0.
    ''' </summary>
    Private Function p_IntegerVonEingabebox(ByVal Text As String) As Integer
        Dim CH As Integer
        '
        If Integer.TryParse(Text, CH) Then
            p_IntegerVonEingabebox = CH
        Else
            p_IntegerVonEingabebox = 0
        End If
    End Function
    Private Sub chkZA_CheckedChanged(sender As Object, e As EventArgs) Handles chkZA.CheckedChanged
        ' The changed line spacing alters the layout, so the page count is recalculated.
        If Me.mAmAnzeigen Then Exit Sub
        '
        'berechne Anzahl Druckseiten
        Call p_Berechne_Druckseiten()
    End Sub

    Private Sub TabControl1_Selecting(sender As Object, e As TabControlCancelEventArgs) Handles TabControl1.Selecting
        ' Switching back to the first tab refreshes page size and page count, which also picks up
        ' edits made on other tabs, such as margins or ranges.
        If e.TabPageIndex = 0 AndAlso Not Me.mAmAnzeigen Then
            'Druckseitengrösse
            Call p_Anzeigen_Druckseite()
            'berechne Anzahl Druckseiten
            Call p_Berechne_Druckseiten()
        End If
    End Sub
    '
    '--- Einlesen von Dokument ------------------------------------------------------------------------------------------------------------------------------
    Private Sub p_Einlesen_Von_Dok()
        'Minimierte Klasse mit den Parametern für den Ausdruck des Terminplanes
        With gDok.TP.Doc
            Me.lblID.Text = .DokID
            Me.lblBez.Text = .DokName
            Dim Titel As String = .DrkTitel
            ' An empty stored title is shown as "Terminplan".
            If String.IsNullOrEmpty(Titel) Then Titel = "Terminplan"
            Me.tbxDruckTitel.Text = Titel
        End With
        '
        If gDok.TP.Head.Druck.FaktorTag = 0 Then
            'Standardwerte
            Me.cbxKalenderKopf.SelectedIndex = -1
            ' FaktorTag 0 marks a document without saved print settings. Every Kalenderkopf has a
            ' nonzero FT, so p_Speichern_Nach_Dok stores 0 only when no header was selected.
            ' Header and scaling stay unselected here, so the page count shows "?" until the user
            ' picks both.
            Me.cbxKalenderSkalierung.SelectedIndex = -1
            Me.rbtnAuto.Checked = True
            Me.chkSeitenbreite.Checked = False
            Me.chkZA.Checked = False
            Me.chkKleben.Checked = False
            '
            'Papierformat
            Me.mDruckerPapierformat = Nothing
            ' The defaults are landscape, 1 cm margins and Arial at size 7.
            Me.cbxHQFormat.SelectedIndex = DRUCKER_QUERFORMAT
            Me.tbxRandLinks.Text = "1"
            Me.tbxRandOben.Text = "1"
            Me.tbxRandRechts.Text = "1"
            Me.tbxRandUnten.Text = "1"
            '
            'Schrift
            Me.lblSchriftfamilie.Text = "Arial"
            Me.tbxSchriftgrösse.Text = "7"
            '
            'Teilmengen-Kalender
            Me.chkKalVonBis.Checked = False
            Me.chkKalVonBisNurInnerhalb.Checked = False
            '
        Else
            'Dokument
            With gDok.TP.Head.Druck
                ' Maps the stored header pair to its position in Kalenderköpfe; an unknown pair
                ' leaves no selection.
                Dim Kkopf As Integer = -1
                If .Kopfzeile1 = KALENDERKOPF_1_MONAT And .Kopfzeile2 = KALENDERKOPF_2_TAG Then Kkopf = 0
                If .Kopfzeile1 = KALENDERKOPF_1_MONAT And .Kopfzeile2 = KALENDERKOPF_2_WOCHE Then Kkopf = 1
                If .Kopfzeile1 = KALENDERKOPF_1_JAHR And .Kopfzeile2 = KALENDERKOPF_2_WOCHE Then Kkopf = 2
                If .Kopfzeile1 = KALENDERKOPF_1_JAHR And .Kopfzeile2 = KALENDERKOPF_2_MONAT Then Kkopf = 3
                Me.cbxKalenderKopf.SelectedIndex = Kkopf
                '
                Dim Kskala As Integer = -1
                ' A scaling type outside 0 to 2 leaves no selection.
                If .Skalierung = KALENDERSKALIERUNG_BREIT Then
                    Kskala = 0
                ElseIf .Skalierung = KALENDERSKALIERUNG_MITTEL Then
                    Kskala = 1
                ElseIf .Skalierung = KALENDERSKALIERUNG_SCHMAL Then
                    Kskala = 2
                End If
                Me.cbxKalenderSkalierung.SelectedIndex = Kskala
                '
                Me.rbtnAuto.Checked = True
                If .Kopfzeile2 = KALENDERKOPF_2_TAG Then
                    Select Case .KopfTageseinteilung
                        Case clsTP_Print.enumTerminKopfZeile2_TE.AllesAnzeigen : Me.rbtnErzwingen.Checked = True
                        Case clsTP_Print.enumTerminKopfZeile2_TE.OhneWESA : Me.rbtnUnterdrücken.Checked = True
                        Case Else : Me.rbtnAuto.Checked = True
                    End Select
                Else
                    ' Set directly here because cbxKalenderKopf_SelectedIndexChanged returns early
                    ' while mAmAnzeigen is True.
                    Me.pnlTageseinteilung.Enabled = False
                End If
                '
                Me.chkSeitenbreite.Checked = .O_Seitenbreite
                ' O_Zeilenabstand is saved as 0 or 25, so 0 means the checkbox was on.
                Me.chkZA.Checked = .O_Zeilenabstand = 0
                Me.chkKleben.Checked = .O_Kleben
                Me.chkVerweispfeile.Checked = .O_Verweispfeile
                '
                If .Druckername IsNot Nothing Then
                    ' If selecting the stored printer throws, the previous selection is restored.
                    ' A successful change refills the paper list through
                    ' cbxPrinter_SelectedIndexChanged.
                    Dim xx As Object = Me.cbxPrinter.SelectedItem
                    Try
                        Me.cbxPrinter.SelectedItem = .Druckername
                    Catch ex As Exception
                        Me.cbxPrinter.SelectedItem = xx
                    End Try
                End If
                '
                'Drucker (Format)
                Me.mDruckerName = Me.cbxPrinter.Text
                '
                If .Papierformat IsNot Nothing Then
                    ' The search runs after the printer change, so it covers that printer's sizes;
                    ' a name the printer lacks leaves no selection.
                    Try
                        Me.cbxPapierformat.SelectedIndex = -1
                        For i As Integer = 0 To Me.cbxPapierformat.Items.Count - 1
                            Dim xx As PaperSize = CType(Me.cbxPapierformat.Items(i), PaperSize)
                            If xx.PaperName = .Papierformat Then
                                Me.cbxPapierformat.SelectedIndex = i
                                'found
                                Exit For
                            End If
                        Next
                    Catch ex As Exception
                        Me.cbxPapierformat.SelectedIndex = -1
                    End Try
                End If

                '
                If Not String.IsNullOrEmpty(Me.cbxPapierformat.Text) Then
                    ' Takes the displayed name, so the field follows whatever the paper list ended
                    ' up selecting.
                    Me.mDruckerPapierformat = Me.cbxPapierformat.Text
                Else
                    Me.mDruckerPapierformat = Nothing
                End If
                If .Hochformat Then
                    Me.cbxHQFormat.SelectedIndex = DRUCKER_HOCHFORMAT
                Else
                    Me.cbxHQFormat.SelectedIndex = DRUCKER_QUERFORMAT
                End If
                ' Assigned directly because setting SelectedIndex to the index already selected
                ' raises no change event.
                Me.mDruckerQuerformat = Not .Hochformat
                '
                'Drucker (Ränder)
                Me.tbxRandLinks.Text = CStr(.RandLinks)
                Me.tbxRandOben.Text = CStr(.RandOben)
                Me.tbxRandRechts.Text = CStr(.RandRechts)
                Me.tbxRandUnten.Text = CStr(.RandUnten)
                '
                'Schrift
                Me.lblSchriftfamilie.Text = .Schriftart
                Me.tbxSchriftgrösse.Text = CStr(.Schriftgrösse)
                '
                'Linien
                If .LinieFormular <> 0 Then
                    ' A stored 0 is shown as an empty box, and p_AnzahlDruckseitenBerechnen treats
                    ' empty as factor 1.
                    Me.tbxLinieFormular.Text = CStr(.LinieFormular)
                Else
                    Me.tbxLinieFormular.Text = Nothing
                End If
                If .LinieAbh <> 0 Then
                    Me.tbxLinieAbh.Text = CStr(.LinieAbh)
                Else
                    Me.tbxLinieAbh.Text = Nothing
                End If

                'Teilmengen-Tabelle
                Me.chkTabVonBis.Checked = .B_Tabelle
                ' Range numbers of 0 are shown empty, which p_IntegerVonEingabebox reads back as
                ' 0.
                If .B_TabVon <> 0 Then
                    Me.tbxTabVon.Text = CStr(.B_TabVon)
                Else
                    Me.tbxTabVon.Text = Nothing
                End If
                If .B_TabBis <> 0 Then
                    Me.tbxTabBis.Text = CStr(.B_TabBis)
                Else
                    Me.tbxTabBis.Text = Nothing
                End If
                'Teilmengen-Kalender
                Me.chkKalVonBis.Checked = .B_Kalender
                Me.dtpKalVon.Value = .B_KalVon
                Me.dtpKalBis.Value = .B_KalBis
                Me.chkKalVonBisNurInnerhalb.Checked = .B_KalElemente
                '
            End With
        End If
    End Sub
    '
    Private Sub p_Speichern_Nach_Dok()
        'Dokument
        With gDok.TP.Doc
            ' Only a changed trimmed title is assigned, while the print date is always written.
            Dim TextTitelAusdruck As String = Me.tbxDruckTitel.Text.TrimEnd()
            If Not String.Equals(TextTitelAusdruck, .DrkTitel) Then
                .DrkTitel = TextTitelAusdruck
            End If
            .DrkDatum = Me.tbxDruckDatum.Text.TrimEnd()
        End With
        '
        With gDok.TP.Head.Druck
            Dim Kopfzeile1 As Integer = 0
            Dim Kopfzeile2 As Integer = 0
            Dim Skalierung As Integer = 0
            Dim FaktorTag As Single = 0
            Dim FaktorTagP As Single = 0
            Dim Tageseinteilung As Integer = 0
            ' Without a selected header, every calendar value is saved as 0, including FaktorTag,
            ' which makes p_Einlesen_Von_Dok load defaults next time.
            If Me.cbxKalenderKopf.SelectedIndex >= 0 Then
                Dim x As Kalenderkopf = CType(Me.cbxKalenderKopf.SelectedItem, Kalenderkopf)
                Kopfzeile1 = x.K1
                Kopfzeile2 = x.K2
                '
                If Me.cbxKalenderSkalierung.SelectedIndex >= 0 Then
                    Dim y As KalenderSkalierung = CType(Me.cbxKalenderSkalierung.SelectedItem, KalenderSkalierung)
                    Skalierung = y.Typ
                End If
                '
                FaktorTag = x.FT
                ' FaktorTagP keeps the raw FTP value for the scaling type (0 for breit). It is not
                ' divided by 100 as in p_AnzahlDruckseitenBerechnen.
                FaktorTagP = x.FTP(Skalierung)
                '
                If Kopfzeile2 = KALENDERKOPF_2_TAG Then
                    ' If neither option is checked, the value stays 0 (automatic), and any header
                    ' other than "Tag" always saves 0.
                    If Me.rbtnErzwingen.Checked Then Tageseinteilung = clsTP_Print.enumTerminKopfZeile2_TE.AllesAnzeigen
                    If Me.rbtnUnterdrücken.Checked Then Tageseinteilung = clsTP_Print.enumTerminKopfZeile2_TE.OhneWESA
                End If
            End If
            .Kopfzeile1 = Kopfzeile1
            .Kopfzeile2 = Kopfzeile2
            .Skalierung = Skalierung
            .FaktorTag = FaktorTag
            .FaktorTagP = FaktorTagP
            .KopfTageseinteilung = Tageseinteilung
            '
            .O_Seitenbreite = Me.chkSeitenbreite.Checked
            If Me.chkZA.Checked Then
                .O_Zeilenabstand = 0
            Else
                ' A checked chkZA saves 0, otherwise 25 is saved; p_Einlesen_Von_Dok turns 0 back
                ' into checked.
                .O_Zeilenabstand = 25
            End If
            .O_Kleben = Me.chkKleben.Checked
            .O_Verweispfeile = Me.chkVerweispfeile.Checked
            '
            .Druckername = Me.mDruckerName
            '
            .Papierformat = Me.mDruckerPapierformat
            .Hochformat = Not Me.mDruckerQuerformat
            .RandLinks = p_SingleVonEingabebox(Me.tbxRandLinks.Text)
            .RandOben = p_SingleVonEingabebox(Me.tbxRandOben.Text)
            .RandRechts = p_SingleVonEingabebox(Me.tbxRandRechts.Text)
            .RandUnten = p_SingleVonEingabebox(Me.tbxRandUnten.Text)
            '
            .Schriftart = Me.lblSchriftfamilie.Text
            .Schriftgrösse = p_SingleVonEingabebox(Me.tbxSchriftgrösse.Text)
            '
            .LinieFormular = p_SingleVonEingabebox(Me.tbxLinieFormular.Text)
            .LinieAbh = p_SingleVonEingabebox(Me.tbxLinieAbh.Text)
            ' A line factor of 1 is saved as 0, so empty, 0 and 1 all reload as an empty box and
            ' calculate as factor 1.
            If .LinieFormular = 1 Then .LinieFormular = 0 'Default -> 0
            If .LinieAbh = 1 Then .LinieAbh = 0 'Default -> 0

            'Teilmengen-Tabelle
            .B_Tabelle = Me.chkTabVonBis.Checked
            .B_TabVon = p_IntegerVonEingabebox(Me.tbxTabVon.Text)
            .B_TabBis = p_IntegerVonEingabebox(Me.tbxTabBis.Text)
            'Teilmengen-Kalender
            .B_Kalender = Me.chkKalVonBis.Checked
            ' Only the date part of each picker is kept.
            .B_KalVon = Me.dtpKalVon.Value.Date
            .B_KalBis = Me.dtpKalBis.Value.Date
            .B_KalElemente = Me.chkKalVonBisNurInnerhalb.Checked

            '
        End With
    End Sub
    '
    Private Function p_AnzahlDruckseitenBerechnen() As Boolean
        '
        'Definition als Teil-Ausdruck mit Definition des Zeitbereiches muss (5.55...)
        'gültige Kalenderkopf ausgewählt sein
        '
        'Totaler Reset
        With PrintTP.Par
            ' Only IstOK and Fehlermeldung are reset; other Par fields keep their earlier values
            ' unless assigned below.
            .IstOK = False
            .Fehlermeldung = Nothing
            '
            'Dokument
            .DarstellungTextInGrafik = Not gDok.TP.Doc.Opt_KGT
            '
            'Drucker
            .Druckername = mDruckerName
            .Papierformat = mDruckerPapierformat
            .Querformat = Me.mDruckerQuerformat
            ' Margins are entered in cm and stored as whole hundredths of an inch: 1 cm gives
            ' 39.37, which CInt turns into 39. Margins takes left, right, top and bottom in that
            ' order.
            Dim RandLinks As Single = fCM(p_SingleVonEingabebox(Me.tbxRandLinks.Text))
            Dim RandRechts As Single = fCM(p_SingleVonEingabebox(Me.tbxRandRechts.Text))
            Dim RandOben As Single = fCM(p_SingleVonEingabebox(Me.tbxRandOben.Text))
            Dim RandUnten As Single = fCM(p_SingleVonEingabebox(Me.tbxRandUnten.Text))
            .Ränder = New Drawing.Printing.Margins(CInt(RandLinks), CInt(RandRechts), CInt(RandOben), CInt(RandUnten))
            '
            'Schrift
            .Schriftart = Me.lblSchriftfamilie.Text
            .Schriftgrösse = p_SingleVonEingabebox(Me.tbxSchriftgrösse.Text)
            '
            'Linien
            .LinieFormularFaktor = p_SingleVonEingabebox(Me.tbxLinieFormular.Text)
            .LinieVerweisFaktor = p_SingleVonEingabebox(Me.tbxLinieAbh.Text)
            ' Zero, negative or unparsable factors become 1.
            If .LinieFormularFaktor <= 0 Then .LinieFormularFaktor = 1
            If .LinieVerweisFaktor <= 0 Then .LinieVerweisFaktor = 1
            '
            'Kalenderkopf
            Dim KalenderkopfDefiniert As Boolean = False
            If Me.cbxKalenderKopf.SelectedIndex >= 0 Then
                Dim KK As Kalenderkopf = CType(Me.cbxKalenderKopf.SelectedItem, Kalenderkopf)
                .KalKopf_Zeile1 = KK.K1
                .KalKopf_Zeile2 = KK.K2
                .KalBreiteTagFaktor = KK.FT
                '
                'Skalierung
                If Me.cbxKalenderSkalierung.SelectedIndex >= 0 Then
                    Dim KLD As KalenderSkalierung = CType(Me.cbxKalenderSkalierung.SelectedItem, KalenderSkalierung)
                    '
                    'Faktor bei Zeile 1
                    Dim SK As Single = KK.FTP(KLD.Typ)
                    ' Worked example: "Monat  / Tag" with schmal gives 2.0 × 15 / 100 = 0.3. With
                    ' breit, FTP returns 0 and the factor stays 2.0.
                    If SK <> 0 Then .KalBreiteTagFaktor *= SK / 100
                    '
                    KalenderkopfDefiniert = True
                End If
            End If
            ' Both a header and a scaling must be selected. Otherwise the method returns False
            ' with this message, and BerechneAnzahlDruckseiten is not called.
            If Not KalenderkopfDefiniert Then
                .Fehlermeldung = "Kalenderkopf ungültig"
                Return False
            Else
                '
                'Kalenderkopf
                'Kopfzeile2 =0 (Tageseinteilung)
                .KalKopf_Zeile2_TE = 0
                If .KalKopf_Zeile2 = KALENDERKOPF_2_TAG Then
                    If Me.rbtnErzwingen.Checked Then .KalKopf_Zeile2_TE = clsTP_Print.enumTerminKopfZeile2_TE.AllesAnzeigen
                    If Me.rbtnUnterdrücken.Checked Then .KalKopf_Zeile2_TE = clsTP_Print.enumTerminKopfZeile2_TE.OhneWESA
                End If
                'Kalender
                .NichtAufSeitenbreiteVerbreitern = Me.chkSeitenbreite.Checked
                If Me.chkZA.Checked Then
                    .Zeilenabstand_Zusätzlich = 0
                Else
                    .Zeilenabstand_Zusätzlich = 25
                End If
                .Zusammenkleben = Me.chkKleben.Checked
                .Verweispfeile_nicht_drucken = Me.chkVerweispfeile.Checked
                'Teilmengen-Kalender
                .KalVonBis = Me.chkKalVonBis.Checked
                ' Range values are copied only when the range is active; otherwise this method
                ' leaves them untouched.
                If .KalVonBis Then
                    .KalVonBis_Von = Me.dtpKalVon.Value.Date
                    .KalVonBis_Bis = Me.dtpKalBis.Value.Date
                    .KalVonBis_NurInnerhalb = Me.chkKalVonBisNurInnerhalb.Checked
                End If
                'Teilmengen-Tabelle
                .TabVonBis = Me.chkTabVonBis.Checked
                If .TabVonBis Then
                    .TabVonBis_NrVon = p_IntegerVonEingabebox(Me.tbxTabVon.Text)
                    .TabVonBis_NrBis = p_IntegerVonEingabebox(Me.tbxTabBis.Text)
                End If
            End If
        End With
        '
        'Anzahl Druckseiten berechnen
        PrintTP.BerechneAnzahlDruckseiten()
        '
        'Rückmeldung
        Return PrintTP.Par.IstOK
    End Function
    ''' <summary>
    ''' Converts centimetres to hundredths of an inch, the unit of Margins: 2.5 cm gives 98.4.
    ''' </summary>
    Private Function fCM(ByVal Centimeter As Single) As Single
        Return Centimeter * 39.37008F
    End Function
    ''' <summary>
    ''' Converts hundredths of an inch, the unit of PaperSize, to centimetres: 1169 gives 29.69.
    ''' </summary>
    Private Function fHInch(ByVal HundredthInch As Single) As Single
        Return HundredthInch * 0.0254F
    End Function
    '
    Private Sub frmDrucken_HelpButtonClicked(sender As Object, e As System.ComponentModel.CancelEventArgs) Handles Me.HelpButtonClicked
        ' Without Ctrl, the program's own help opens and Cancel suppresses the form's help mode;
        ' with Ctrl held, the standard help-button behaviour runs.
        If Not My.Computer.Keyboard.CtrlKeyDown Then
            Call Hilfe_Aufrufen(Me, Nothing)
            e.Cancel = True
        End If
    End Sub
    '
    Private Sub frmDrucken_HelpRequested(sender As Object, hlpevent As System.Windows.Forms.HelpEventArgs) Handles Me.HelpRequested
        Call Hilfe_Aufrufen(Me, Nothing)
    End Sub
    '
    Private Function p_Drucken() As String
        'Ablauf kann abstürzen
        'Rückmeldung : Fehlermeldung
        If mAnzahlElemente = 0 Then
            ' The check uses the count from the most recent p_Anzeigen_AnzahlElemente run, not a
            ' fresh one.
            Return "Es sind keine auszudruckende Elemente vorhanden"
        End If
        '
        Try
            '
            'Ein Dokument erzeugen
            Using pd As New PrintDocument
                '
                'Drucker initialisieren
                If Not pd_Initialize(pd) Then
                    ' Fehlermeldung comes from PrintTP.Par after the failed calculation or
                    ' initialisation.
                    Return "Der Druck konnte nicht initialisiert werden" & vbNewLine & vbNewLine &
                            "Möglicher Fehler:" & vbNewLine & PrintTP.Par.Fehlermeldung
                End If
                '
                'Drucken
                AddHandler pd.PrintPage, AddressOf pd_PrintPage
                ' Print raises PrintPage once per page until pd_PrintPage leaves HasMorePages
                ' False. Any exception, including one raised while drawing, ends in the generic
                ' message.
                pd.Print()
            End Using
            Return Nothing
        Catch ex As Exception
            Return "Fehler beim Drucken"
        End Try
    End Function
    '
    Private Function pd_Initialize(ByRef pd As PrintDocument) As Boolean
        'OK - Ausgabe
        '
        'Anzahl Druckseiten berechnen (bez. Definition als Teilausdruck)
        If Not p_AnzahlDruckseitenBerechnen() Then Return False
        '
        'Drucker einstellen
        With pd
            ' Printer, paper, orientation and margins are read back from PrintTP.Par after the
            ' calculation, not from the controls.
            .PrinterSettings.PrinterName = PrintTP.Par.Druckername
            With .DefaultPageSettings
                .PaperSize = PrintTP.Par.Papiergrösse
                .Landscape = PrintTP.Par.Querformat
                .Margins = PrintTP.Par.Ränder
            End With
        End With
        '
        PrintTP.Initialisieren()
        ' PrintTP.Initialisieren runs once before the first PrintPage event, and its IstOK decides
        ' whether printing starts.
        Return PrintTP.Par.IstOK
    End Function
    Private Sub pd_PrintPage(sender As Object, e As PrintPageEventArgs)
        ' Drawing starts at the top-left margin, in hundredths of an inch. Mono ignores
        ' OriginAtMargins, keeps one Graphics for all pages and sets text in points on the page unit
        ' Display, so each page is drawn in points scaled to hundredths of an inch.
        e.Graphics.ResetTransform()
        ' Worked example: 100 units × 0.72 = 72 points, which is one inch, so one unit is a
        ' hundredth of an inch. The translation then applies in those scaled units, moving the
        ' origin to MarginBounds' top-left corner.
        e.Graphics.PageUnit = GraphicsUnit.Point
        e.Graphics.ScaleTransform(0.72F, 0.72F)
        e.Graphics.TranslateTransform(e.MarginBounds.Left, e.MarginBounds.Top)
        'Seite drucken?
        If PrintTP.DruckeSeite(e.Graphics) Then
            e.HasMorePages = True
        End If
    End Sub
End Class
