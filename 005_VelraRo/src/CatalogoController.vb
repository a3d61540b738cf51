''' <summary>
''' Plain catalog records for budget product categories, product types and expense validity codes,
''' each pairing a code with its names.
''' </summary>
Public Class TipoCatPT
    Public Property CodTipoCP As Byte
    Public Property NomTipoCP As String
    Public Property NomCortoTipoCP As String

End Class

Public Class TipoPTO
    Public Property CodTipoPT As Byte
    Public Property NomTipoPT As String

End Class

Public Class VigenciaGasto
    Public Property CodVG As Integer
    Public Property Descripcion As String
End Class
