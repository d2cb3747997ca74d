Imports Microsoft.Win32

''' <summary>
''' Reads and writes named values under one registry key. HKEY and SubKey are set by the caller
''' before each use.
''' </summary>
Public Class clsRegistory

    Public Enum REGTOPKEY
        HKEY_CLASSES_ROOT = &H80000000
        HKEY_CURRENT_USER = &H80000001
        HKEY_LOCAL_MACHINE = &H80000002
        HKEY_USERS = &H80000003
        HKEY_PERFORMANCE_DATA = &H80000004
        HKEY_CURRENT_CONFIG = &H80000005
        HKEY_DYN_DATA = &H80000006
    End Enum

    Public HKEY As REGTOPKEY = REGTOPKEY.HKEY_CURRENT_USER
    Public SubKey As String = ""

    ''' <summary>
    ''' The hive values are the same numbers as RegistryHive's, so the enum converts directly.
    ''' </summary>
    Private Function OpenKey(ByVal Writable As Boolean) As RegistryKey
        Dim regTop As RegistryKey = RegistryKey.OpenBaseKey(HKEY, RegistryView.Default)
        If Writable Then Return regTop.CreateSubKey(SubKey)
        Return regTop.OpenSubKey(SubKey)
    End Function

    ''' <summary>
    ''' Value receives the stored value, or DefValue when the key or the value is absent.
    ''' </summary>
    Public Function GetValue(ByVal Name As String, ByVal DefValue As Object, ByRef Value As Object) As Boolean
        Value = DefValue
        Try
            Using regKey As RegistryKey = OpenKey(False)
                If regKey Is Nothing Then Return False
                Dim retval As Object = regKey.GetValue(Name, Nothing)
                If retval Is Nothing Then Return False
                Value = retval
                Return True
            End Using
        Catch ex As Exception
            Return False
        End Try
    End Function

    Public Function SetValue(ByVal Name As String, ByVal Value As Object) As Boolean
        Try
            Using regKey As RegistryKey = OpenKey(True)
                regKey.SetValue(Name, Value)
            End Using
            Return True
        Catch ex As Exception
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Removes the value Name under SubKey; an absent key or value is not an error.
    ''' </summary>
    Public Function DeleteKey(ByVal Name As String) As Boolean
        Try
            Using regKey As RegistryKey = OpenKey(True)
                regKey.DeleteValue(Name, False)
            End Using
            Return True
        Catch ex As Exception
            Return False
        End Try
    End Function

End Class
