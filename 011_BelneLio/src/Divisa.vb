Public Class Divisa

    Public Property Numero As Int32
    Public Property Codigo As String
    Public Property Nombre As String
    Public Property Divisa As String
    Public Property Simbolo As String
    Public Property Unidad As String
    Public Property NombreCentavo As String
    Public Property CuentaIngresos As String
    Public Property CuentaEgresos As String
    Public Property Vigente As Boolean
    Public Property NombreLocal As String
    Public Property CentavosLetras As Boolean
    Public Property Formato As String
    Public Property ComplementoMoneda As String
    ''' <summary>Exchange rate of the currency, shown in the currencies grid of the company screen.</summary>
    Public Property CambioMoneda As Decimal
    ''' <summary>Code of the currency (Codigo), as the currencies grid of the company screen names it.</summary>
    <Newtonsoft.Json.JsonIgnore>
    Public ReadOnly Property CodigoMoneda As String
        Get
            Return Codigo
        End Get
    End Property


    Public ReadOnly Property Id As String
        Get
            ' Shown Id is Numero plus one, e.g. Numero 4 gives "5"; Numero at Int32.MaxValue
            ' throws OverflowException.
            Return String.Format("{0}", Numero + 1)
        End Get
    End Property

End Class
