' Wraps System.IO.File to read a whole text file, overwrite a file with text, and mark a file
' hidden. The methods are shared and keep no state, so they can be called in any order. Open, read
' and write failures are rethrown as a plain Exception whose message is a label plus the original
' message, and the original exception is not kept as an inner exception.
Option Compare Text
Option Strict On
Option Explicit On

Imports Microsoft.VisualBasic
Imports System
Imports System.IO

Public Class File
    ' reads the text from a text file
    Public Shared Function ReadFromFile(ByVal fileName As String, ByRef fileExists As Boolean) As String
        Dim objStreamReader As TextReader

        ' A missing file is reported through fileExists and an empty string, not an exception, so
        ' callers must check the flag to tell a missing file from an empty one.
        If System.IO.File.Exists(fileName) Then
            fileExists = True
        Else
            fileExists = False
            Return ""
        End If
        Try
            objStreamReader = System.IO.File.OpenText(fileName)
        Catch argh As Exception
            If Not (objStreamReader Is Nothing) Then
                objStreamReader.Close()
            End If
            Throw New Exception("FileAccess - ReadFromFile - error opening file - " & argh.Message)
        Finally
        End Try

        Try
            ' ReadToEnd returns everything from the start of the newly opened file, and the
            ' Finally closes the reader after that value is taken, whether the read worked or
            ' failed.
            Return objStreamReader.ReadToEnd
        Catch argh As Exception
            Throw New Exception("FileAccess - ReadFromFile - error doing ReadToEnd - " & argh.Message)
        Finally
            objStreamReader.Close()
        End Try
    End Function

    ' writes the text to a text file
    Public Shared Sub WriteToFile(ByVal fileName As String, ByVal text As String)
        Dim objStreamWriter As StreamWriter

        ' Both branches replace any existing content and write the text followed by a line
        ' terminator, so writing "abc" leaves the file holding abc plus a newline.
        If Not System.IO.File.Exists(fileName) Then
            Try
                objStreamWriter = System.IO.File.CreateText(fileName)
            Catch argh As Exception
                Throw New Exception("FileAccess - WriteToFile - Error creating file - " & argh.Message)
            End Try
            Try
                objStreamWriter.WriteLine(text)
            Catch argh As Exception
                Throw New Exception("FileAccess - WriteToFile - error doing WriteLine - " & argh.Message)
            Finally
                If Not (objStreamWriter Is Nothing) Then
                    objStreamWriter.Close()
                End If
            End Try
        Else
            Try
                objStreamWriter = New StreamWriter(fileName)
            Catch argh As Exception
                If Not (objStreamWriter Is Nothing) Then
                    objStreamWriter.Close()
                End If
                Throw New Exception("FileAccess - WriteToFile - error creating streamwriter - " & argh.Message)
            Finally
            End Try
            Try
                objStreamWriter.WriteLine(text)
            Catch argh As Exception
                Throw New Exception("FileAccess - WriteToFile - error doing WriteLine - " & argh.Message)
            Finally
                ' Closing flushes the writer's buffer, and without it the text may not reach the
                ' file.
                objStreamWriter.Close()
            End Try
        End If
    End Sub

    ' set a file to be hidden
    Public Shared Sub SetHidden(ByVal filename As String)
        ' Hidden is added to the attributes that the file has, so flags such as ReadOnly stay.
        IO.File.SetAttributes(filename, IO.File.GetAttributes(filename) Or IO.FileAttributes.Hidden)
    End Sub
End Class
