''' <summary>
''' Holds the application-wide state and helpers shared by the rest of the program: license and
''' read-only flags, the shared display and document objects, default colors and line widths, and
''' small utilities. The color functions convert between Color and a packed integer with red in the
''' high byte, so myColorRGB and myColorARGB undo each other for opaque colors. WMI_GetValue is the
''' single query path used by the machine-identification and OS-version helpers. Use_WaitCursor
''' keeps a nesting count, so every call with True needs a matching call with False.
''' </summary>
Module modMain

    ' Lizenz-Struktur-Elemente
    Public gLizenzCode As String
    Public gLizenzPasswort As String
    Public gBenutzername As String

    Public gProg1000NurLesenStatus As Boolean
    Public gProg1000NurLesenMeldung As Boolean

    Public gAnzeige As clsAnzeige '-------------------------> Hier gAnzeige
    Public gAbh As clsAbhängigkeit
    ''' <summary>
    ''' Created when the module is first used, unlike gAnzeige and gAbh, which stay Nothing until
    ''' assigned elsewhere.
    ''' </summary>
    Public gDok As New clsTP() '-------------------------> Hier gDok
    Public gDok_Dateipfad As String

    Public gDatei_bei_Programmstart As String = Nothing

    ' Default-Daten Datei
    Public gOption_TrennlinieNach5Elementen As Boolean
    Public gOption_DauerImKalenderAnzeigen As Boolean
    Public gTitel_MsgBox As String = "Valdalor Terminplan"

