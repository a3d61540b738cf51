Imports BelneLio.Modelos
Imports ElreNor.Modelos


''' <summary>
''' Header of a supplier e-invoice read from XML. Only Moneda and Impuestos get defaults. Every
''' other value stays Nothing, zero or the default date until the reader sets it.
''' </summary>
Public Class EncabezadoFacturaXml

    ''' <summary>
    ''' Número de factura del proveedor
    ''' </summary>
    Public Property NumeroFactura As String

    ''' <summary>
    ''' CUFE (Código Único de Facturación Electrónica)
    ''' </summary>
    Public Property CUFE As String

    ''' <summary>
    ''' Tipo de CUFE (SHA1/SHA384)
    ''' </summary>
    Public Property TipoCUFE As String

    ''' <summary>
    ''' Fecha de emisión de la factura
    ''' </summary>
    Public Property FechaEmision As Date

    ''' <summary>
    ''' Hora de emisión
    ''' </summary>
    Public Property HoraEmision As String

    ''' <summary>
    ''' Perfil del proveedor tecnológico
    ''' </summary>
    Public Property ProfileID As String

    ''' <summary>
    ''' Código de moneda (COP, USD, etc.)
    ''' </summary>
    Public Property Moneda As String = "COP"

    ''' <summary>
    ''' Código QR extraído del XML
    ''' </summary>
    Public Property CodigoQR As String

    ''' <summary>
    ''' NIT del emisor (proveedor que emite la factura)
    ''' </summary>
    Public Property ProveedorNIT As String

    ''' <summary>
    ''' Razón social del proveedor
    ''' </summary>
    Public Property ProveedorRazonSocial As String

    ''' <summary>
    ''' Dirección del proveedor
    ''' </summary>
    Public Property ProveedorDireccion As String

    ''' <summary>
    ''' Ciudad del proveedor
    ''' </summary>
    Public Property ProveedorCiudad As String

    ''' <summary>
    ''' Teléfono del proveedor
    ''' </summary>
    Public Property ProveedorTelefono As String

    ''' <summary>
    ''' Email del proveedor
    ''' </summary>
    Public Property ProveedorEmail As String

    ''' <summary>
    ''' NIT del receptor (nuestra empresa)
    ''' </summary>
    Public Property ClienteNIT As String

    ''' <summary>
    ''' Razón social del receptor
    ''' </summary>
    Public Property ClienteRazonSocial As String

    ''' <summary>
    ''' Dirección del receptor
    ''' </summary>
    Public Property ClienteDireccion As String

    ''' <summary>
    ''' Ciudad del receptor
    ''' </summary>
    Public Property ClienteCiudad As String

    ''' <summary>
    ''' Valor bruto (sin IVA ni descuentos)
    ''' </summary>
    Public Property Subtotal As Decimal

    ''' <summary>
    ''' Valor sin impuestos
    ''' </summary>
    Public Property TotalSinImpuestos As Decimal

    ''' <summary>
    ''' Total factura con impuestos
    ''' </summary>
    Public Property Total As Decimal

    ''' <summary>
    ''' Total a pagar
    ''' </summary>
    Public Property TotalAPagar As Decimal

    ''' <summary>
    ''' Lista de impuestos a nivel de factura
    ''' </summary>
    Public Property Impuestos As List(Of ImpuestoDiamXml) = New List(Of ImpuestoDiamXml)

End Class
''' <summary>
''' Modelo que representa un detalle de factura extraído de una FE
''' </summary>
Public Class DetalleFacturaXml

    ''' <summary>
    ''' Número de línea en la factura
    ''' </summary>
    Public Property NumeroLinea As Integer

    ''' <summary>
    ''' Descripción del producto/servicio
    ''' </summary>
    Public Property Descripcion As String

    ''' <summary>
    ''' Cantidad de unidades
    ''' </summary>
    Public Property Cantidad As Decimal

    ''' <summary>
    ''' Código del producto según el proveedor
    ''' </summary>
    Public Property CodigoProductoProveedor As String

    ''' <summary>
    ''' Precio unitario
    ''' </summary>
    Public Property PrecioUnitario As Decimal

    ''' <summary>
    ''' Valor de la línea sin impuestos
    ''' </summary>
    Public Property ValorLinea As Decimal

    ''' <summary>
    ''' Valor total de la línea con impuestos
    ''' </summary>
    Public Property TotalLinea As Decimal

    ''' <summary>
    ''' Lista de impuestos aplicados a este detalle
    ''' </summary>
    Public Property Impuestos As List(Of ImpuestoDiamXml) = New List(Of ImpuestoDiamXml)

    ''' <summary>
    ''' Suma total de impuestos del ítem
    ''' </summary>
    Public ReadOnly Property ImpuestosItem As Decimal
        Get
            ' Impuestos must not be Nothing here, because Count is read without a check. An empty
            ' list would also sum to 0, so both branches agree on empty input.
            If Impuestos.Count > 0 Then
                ' Withholdings are added like any other tax, because EsRetencion is not looked at.
                ' Taxes of 19000 and 2500 give 21500 for the item.
                Return Impuestos.Sum(Function(s) s.ValorImpuesto)
            Else
                Return 0
            End If

        End Get
    End Property

End Class

''' <summary>
''' Modelo que representa un impuesto de la factura extraído de XML
''' </summary>
Public Class ImpuestoDiamXml

    ''' <summary>
    ''' Código del impuesto
    ''' </summary>
    Public Property CodigoImpuesto As String

    ''' <summary>
    ''' Nombre del impuesto (Ej: IVA 19%, INC 8%)
    ''' </summary>
    Public Property NombreImpuesto As String

    ''' <summary>
    ''' Base imponible
    ''' </summary>
    Public Property BaseImponible As Decimal

    ''' <summary>
    ''' Porcentaje
    ''' </summary>
    Public Property Porcentaje As Decimal

    ''' <summary>
    ''' Valor del impuesto
    ''' </summary>
    Public Property ValorImpuesto As Decimal

    ''' <summary>
    ''' Es retención
    ''' </summary>
    Public Property EsRetencion As Boolean

    ''' <summary>
    ''' Used as display text for a tax. It does not round trip, so it should not be parsed back into
    ''' values.
    ''' </summary>
    Public Overrides Function ToString() As String
        ' The first $ marks interpolation and the one before the value is a literal sign.
        ' Porcentaje uses the default format and ValorImpuesto uses N2, both under the current
        ' culture. "IVA", 19 and 1900 give "IVA (19%): $1,900.00" under en-US.
        Return $"{NombreImpuesto} ({Porcentaje}%): ${ValorImpuesto:N2}"
    End Function

End Class
