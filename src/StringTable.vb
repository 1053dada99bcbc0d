''' <summary>
''' The program's hidden strings. The table itself is not part of this source: each lookup gives
''' back a placeholder, its number as decimal text, and data that must match a hidden string holds
''' that placeholder.
''' </summary>
Public NotInheritable Class StringTable

    Public Shared Function cg(ByVal number As Integer) As String
        Return number.ToString(Globalization.CultureInfo.InvariantCulture)
    End Function

    Public Shared Function GetString(ByVal number As Integer) As String
        Return cg(number)
    End Function

End Class
