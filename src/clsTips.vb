Imports System.IO

''' <summary>
''' The tips shown on the overlay, one a line in the tips file, handed out in turn.
''' </summary>
Public NotInheritable Class clsTips

    Private Shared tips As New List(Of String)
    Private Shared nextTip As Integer

    ''' <summary>
    ''' Reads one tip a line, skipping blank lines. A missing file leaves no tips.
    ''' </summary>
    Public Shared Sub loadTipsFile(ByVal path As String)
        tips.Clear()
        nextTip = 0
        If Not File.Exists(path) Then Return
        For Each line As String In File.ReadAllLines(path)
            If line.Trim() <> String.Empty Then tips.Add(line.Trim())
        Next
    End Sub

    ''' <summary>
    ''' The next tip, back to the first after the last; empty when there are none.
    ''' </summary>
    Public Shared Function GetNextTip() As String
        If tips.Count = 0 Then Return String.Empty
        Dim tip As String = tips(nextTip)
        nextTip = (nextTip + 1) Mod tips.Count
        Return tip
    End Function

End Class
