' Reads the linker time stamp from the PE header of the running assembly's file and returns it as
' a local date. A missing file, a wrong signature or any read error yields the default Date value.
Imports System.IO
Imports System.Reflection

Module modKompilierungsdatum

    '2013-11-17 
    Public Function PE_Kompilierungsdatum() As Date
        Return p_Kompilierungsdatum([Assembly].GetExecutingAssembly().Location)
    End Function


    '2013-11-17
    Private Function p_Kompilierungsdatum(ByVal PE_Filename As String) As Date
        Try
            If Not IO.File.Exists(PE_Filename) Then Return Nothing

            ' Offset 60 holds the file offset of the PE signature.
            Const c_PE_HeaderOffset As Int32 = 60
            Const c_PE_Header As String = "PE" & vbNullChar & vbNullChar

            Using bin As New IO.BinaryReader(IO.File.OpenRead(PE_Filename))
                bin.BaseStream.Seek(c_PE_HeaderOffset, SeekOrigin.Begin)
                ' The 32-bit value read here is the absolute file position of the PE signature.
                Dim PE_HeaderPosition As Int32 = bin.ReadInt32()

                bin.BaseStream.Seek(PE_HeaderPosition, SeekOrigin.Begin)

                Dim PE_Header As New String(bin.ReadChars(c_PE_Header.Length))
                If Not String.Equals(PE_Header, c_PE_Header) Then Return Nothing
                ' The 4-byte signature is followed by a 2-byte machine field and a 2-byte section
                ' count, so the time stamp starts 8 bytes after the signature.
                bin.BaseStream.Seek(PE_HeaderPosition + 8, SeekOrigin.Begin)

                Dim linkTimeStamp As Int32 = bin.ReadInt32()
                Dim Kompilierungsdatum As New DateTime(1970, 1, 1)
                ' The stamp counts seconds from the Unix epoch in UTC, so it is added to the epoch
                ' and then converted to local time.
                Kompilierungsdatum = Kompilierungsdatum.AddSeconds(linkTimeStamp)
                Kompilierungsdatum = Kompilierungsdatum.ToLocalTime
                Return Kompilierungsdatum
            End Using

        Catch ex As Exception
            Return Nothing
        End Try
    End Function

End Module
