Partial Class frmSpeedWheelViewer

    ''' <summary>
    ''' Toggled by the lock box; while locked the overlay stays on top.
    ''' </summary>
    Private clickerLocked As Boolean = False

    ''' <summary>
    ''' Capitals: while True the wheels type ShiftedFunctional.
    ''' </summary>
    Private capitalsIsEnabled As Boolean = False

    ''' <summary>
    ''' Shift for the next typed spot only.
    ''' </summary>
    Private shiftIsEnabled As Boolean = False

    ''' <summary>
    ''' The keyword list that completions come from; empty until the keyword file is read.
    ''' </summary>
    Private possibleKeywords As String() = New String() {}

    ''' <summary>
    ''' Records where the button went down, for the click regions and the drag.
    ''' </summary>
    Private Sub frmSpeedWheelViewer_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)
        oldLocation = e.Location
    End Sub

    ''' <summary>
    ''' The first count words that begin with buffer, in list order, whatever their case.
    ''' </summary>
    Private Function findWordsInListBeggining(ByVal buffer As String, ByVal words As String(), ByVal count As Integer) As List(Of String)
        Dim found As New List(Of String)
        For Each word As String In words
            If found.Count < count AndAlso word.StartsWith(buffer, StringComparison.OrdinalIgnoreCase) Then
                found.Add(word)
            End If
        Next
        Return found
    End Function

End Class
