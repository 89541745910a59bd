Imports Xunit
Imports Rennozo.Common.File

Public Class FileTests
    Implements IDisposable

    ''' <summary>
    ''' xUnit builds a new instance for each test, so every test gets its own GUID-named folder
    ''' under the temp path and no files are shared between tests.
    ''' </summary>
    Private ReadOnly folder As String = IO.Path.Combine(IO.Path.GetTempPath(), Guid.NewGuid().ToString("N"))
    Private ReadOnly fileName As String = IO.Path.Combine(folder, "notes.txt")

    ''' <summary>
    ''' Only the folder is created here, not notes.txt, so a test that writes nothing finds the file
    ''' missing.
    ''' </summary>
    Public Sub New()
        IO.Directory.CreateDirectory(folder)
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        IO.Directory.Delete(folder, True)
    End Sub

    <Fact>
    Public Sub ANewFileReadsBackWithALineEnd()
        File.WriteToFile(fileName, "first line")
        Dim fileExists As Boolean
        ' The expected text shows that reading back gives the written text followed by
        ' Environment.NewLine.
        Assert.Equal("first line" & Environment.NewLine, File.ReadFromFile(fileName, fileExists))
        Assert.True(fileExists)
    End Sub

    <Fact>
    Public Sub WritingOverALongerFileReplacesIt()
        File.WriteToFile(fileName, "a much longer first text")
        File.WriteToFile(fileName, "short")
        ' Reading back only "short" shows that the second write leaves no tail of the longer first
        ' text.
        Assert.Equal("short" & Environment.NewLine, File.ReadFromFile(fileName, False))
    End Sub

    <Fact>
    Public Sub AMissingFileReadsEmpty()
        Dim fileExists As Boolean = True
        ' The flag starts as True, so the assertion below proves ReadFromFile sets it to False.
        Assert.Equal("", File.ReadFromFile(fileName, fileExists))
        Assert.False(fileExists)
    End Sub

    <Fact>
    Public Sub AWriteIntoAMissingFolderThrows()
        ' Assert.Throws(Of Exception) passes only for the exact Exception type, so the failure
        ' must come back as a plain Exception carrying this message prefix.
        Dim ex = Assert.Throws(Of Exception)(Sub() File.WriteToFile(IO.Path.Combine(folder, "none", "a.txt"), "x"))
        Assert.StartsWith("FileAccess - WriteToFile - Error creating file - ", ex.Message)
    End Sub

    <Fact>
    Public Sub SetHiddenKeepsReadOnly()
        File.WriteToFile(fileName, "x")
        ' SetAttributes replaces every attribute with ReadOnly alone, so SetHidden must add Hidden
        ' without clearing it.
        IO.File.SetAttributes(fileName, IO.FileAttributes.ReadOnly)
        File.SetHidden(fileName)
        Assert.True(IO.File.GetAttributes(fileName).HasFlag(IO.FileAttributes.ReadOnly))
    End Sub
End Class
