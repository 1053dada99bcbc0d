' Stand-in for the maker's licence activation service, which cannot be reached from here. It
' always refuses, so the program ends at its activation check.
Public NotInheritable Class Activation

    Public Shared Function checkActivation(ByVal productName As String, ByVal majorVersion As Integer, ByVal minorVersion As Integer,
                                           ByVal productKey As String, ByVal icon As Icon, ByVal owner As Object) As Boolean
        Console.WriteLine("Activation refused: no licence service here.")
        Return False
    End Function

End Class