#Region "DEFAULT-Farben und Linienbreiten"
    ''' <summary>
    ''' All defaults are opaque grays except the red reference color; the background tones (240 and
    ''' 224) are the lightest.
    ''' </summary>
    Public gDefault_Farbe_Vorgang As Color = Color.FromArgb(144, 144, 144)
    Public gDefault_Farbe_Verweis As Color = Color.FromArgb(0, 0, 0)
    Public gDefault_Farbe_Meilenstein As Color = Color.FromArgb(96, 96, 96)
    Public gDefault_Farbe_Sammelvorgang As Color = Color.FromArgb(32, 32, 32)
    Public gDefault_Farbe_Wochenende As Color = Color.FromArgb(240, 240, 240)
    Public gDefault_Farbe_Ferien As Color = Color.FromArgb(224, 224, 224)
    Public gDefault_Farbe_Verweis_Rot As Color = Color.FromArgb(224, 0, 0)
    Public gDefault_Linienbreite_Normal As Single = 1.0
    Public gDefault_Linienbreite_Breit As Single = 1.25
    Public gDefault_Linienbreite_Verweis As Single = 1.0
#End Region

#Region "Funktionen zu Farbe-RGB<->Color"
    ''' <summary>
    ''' Packs red into bits 16-23, green into bits 8-15 and blue into bits 0-7, dropping alpha; e.g.
    ''' (255, 128, 0) gives 255*65536 + 128*256 + 0 = 16744448.
    ''' </summary>
    Public Function myColorRGB(Farbe As Color) As Integer
        Dim r As Integer = Farbe.R
        Dim g As Integer = Farbe.G
        Dim b As Integer = Farbe.B
        myColorRGB = r * 65536 + g * 256 + b
    End Function

    ''' <summary>
    ''' Reverses myColorRGB by masking each byte and dividing it down: 16744448 And 16711680 \ 65536
    ''' = 255, And 65280 \ 256 = 128, And 255 = 0; bits above 23 are ignored.
    ''' </summary>
    Public Function myColorARGB(Farbe As Integer) As Color
        Dim r As Integer = (Farbe And 16711680) \ 65536
        Dim g As Integer = (Farbe And 65280) \ 256
        Dim b As Integer = (Farbe And 255)
        myColorARGB = Color.FromArgb(r, g, b)
    End Function

    Public Function myColorARGB(FarbeHEX As String) As Color
        Dim myFarbe As Integer

        Try
            ' The trailing & makes Val read the literal as Long, so "FF8000" yields 16744448; text
            ' that Val cannot parse yields 0 (black), and Gray is returned only when the
            ' conversion throws, e.g. for a value beyond Integer range.
            myFarbe = CInt(Val("&H" & FarbeHEX & "&"))
            myColorARGB = myColorARGB(myFarbe)
        Catch ex As Exception
            myColorARGB = Color.Gray
        End Try
    End Function

    Public Function myColorGrayTone(Farbe As Color) As Color
        Dim rFaktor As Double = 0.299 '  30% rot
        Dim gFaktor As Double = 0.587 '  59% grün
        Dim bFaktor As Double = 0.114 '  11% blau
        Dim w As Integer

        ' Weighted luminance whose weights sum to 1, so w stays within 0..255; pure red (255, 0,
        ' 0) gives 76.245, rounded to 76.
        w = CInt(Farbe.R * rFaktor + Farbe.G * gFaktor + Farbe.B * bFaktor)
        myColorGrayTone = Color.FromArgb(w, w, w)
    End Function
#End Region

    Public Function EntwicklungsUmgebung() As Boolean

        Return My.Application.Info.DirectoryPath.StartsWith("E:\P_VB15\BRIROTEC\BRIROTEC\bin\")
    End Function

#Region "NurLese-Lizenz"
    Public Function Prog1000NurLesen() As Boolean
        ' Returns True whenever the read-only status flag is set, showing the warning box only if
        ' the message flag is also set; otherwise returns False with no side effects.
        Prog1000NurLesen = False

        If gProg1000NurLesenStatus Then
            If gProg1000NurLesenMeldung Then
                MsgBox("Achtung." & vbNewLine & vbNewLine & "Mit dieser NurLese-Lizenz kann der Terminplan nicht gespeichert werden.", vbExclamation, "NurLese-Lizenz")
            End If
            Prog1000NurLesen = True
        End If
    End Function
#End Region

    Public Function GetProgramIcon() As Icon
        GetProgramIcon = frmMain.Icon
    End Function

    Public Sub Use_WaitCursor(Use As Boolean)
        ' Static counter shared by all calls: only the first True turns the wait cursor on, and
        ' only the call that brings the count back to zero turns it off, so True, True, False
        ' keeps it on. Surplus False calls leave the count at zero.
        Static iLevel As Integer = 0

        If Use Then
            iLevel += 1
            If iLevel = 1 Then Application.UseWaitCursor = True
        Else
            If iLevel > 0 Then iLevel -= 1
            If iLevel = 0 Then Application.UseWaitCursor = False
        End If
    End Sub

    ' modWMI per OLE:
    Public Function GetMyIdentification() As String
        ' Reads the UUID of the first ComputerSystemProduct instance; Nothing if WMI fails or
        ' returns no instance.
        Return WMI_GetValue("ComputerSystemProduct", "UUID")
    End Function

    Public Function WMI_GetValue(ByVal Win32_Class As String, ByVal Item As String) As String
        '------------------------------------------------------
        ' Class befüllen mit Win32_? - unbedingt mal in die MSDN schauen!
        ' Win32_ComputerSystemProduct für Bios-/Mainboarddaten.
        ' Item: Für jede Win32_Component verschiedene Items.
        '------------------------------------------------------
        Try
            Dim WMIClass As Object
            ' Late-bound COM call into the WMI moniker; the class name gets the Win32_ prefix
            ' here, so callers pass e.g. "OperatingSystem".
            WMIClass = GetObject("WinMgmts:").ExecQuery("SELECT * FROM Win32_" & Win32_Class)
            For Each WMIObject As Object In WMIClass
                ' Only the first instance is read; a missing property or any COM error falls to
                ' the Catch and yields Nothing.
                Return WMIObject.properties_(Item).value ' Tja, da klappt es schon, hier wird bereits der Wert zurückgegeben.
            Next
            Return Nothing
        Catch ex As Exception
            Return Nothing
        End Try
    End Function

    ' Betriebssystemversion:
    Public Function GetMyOSVersion() As String
        Return WMI_GetValue("OperatingSystem", "Version")
    End Function

    ' Der angemeldete Benutzer:
    Public Function GetMyOSRegisteredUser() As String
        Return WMI_GetValue("OperatingSystem", "RegisteredUser")
    End Function

#Region "Date/Time-Zeug"
    Public Function DateTime_GetWeekOfYear([Date] As DateTime) As Integer
        ' Weeks start on Monday, and week 1 is the first week holding at least four days of the
        ' new year.
        Return DatePart(DateInterval.WeekOfYear, [Date], FirstDayOfWeek.Monday, FirstWeekOfYear.FirstFourDays)
    End Function
#End Region

    ' Dateityp loslassen (Shell):
    Public Sub ExecuteFile(Filename As String)
        Try
            ' Opens the file through its associated application; any failure, such as a missing
            ' file or no association, is swallowed without a message.
            System.Diagnostics.Process.Start(Filename)
        Catch ex As Exception
            'Keine Hinweismeldung
        End Try
    End Sub

    ''' <summary>
    ''' Two integer coordinate pairs plus an id; as a Structure, each copy is independent.
    ''' </summary>
    Structure strucKalBlk
        Public x0 As Integer
        Public y0 As Integer
        Public x1 As Integer
        Public y1 As Integer
        Public id As Integer
    End Structure

End Module
