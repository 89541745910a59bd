' Reads, checks and writes string values under HKEY_LOCAL_MACHINE through shared methods, each
' opening the given subkey and acting on one named value. The two-argument read and the
' three-argument write call overloads with createIfMissing set to False. Reads return an empty
' string when the key or value is absent, so DoesRegistryValueExist is what tells a stored empty
' value from a missing one. Write failures are traced and shown in a message box rather than
' thrown.
Option Compare Text
Option Explicit On 

Imports Microsoft.Win32

Public Class Registry

    Const PROJECTNAME As String = "Rennozo.Common.Registry"
    Const CLASSNAME As String = "Registry "
    Private METHODNAME As String

#Region "registry"
 
    Public Shared Function ReadFromRegistry(ByVal key As String, ByVal valueName As String) As String
        Return ReadFromRegistry(key, valueName, False)
    End Function
    Public Shared Function ReadFromRegistry(ByVal key As String, ByVal valueName As String, ByVal createIfMissing As Boolean) As String

        Trace.WriteLine("calling ReadFromRegistry")
        Dim regKey As RegistryKey

        ' The key is opened read-only, so a read needs no write access to the machine-wide key; a
        ' missing key gives Nothing.
        regKey = Microsoft.Win32.Registry.LocalMachine.OpenSubKey(key)
        If regKey Is Nothing Then
            If createIfMissing Then
                regKey = Microsoft.Win32.Registry.LocalMachine.CreateSubKey(key)
                ' Storing an empty value makes both the key and the value present, so a later
                ' DoesRegistryValueExist returns True while reads still give an empty string.
                regKey.SetValue(valueName, "")
                regKey.Close()
                Return ""
            End If
            Return ""
        End If
        Dim value As String
        ' The default turns a missing value into an empty string, and CStr converts a non-string
        ' value, so a DWORD of 5 comes back as "5".
        value = CStr(regKey.GetValue(valueName, ""))
        regKey.Close()

        Return value
    End Function

    Public Shared Function DoesRegistryValueExist(ByVal key As String, ByVal valueName As String) As Boolean
        Dim regKey As RegistryKey
        regKey = Microsoft.Win32.Registry.LocalMachine.OpenSubKey(key)
        If regKey Is Nothing Then
            Return False
        End If
        Dim value As String
        ' Without a default, GetValue gives Nothing for a missing value, so a value stored as an
        ' empty string still counts as existing.
        value = CStr(regKey.GetValue(valueName))
        regKey.Close()
        If value Is Nothing Then
            Return False
        End If
        Return True
    End Function

    Public Shared Sub WriteToRegistry(ByVal key As String, ByVal valueName As String, ByVal value As String)
        WriteToRegistry(key, valueName, value, False)
    End Sub

    Public Shared Function WriteToRegistry(ByVal key As String, ByVal valueName As String, ByVal value As String, ByVal createIfMissing As Boolean) As String
        Dim regKey As RegistryKey
        Try
            ' The second argument opens the key writable; an exception here, such as denied
            ' access, is reported and leaves regKey Nothing.
            regKey = Microsoft.Win32.Registry.LocalMachine.OpenSubKey(key, True)
        Catch ex As Exception
            Dim msg As String = PROJECTNAME + CLASSNAME + "error opening key " + key + ex.Message
            Trace.WriteLine(msg)
            MsgBox(msg)
        End Try
        If regKey Is Nothing Then
            If createIfMissing Then
                Try
                    regKey = Microsoft.Win32.Registry.LocalMachine.CreateSubKey(key)
                Catch ex As Exception
                    Dim msg As String = PROJECTNAME + CLASSNAME + "error creating key " + key + ex.Message
                    Trace.WriteLine(msg)
                    MsgBox(msg)
                End Try
            End If
        End If
        Try
            regKey.SetValue(valueName, value)
            regKey.Close()
        Catch ex As Exception
            Dim msg As String = PROJECTNAME + CLASSNAME + "error setting key " + key + " to value " + value + ex.Message
            Trace.WriteLine(msg)
            MsgBox(msg)
        End Try

    End Function
#End Region

End Class
