''' <summary>
''' Carries one imported row of a bracket tax table, holding the excess flag as a Byte and any
''' validation error text.
''' </summary>
Public Class DatosImportarImpuestoOtros

    Public Property Tabla As String
    Public Property Descripcion As String
    Public Property BaseDesde As Decimal
    Public Property BaseHasta As Decimal
    Public Property Porcentaje As Decimal
    Public Property ValorAdicionar As Decimal
    Public Property SobreExcedente As Byte
    Public Property MensajeError As String

End Class
