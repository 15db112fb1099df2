' Decides whether this machine is a demo computer. It downloads a text list of identifiers and
' compares each one with the local identification from GetMyIdentification. Any download or
' parsing failure counts as not a demo machine.
Imports System.Net

Module modDemoComputer

    Public Function IstDemoComputer() As Boolean

        Try

            Dim MyID As String = GetMyIdentification()

            Dim RawIDs As String
            Using client As New WebClient()
                Dim Teil1 = "www.lizenzen.example", Teil2 = "BRIROTECLicense", Teil3 As String = "Demo", Teil4 As String = "BRIROTEC-Demo-Computer.txt"
                Dim FullURL As String = "https://" & Join({Teil1, Teil2, Teil3, Teil4}, "/")
                RawIDs = client.DownloadString(FullURL)
            End Using

            For Each anID As String In Split(RawIDs, vbCrLf)
                If Not String.IsNullOrWhiteSpace(anID) Then
                    Dim myAnID As String = anID.Trim
                    ' Everything from the first apostrophe onward is a remark and is cut off, so a
                    ' line such as "ABC ' test" is compared as "ABC".
                    Dim pos As Integer = myAnID.IndexOf("'")
                    If pos >= 0 Then
                        myAnID = myAnID.Substring(0, pos)
                        myAnID = myAnID.Trim
                    End If
                    If Not String.IsNullOrEmpty(myAnID) Then
                        ' The third argument makes the match ignore case.
                        If String.Compare(myAnID, MyID, True) = 0 Then Return True
                    End If
                End If
            Next

            Return False

        Catch ex As Exception
            Return False
        End Try


    End Function

End Module
