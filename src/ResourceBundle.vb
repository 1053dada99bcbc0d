''' <summary>
''' Pictures the forms show. The controller picture is a blank placeholder.
''' </summary>
Friend Module ResourceBundle

    Friend ReadOnly Property buttons As Bitmap
        Get
            Return New Bitmap(365, 292)
        End Get
    End Property

End Module
