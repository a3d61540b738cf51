''' <summary>
''' Holds one municipal tax rate, tied to a municipality and an activity code, with its base, rate
''' and class. NombreImpuesto joins the municipality name with the rate, rounded to at most one
''' decimal. For example, Tarifa 9.66 shows as "Tarifa: 9.7 %", and 10 shows as "10".
''' </summary>
Public Class ImpuestoMunicipio

    Public Property Secuencial As Integer

    'MUNICIPIO
    Public Property Municipio As String

    'TODOS LOS CIUU 
    Public Property Ciiu As String

    Public Property Base As Decimal

    Public Property Tarifa As Decimal

    '1=CLASE INDUSTRIA COMERCIO - 2=CLASE INDUSTRIA AVISO   
    Public Property Clase As Byte

    Public Property MensajeError As String
    Public Property NombreMunicipio As String
    Public Property NombreCIIU As String

    Public ReadOnly Property NombreImpuesto As String
        Get
            Return String.Format("{0} - Tarifa: {1:0.#} %", NombreMunicipio, Tarifa)
        End Get
    End Property

End Class
