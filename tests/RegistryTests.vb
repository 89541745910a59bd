Imports Xunit
Imports Rennozo.Common.Registry

' Each test works in a key of its own under SOFTWARE\Rennozo\Tests and removes it afterwards.
Public Class RegistryTests
    Implements IDisposable

    ''' <summary>
    ''' The key lives under LocalMachine, and each test instance gets its own GUID-named key.
    ''' </summary>
    Private ReadOnly key As String = "SOFTWARE\Rennozo\Tests\" & Guid.NewGuid().ToString("N")

    Public Sub Dispose() Implements IDisposable.Dispose
        ' Passing False stops Dispose from throwing for tests that never created the key.
        Microsoft.Win32.Registry.LocalMachine.DeleteSubKeyTree(key, False)
    End Sub

    <Fact>
    Public Sub WriteCreatesTheKeyThenReplacesTheValue()
        ' True lets the write create the missing key; the later write leaves it out because the
        ' key then exists.
        Registry.WriteToRegistry(key, "Colour", "blue", True)
        Assert.Equal("blue", Registry.ReadFromRegistry(key, "Colour"))
        Registry.WriteToRegistry(key, "Colour", "green")
        Assert.Equal("green", Registry.ReadFromRegistry(key, "Colour"))
    End Sub

    <Fact>
    Public Sub ReadingAMissingKeyCreatesItOnlyWhenAsked()
        ' Without the flag, a missing key reads as an empty string, and the next line checks that
        ' no key was created.
        Assert.Equal("", Registry.ReadFromRegistry(key, "Size"))
        Assert.Null(Microsoft.Win32.Registry.LocalMachine.OpenSubKey(key))
        ' With True, the read creates the key, and the next line shows the value then exists too.
        Assert.Equal("", Registry.ReadFromRegistry(key, "Size", True))
        Assert.True(Registry.DoesRegistryValueExist(key, "Size"))
    End Sub

    <Fact>
    Public Sub AValueDoesNotExistInAMissingKeyOrUnderAnotherName()
        ' A missing key gives False rather than an exception.
        Assert.False(Registry.DoesRegistryValueExist(key, "Colour"))
        Registry.WriteToRegistry(key, "Colour", "blue", True)
        Assert.False(Registry.DoesRegistryValueExist(key, "Size"))
    End Sub
End Class
