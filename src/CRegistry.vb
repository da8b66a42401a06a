Imports Microsoft.Win32

''' <summary>
''' Reads and stores the program's settings in the registry.
''' </summary>
Public Class CRegistry

    Public Enum RootKey
        HKEY_LOCAL_MACHINE
    End Enum

    Private Function OpenRoot(ByVal root As RootKey) As RegistryKey
        Return Registry.LocalMachine
    End Function

    Public Sub CreateKey(ByVal root As RootKey, ByVal key As String)
        OpenRoot(root).CreateSubKey(key).Close()
    End Sub

    ''' <summary>
    ''' Returns DefaultValue when the key or the value is missing.
    ''' </summary>
    Public Function GetValueString(ByVal root As RootKey, ByVal key As String, ByVal valueName As String, ByVal defaultValue As String) As String
        Using k As RegistryKey = OpenRoot(root).OpenSubKey(key)
            If k Is Nothing Then Return defaultValue
            Dim v As Object = k.GetValue(valueName)
            If v Is Nothing Then Return defaultValue
            Return v.ToString()
        End Using
    End Function

    ''' <summary>
    ''' Creates the key where it is missing. The last argument is unused.
    ''' </summary>
    Public Sub SetValue(ByVal root As RootKey, ByVal key As String, ByVal valueName As String, ByVal value As Object, ByVal reserved As Boolean)
        Using k As RegistryKey = OpenRoot(root).CreateSubKey(key)
            k.SetValue(valueName, value)
        End Using
    End Sub

End Class
