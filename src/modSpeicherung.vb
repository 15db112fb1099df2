' Chooses file paths through the standard open and save dialogs and stores the plan's XML text
' inside a ZIP archive as a single entry named by INFILE_NAME. gSaveBRIROTECFile builds the whole
' archive in memory and writes it in one call, while gReadBRIROTECFile opens the archive and
' returns that entry's text through its ByRef parameter. Both report failure by returning False
' rather than throwing, so callers must check the result.
Imports System.IO
Imports System.IO.Compression
Module modSpeicherung

    Private Const FILTER_FILEDIALOG As String = "Valdalor Terminplan (*.brirotec)|*.brirotec|Alle Dateien (*.*)|*.*"
    Private Const INFILE_NAME As String = "BRIROTEC.xml"

    ''' <summary>
    ''' Returns the chosen path, or Nothing when the dialog is cancelled; RestoreDirectory puts back
    ''' the working directory that the dialog may change.
    ''' </summary>
    Public Function gDateipfad_Einlesen(Optional Titel As String = Nothing) As String
        Dim diag As New OpenFileDialog

        diag.Title = Titel
        diag.Filter = FILTER_FILEDIALOG
        diag.FilterIndex = 1
        diag.RestoreDirectory = True

        If diag.ShowDialog = DialogResult.OK Then
            Return diag.FileName
        End If

        diag = Nothing
        Return Nothing
    End Function

    Public Function gDateipfad_SpeichernUnter(Optional Titel As String = Nothing) As String
        Dim diag As New SaveFileDialog

        diag.Title = Titel
        diag.Filter = FILTER_FILEDIALOG
        diag.FilterIndex = 1
        diag.RestoreDirectory = True

        If diag.ShowDialog = DialogResult.OK Then
            Return diag.FileName
        End If

        diag = Nothing
        Return Nothing
    End Function

    ''' <summary>
    ''' Schreibt die übergebenen Content-Daten (xml-Format) als BrirotecDatei in das Dateisystem.
    ''' </summary>
    ''' <param name="BRIROTECFile">Name und Pfad der .brirotec-Datei</param>
    ''' <param name="Content">Inhaltsdaten als xml-formatierter Text</param>
    ''' <returns>Bei Erfolg True oder bei Fehler False</returns>
    Public Function gSaveBRIROTECFile(BRIROTECFile As String, Content As String) As Boolean

        Try
            Dim buffer As Byte()

            Using memoryStream = New MemoryStream()
                Using archive = New ZipArchive(memoryStream, ZipArchiveMode.Create)
                    Dim entry = archive.CreateEntry(INFILE_NAME)

                    Using writer = New StreamWriter(entry.Open())
                        writer.Write(Content)
                    End Using
                End Using

                ' ToArray runs only after the archive's Using block has ended, because ZipArchive
                ' writes its central directory on disposal; taking the bytes earlier would give an
                ' incomplete ZIP.
                buffer = memoryStream.ToArray()
            End Using

            ' Overwrites any existing file; if an earlier step throws, the file on disk is left
            ' untouched.
            File.WriteAllBytes(BRIROTECFile, buffer)

            Return True
        Catch ex As Exception
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Liest eine in Datei im BrirotecDatei-Format ein
    ''' </summary>
    ''' <param name="BRIROTECFile">Name und Pfad der .brirotec-Datei</param>
    ''' <param name="Content">Inhaltsdaten als xml-formatierter Text</param>
    ''' <returns>Bei Erfolg True oder bei Fehler False</returns>
    Public Function gReadBRIROTECFile(BRIROTECFile As String, ByRef Content As String) As Boolean

        Try
            Dim buffer As Byte()
            buffer = File.ReadAllBytes(BRIROTECFile)

            Using memoryStream = New MemoryStream(buffer)
                Using archive = New ZipArchive(memoryStream, ZipArchiveMode.Read)
                    ' GetEntry returns Nothing when the entry is absent, so Open then throws and
                    ' the function returns False with Content unchanged; a file that is not a ZIP
                    ' fails the same way.
                    Dim entry = archive.GetEntry(INFILE_NAME)

                    Using reader = New StreamReader(entry.Open())
                        Content = reader.ReadToEnd()

                        Return True
                    End Using
                End Using
            End Using
        Catch ex As Exception
            Return False
        End Try
    End Function

End Module
