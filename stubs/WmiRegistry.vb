' Stand-in for Windows Management Instrumentation's registry provider (StdRegProv), which a machine
' without Windows and COM lacks. Compiled into the program where the OS is not Windows; it reads
' the registry through Microsoft.Win32.RegistryKey (under Mono: files below MONO_REGISTRY_PATH).

''' <summary>
''' Found before Visual Basic's GetObject, which throws "Cannot create ActiveX component." here.
''' </summary>
Public Module WmiRegistry
    Public Function GetObject(PathName As String) As Object
        If PathName Like "winmgmts:*:StdRegProv" Then
            Return New StdRegProv
        End If
        Return Interaction.GetObject(PathName)
    End Function
End Module

''' <summary>
''' EnumKey and GetStringValue as WMI answers them: 0 when found; 2 for a missing key or value,
''' with the out argument set to DBNull.Value, WMI's Null.
''' </summary>
Public Class StdRegProv
    Public Function EnumKey(hDefKey As Integer, sSubKeyName As String, ByRef sNames As Object) As Integer
        Using key As Microsoft.Win32.RegistryKey = OpenKey(hDefKey, sSubKeyName)
            If key Is Nothing Then
                sNames = DBNull.Value
                Return 2
            End If
            sNames = key.GetSubKeyNames()
            Return 0
        End Using
    End Function

    Public Function GetStringValue(hDefKey As Integer, sSubKeyName As String, sValueName As String, ByRef sValue As Object) As Integer
        Using key As Microsoft.Win32.RegistryKey = OpenKey(hDefKey, sSubKeyName)
            Dim value As Object = If(key Is Nothing, Nothing, key.GetValue(sValueName))
            If value Is Nothing Then
                sValue = DBNull.Value
                Return 2
            End If
            sValue = CStr(value)
            Return 0
        End Using
    End Function

    Private Function OpenKey(hDefKey As Integer, sSubKeyName As String) As Microsoft.Win32.RegistryKey
        Return Microsoft.Win32.RegistryKey.OpenBaseKey(CType(hDefKey, Microsoft.Win32.RegistryHive), Microsoft.Win32.RegistryView.Default).OpenSubKey(sSubKeyName)
    End Function
End Class
