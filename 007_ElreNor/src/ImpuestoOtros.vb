''' <summary>
''' Holds one bracket of an additional-tax table: a base range, a percentage and an amount to add.
''' The Boolean flag is shown as "Sí" or "No". NombreImpuesto joins the table, the description and
''' the percentage, rounded to at most one decimal. For example, 2.50 becomes "(2.5 %)".
''' </summary>
Public Class ImpuestoOtros

    Public Property Secuencial As Integer
    Public Property Tabla As String
    Public Property Descripcion As String
    Public Property BaseDesde As Decimal
    Public Property BaseHasta As Decimal
    Public Property Porcentaje As Decimal
    Public Property ValorAdicionar As Decimal
    Public Property SobreExcedente As Boolean
    Public Property MensajeError As String

    Public ReadOnly Property NombreImpuesto As String
        Get
            Return String.Format("{0} - {1} ({2:0.#} %)", Tabla, Descripcion, Porcentaje)
        End Get
    End Property

    Public ReadOnly Property SobreExcedenteTexto As String
        Get
            Return If(SobreExcedente = False, "No", "Sí")
        End Get
    End Property

End Class
