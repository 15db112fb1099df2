' Opens context help for a form. The help code comes from the caller or is derived from the
' owner's form type. It is turned into a PTPhelp_<code>.htm file name, taken from the program
' folder if present and otherwise from the online help folder. A help window that is already open
' is closed, and the new page is shown at that window's position and size.
Imports System.IO


Module modHilfe


    Private Const mURL_BRIROTECHelp As String = "http://www.lizenzen.example/BRIROTECHelp/"


    Sub Hilfe_Aufrufen(Owner As Form, Optional Code As String = Nothing)
        'Wenn Code 'Nothing' ist, wird der Code mit 'p_HelpCode(Owner)' definiert, ansonsten wird der Code als Parameter übergeben.
        'Die .htm-Dateien werden im Verzeichnis 'HelpFiles' abgelegt, die Bilddateien (z.B. als .png) im Verzeichnis 'HelpImages'
        If Code = Nothing Then
            ' In VB, comparing a string with Nothing by "=" is also true for an empty string, so
            ' "" is resolved from the owner too. A Nothing result, which only the help form itself
            ' yields, ends the call without showing anything.
            Code = p_HelpCode(Owner)
            If Code Is Nothing Then Return
        End If


        With My.Application.Info
            Dim VerzeichnisHelp As String = .DirectoryPath
            Dim BRIROTECAppName As String = .AssemblyName
            ' For example, the multi-task display form has the code "MVorgängeAnzeigen", which
            ' gives PTPhelp_MVorgängeAnzeigen.htm.
            Dim HelpFileName As String = String.Format("PTPhelp_{0}.htm", Code)
            Dim Helpfile As String = Path.Combine(VerzeichnisHelp, HelpFileName)
            Dim HelpFileExists As Boolean = File.Exists(Helpfile)
            If HelpFileExists = False Then
                ' Without a local copy, the same file name is looked up under HelpFiles on the
                ' online help location.
                Helpfile = mURL_BRIROTECHelp & "HelpFiles/" & HelpFileName
                HelpFileExists = True
            End If


            If HelpFileExists Then
                Dim frmHilfeLocation As Point = Point.Empty
                Dim frmHilfeSize As Size = Size.Empty
                If frmHilfe.Visible Then
                    'Wenn die Hilfe noch offen ist, Position und Grösse merken, danach Hilfe schliessen.
                    'Die neue Hilfe wird an der alten Position und gleicher Grösse geöffnet.
                    frmHilfeLocation = frmHilfe.Location
                    frmHilfeSize = frmHilfe.Size
                    frmHilfe.Close()
                End If
                ' When no help window was open, empty location and size are passed.
                frmHilfe.Aufruf(Helpfile, "Hilfeleistung - " & Code, frmHilfeLocation, frmHilfeSize)
            End If
        End With
    End Sub

    Private Function p_HelpCode(Owner As Form) As String
        Dim HelpCode As String 
        ' The checks run in order. Unlisted owner types fall back to the general planning topic.
        If TypeOf Owner Is frmMain Then
            HelpCode = "Terminplanung"
        ElseIf TypeOf Owner Is frmLogin Then
            HelpCode = "Login"
        ElseIf TypeOf Owner Is frmTerminplan Then
            HelpCode = "Terminplan"
        ElseIf TypeOf Owner Is frmVorgang Then
            HelpCode = "Vorgang"
        ElseIf TypeOf Owner Is frmSammelvorgang Then
            HelpCode = "Sammelvorgang"
        ElseIf TypeOf Owner Is frmMVorgängeEinfügen Then
            HelpCode = "MVorgängeEinfügen"
        ElseIf TypeOf Owner Is frmMVorgängeAnzeigen Then
            HelpCode = "MVorgängeAnzeigen"
        ElseIf TypeOf Owner Is frmDrucken Then
            HelpCode = "Drucken"
        ElseIf TypeOf Owner Is frmHilfe Then
            HelpCode = Nothing
        Else
            HelpCode = "Terminplanung"
        End If
        Return HelpCode
    End Function


    Sub Tutorial_Aufrufen(Dateiname As String)
        Dim Dateiname_short As String = Dateiname
        Dim Dateiname_long As String = "http://www.lizenzen.example/BRIROTECHelp/TutorialFiles/" & Dateiname
        Dim VerzeichnisTutorials As String = My.Application.Info.DirectoryPath
        Dim TutorialFile_long As String = Path.Combine(VerzeichnisTutorials, Dateiname_short)

        ' A tutorial file next to the program takes precedence. Otherwise the same name is opened
        ' from the online tutorial folder.
        If File.Exists(TutorialFile_long) Then
            ExecuteFile(TutorialFile_long)
        Else
            ExecuteFile(Dateiname_long)
        End If
    End Sub

End Module
