Imports Microsoft.Win32

Public Class clsRegistry

    ''' <summary>
    ''' Registry.GetValue and SetValue take a full path that starts with a root key name, so every
    ''' property reads and writes under this one HKEY_CURRENT_USER key.
    ''' </summary>
    Dim _WinRegKey_ As String = Join({"HKEY_CURRENT_USER", "Software", "Valdalor", "BRIROTEC"}, "\")
    Const _Username_ As String = "Username"
    Const _License_ As String = "License"
    Const _Password_ As String = "Password"

#Region "Private Procedures"
    Private Function p_Get(valueName As String) As String
        Try
            ' This returns Nothing when the key or value is missing, and any exception also gives
            ' Nothing, so callers cannot tell absent from unreadable.
            Return Registry.GetValue(_WinRegKey_, valueName, Nothing)
        Catch ex As Exception
            Return Nothing
        End Try
    End Function

    Private Sub p_Set(valueName As String, ByVal value As String)
        Try
            ' SetValue creates the key if needed; every failure is swallowed, so a set can
            ' silently do nothing.
            Registry.SetValue(_WinRegKey_, valueName, value)
        Catch ex As Exception

        End Try
    End Sub

#End Region

#Region "Public Properties"
    ''' <summary>
    ''' Each property reads or writes the registry on every access, with no cached copy.
    ''' </summary>
    Property Username As String
        Get
            Return p_Get(_Username_)
        End Get
        Set(value As String)
            p_Set(_Username_, value)
        End Set
    End Property

    Property License As String
        Get
            Return p_Get(_License_)
        End Get
        Set(value As String)
            p_Set(_License_, value)
        End Set
    End Property

    Property Password As String
        Get
            Return p_Get(_Password_)
        End Get
        Set(value As String)
            p_Set(_Password_, value)
        End Set
    End Property


#End Region


End Class
