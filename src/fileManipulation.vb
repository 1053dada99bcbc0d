Imports System.IO

Public NotInheritable Class fileManipulation

    ''' <summary>
    ''' The file's text, or an empty string with the reason in errInfo when it cannot be read.
    ''' </summary>
    Public Shared Function GetFileContents(ByVal path As String, ByRef errInfo As String) As String
        Try
            Return File.ReadAllText(path)
        Catch ex As Exception
            errInfo = ex.Message
            Return String.Empty
        End Try
    End Function

    ''' <summary>
    ''' True on the first run only: the marker file at path is written then, and found after.
    ''' </summary>
    Public Shared Function isFirstTime(ByVal path As String) As Boolean
        If File.Exists(path) Then Return False
        File.WriteAllText(path, DateTime.Now.ToString("s"))
        Return True
    End Function

End Class
