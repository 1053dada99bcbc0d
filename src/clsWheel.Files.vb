Imports System.IO
Imports System.Xml

Partial Public Class clsWheel

    ''' <summary>
    ''' The text without the spaces, tabs and line breaks around it.
    ''' </summary>
    Public Shared Function TrimAM(ByVal text As String) As String
        Return text.Trim()
    End Function

    ''' <summary>
    ''' The Wheels element that writeWheelXML writes, as text.
    ''' </summary>
    Public Shared Function getWheelXML(ByVal theWheel As clsWheel) As String
        Dim text As New StringWriter()
        Dim writer As New XmlTextWriter(text)
        writeWheelXML(theWheel, writer)
        writer.Close()
        Return text.ToString()
    End Function

    ''' <summary>
    ''' Writes the text to the file as UTF-16. On failure returns False with the reason in errInfo.
    ''' </summary>
    Public Shared Function SaveTextToFile(ByVal text As String, ByVal path As String, ByRef errInfo As String) As Boolean
        Try
            File.WriteAllText(path, text, System.Text.Encoding.Unicode)
            Return True
        Catch ex As Exception
            errInfo = ex.Message
            Return False
        End Try
    End Function

End Class
