' Holds one row of a detailed payroll query: an employee, a pay period, one concept line with its
' amount and deduction flag, and contract, bank and social-security data. The read-only properties
' build display values from the stored fields and hold no state of their own. AvisoLicenciaNR
' writes the unpaid-leave notice. BancoNombre looks the code up in EntidadBancaria.ListaBancos,
' and BancoCuentaTexto uses it. ValorDeduccion and ValorDevengado route ValorPago into one column
' each, and ValorTotal turns that into a signed amount.
Imports VelraRo

Public Class ConsultaNominaDetallado
    Public Property Identificacion As Long
    Public Property NombreEmpleado As String
    Public Property PeriodoId As Integer
    Public Property PeriodoPago As String
    Public Property Mes As Integer
    Public Property Año As Integer
    Public Property LiquidacionId As Integer
    Public Property DescripcionConcepto As String
    Public Property Concepto As String
    Public Property Tipo As String
    Public Property Cantidad As Decimal
    Public Property Porcentaje As Decimal
    Public Property ValorPago As Decimal
    Public Property EsDeduccion As Boolean
    Public Property TipoContrato As String
    Public Property FechaContrato As Date?
    Public Property Sueldo As Decimal
    Public Property BancoCodigo As String
    Public Property BancoNumeroCuenta As String
    Public Property BancoTipoCuenta As String
    Public Property Eps As String
    Public Property Afp As String
    Public Property Arl As String
    Public Property Caja As String
    Public Property LicenciaNRDias As Decimal
    Public Property LicenciaNRValor As Decimal

    ' Frase para el reporte cuando el empleado tuvo ausencia por licencia no
    ' remunerada. Si LicenciaNRValor es 0 sólo se muestran los días ausentes.
    Public ReadOnly Property AvisoLicenciaNR As String
        Get
            ' A notice appears only when days are positive, so a leave value with zero days yields
            ' an empty string.
            If LicenciaNRDias <= 0 Then Return ""
            ' Whole counts print without decimals and fractional counts keep up to two, using the
            ' current culture's separator: 3 gives "3" and 2.5 gives "2.5".
            Dim diasTexto = If(LicenciaNRDias = Math.Truncate(LicenciaNRDias), Convert.ToInt32(LicenciaNRDias).ToString(), LicenciaNRDias.ToString("0.##"))
            ' Only exactly 1 takes the singular, so 0.5 still reads "días".
            Dim etiquetaDia = If(LicenciaNRDias = 1, "día", "días")
            Dim texto = $"El empleado tuvo {diasTexto} {etiquetaDia} de licencia no remunerada"
            If LicenciaNRValor > 0 Then
                ' With 3 days and 150000 lost, the text ends ", por los que dejó de recibir
                ' $150,000.00." under a culture that groups with commas.
                texto += $", por los que dejó de recibir {LicenciaNRValor.ToString("$#,##0.00")}"
            End If
            Return texto & "."
        End Get
    End Property

    ' Nombre del banco según la lista de entidades bancarias; si el código no
    ' aparece, se devuelve el propio código.
    Public ReadOnly Property BancoNombre As String
        Get
            If String.IsNullOrWhiteSpace(BancoCodigo) Then Return ""
            ' The stored code is trimmed before the exact, case-sensitive match.
            Dim entidad = EntidadBancaria.ListaBancos.FirstOrDefault(Function(b) b.Codigo = BancoCodigo.Trim())
            ' An unmatched code comes back untrimmed; BancoCuentaTexto trims it later.
            Return If(entidad IsNot Nothing, entidad.Nombre, BancoCodigo)
        End Get
    End Property

    ' Cadena combinada para mostrar en una sola línea: "Banco - Tipo de cuenta - N° cuenta".
    Public ReadOnly Property BancoCuentaTexto As String
        Get
            ' An account type with neither a number nor a bank name still gives an empty string.
            If String.IsNullOrWhiteSpace(BancoNumeroCuenta) AndAlso String.IsNullOrWhiteSpace(BancoNombre) Then Return ""
            Dim partes As New List(Of String)
            If Not String.IsNullOrWhiteSpace(BancoNombre) Then partes.Add(BancoNombre.Trim())
            If Not String.IsNullOrWhiteSpace(BancoTipoCuenta) Then partes.Add(BancoTipoCuenta.Trim())
            ' An unlisted code "X1" with type "Ahorros" and number "123" gives "X1 - Ahorros - N°
            ' 123".
            If Not String.IsNullOrWhiteSpace(BancoNumeroCuenta) Then partes.Add("N° " & BancoNumeroCuenta.Trim())
            Return String.Join(" - ", partes)
        End Get
    End Property

    ''' <summary>
    ''' Exactly one of ValorDeduccion and ValorDevengado carries ValorPago, and the other is 0.
    ''' </summary>
    Public ReadOnly Property ValorDeduccion As Decimal
        Get
            ' Assigning to the property name sets the getter's return value.
            ValorDeduccion = 0
            If EsDeduccion = True Then
                ValorDeduccion = ValorPago
            End If
        End Get
    End Property
    Public ReadOnly Property ValorDevengado As Decimal
        Get
            ValorDevengado = 0
            If EsDeduccion = False Then
                ValorDevengado = ValorPago
            End If
        End Get
    End Property
    ''' <summary>
    ''' ValorPago 50000 gives -50000 when it is a deduction and +50000 otherwise, so adding these
    ''' over all rows gives the net.
    ''' </summary>
    Public ReadOnly Property ValorTotal As Decimal
        Get
            Return ValorDevengado - ValorDeduccion
        End Get
    End Property
End Class
