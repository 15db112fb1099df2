Imports System.Runtime.InteropServices

Public Class clsIniFile

#Region "Konstruktoren"
    ''' <summary>
    ''' When no path is given, the file defaults to "&lt;assembly name&gt;.ini" in the application's
    ''' startup folder; mEXE is already set here because field initializers run before the
    ''' constructor body.
    ''' </summary>
    Public Sub New(Optional IniPath As String = Nothing)
        If IniPath IsNot Nothing Then
            mPath = IniPath
        Else
            Dim IniName As String = mEXE & ".ini"
            mPath = System.IO.Path.Combine(Application.StartupPath, IniName)
        End If
    End Sub
#End Region

#Region "Private Membervariablen & Konstanten"
    Private mPath As String
    ''' <summary>
    ''' The executing assembly's name serves both as the default file name and as the default
    ''' section for every method below.
    ''' </summary>
    Private mEXE As String = System.Reflection.Assembly.GetExecutingAssembly.GetName.Name
#End Region

#Region "Deklarationen"
    Private Declare Auto Function WritePrivateProfileString Lib "kernel32" (ByVal Section As String, ByVal Key As String, ByVal Value As String, ByVal FilePath As String) As Integer
    Private Declare Auto Function GetPrivateProfileString Lib "kernel32" (ByVal Section As String, ByVal Key As String, ByVal [Default] As String, ByVal RetVal As String, ByVal Size As Integer, ByVal FilePath As String) As Integer
#End Region

#Region "Public Methoden"

    Public Function Read(Key As String, Optional Section As String = Nothing) As String
        ' VB string comparison with Nothing also matches "", so an empty section name falls back
        ' to the default section too.
        If Section = Nothing Then Section = mEXE
        Dim RetVal As String = New String(Chr(32), 4098)
        ' Count is the number of characters copied, without the terminating null; a missing key
        ' yields the "" default, so Count is 0.
        Dim Count As Integer = GetPrivateProfileString(Section, Key, "", RetVal, 4099, mPath)
        ' Missing or empty values and values longer than 4096 characters all return Nothing rather
        ' than text.
        If Count > 0 And Count <= 4096 Then
            Return RetVal.Substring(0, Count)
        End If
        Return Nothing
    End Function

    Public Sub Write(Key As String, Value As String, Optional Section As String = Nothing)
        If Section = Nothing Then Section = mEXE
        WritePrivateProfileString(Section, Key, Value, mPath)
    End Sub

    Public Sub DeleteKey(Key As String, Optional Section As String = Nothing)
        If Section = Nothing Then Section = mEXE
        ' Passing Nothing as the value makes WritePrivateProfileString remove the key instead of
        ' writing it.
        Write(Key, Nothing, Section)
    End Sub

    Public Sub DeleteSection(Optional Section As String = Nothing)
        If Section = Nothing Then Section = mEXE
        ' A Nothing key tells the API to remove the whole section with all its keys.
        Write(Nothing, Nothing, Section)
    End Sub

    Public Function KeyExist(Key As String, Optional Section As String = Nothing) As Boolean
        If Section = Nothing Then Section = mEXE
        ' Len of Nothing is 0, so a key that exists with an empty value is reported as absent.
        Return Len(Me.Read(Key, Section)) > 0
    End Function

#End Region

End Class
