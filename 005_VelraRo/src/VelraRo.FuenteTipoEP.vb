''' <summary>
''' Pairs a Byte type code, so limited to 0 to 255, with its name.
''' </summary>
Public Class FuenteTipoEP

    Public Property CodTipoEP As Byte
    Public Property NomTipoEP As String

End Class
