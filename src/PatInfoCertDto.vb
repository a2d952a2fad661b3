''' <summary>
''' Plain data holder with four auto-implemented string properties and one Boolean flag, holding no
''' logic.
''' </summary>
Public Class PatInfoCertDto
    Property Chart As String
    Property Jumin As String
    Property Suname As String

    Property Jinchal As String
    Property IsQRScanned As Boolean
End Class
