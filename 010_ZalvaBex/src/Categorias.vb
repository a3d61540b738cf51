''' <summary>
''' Plain data classes for an inventory and sales program: product categories with accounting
''' account codes and withholding codes, per-seller sales rows, commission summaries, purchase and
''' sale lines, and per-voucher-type numbering summaries. Each class holds auto-implemented
''' properties that other code fills, plus read-only properties that derive display text or totals
''' from them. No class keeps shared state or calls another, so the properties can be set in any
''' order. Of Categorias' properties, only Codigo is marked to be skipped by Newtonsoft.Json
''' serialization.
''' </summary>
Public Class Categorias
    Public Property CodigoCategoria() As Integer
    Public Property NombreCategoria() As String
    Public Property Descripcion() As String
    Public Property CuentaInventario() As String
    Public Property CuentaVentas() As String
    Public Property CuentaDevVentas() As String
    Public Property CuentaCosto() As String
    Public Property CuentaGasto() As String
    Public Property Estado() As String
    Public Property CodigoRetRenta() As Short
    Public Property CodigoRetIndicio() As Short
    Public Property CodigoRetIva() As Short
    Public Property CuentaInventarioE() As String
    Public Property CuentaVentasE() As String
    Public Property CuentaDevVentasE() As String
    Public Property CuentaCostoE() As String
    Public Property CuentaGastoE() As String
    Public Property CuentaInventarioX() As String
    Public Property CuentaVentasX() As String
    Public Property CuentaDevVentasX() As String
    Public Property CuentaCostoX() As String
    Public Property CuentaGastoX() As String
    Public Property RE_AreaServ() As Integer
    Public Property EsEnConsignacion() As Boolean
    Public Property TipoCategoria() As Byte
    Public Property NumeroProductos() As Integer


    ''' <summary>
    ''' Turns the consignment flag into "SI" or "NO" for display, so lists can show a word instead
    ''' of True or False.
    ''' </summary>
    Public ReadOnly Property EsEnConsignacionTexto() As String
        Get
            If (EsEnConsignacion) Then
                Return "SI"
            Else
                Return "NO"
            End If
        End Get
    End Property

    ''' <summary>The category code under the name lists key on (frmConteoCrear's ValueMember); not sent to the API.</summary>
    <Newtonsoft.Json.JsonIgnore> Public ReadOnly Property Codigo As Integer
        Get
            Return CodigoCategoria
        End Get
    End Property

    ''' <summary>
    ''' Only a TipoCategoria of 0 reads as "Producto"; every other byte value, whether 1 or 255,
    ''' reads as "Servicio".
    ''' </summary>
    Public ReadOnly Property TextoTipoCategoria() As String
        Get
            If (Me.TipoCategoria = 0) Then
                Return "Producto"
            Else
                Return "Servicio"

            End If
        End Get
    End Property






End Class

''' <summary>
''' One sales row per document type, seller and product, carrying the category and brand codes so
''' rows can be grouped or filtered by either.
''' </summary>
Public Class VentasVendedor
    Public Property TipoDoc() As String
    Public Property Vendedor() As Integer
    Public Property Producto() As String
    Public Property Cantidad() As Decimal
    Public Property ValorVenta() As Decimal
    Public Property ValorIva() As Decimal
    Public Property ValorTotal() As Decimal
    Public Property Categoria() As Integer
    Public Property Marca() As Integer


End Class

Public Class ComisionVendedorVentas

    Public Property Vend() As Integer
    Public Property NombreVendedor() As String
    Public Property Tipo() As String
    Public Property Codigo() As String
    Public Property NombreProducto() As String
    Public Property Porcentaje() As Integer
    Public Property BaseMinima() As Decimal
    Public Property VentaCantidad() As Integer
    Public Property VentaValor() As Decimal
    Public Property VentaIva() As Decimal
    Public Property VentaTotal() As Decimal
    Public Property DevolucionCantidad() As Integer
    Public Property DevolucionValor() As Decimal
    Public Property DevolucionIva() As Decimal
    Public Property DevolucionTotal() As Decimal
    Public Property TotalCantidad() As Integer
    Public Property TotalValor() As Decimal
    Public Property TotalIva() As Decimal
    Public Property TotalTotal() As Decimal
    Public Property BaseCalculo() As Decimal
    Public Property ValorComision() As Decimal


    ''' <summary>
    ''' Maps the one-letter Tipo code to a label; any other code, including Nothing or lower-case
    ''' letters, yields an empty string rather than an error.
    ''' </summary>
    Public ReadOnly Property NombreTipo() As String
        Get
            Dim strNombre As String = ""
            Select Case Me.Tipo
                Case "C"
                    strNombre = "Categoria"
                Case "M"
                    strNombre = "Marca"
                Case "P"
                    strNombre = "Producto"
                Case "S"
                    strNombre = "Servicio"
                Case "T"
                    strNombre = "Todos"
            End Select
            Return strNombre
        End Get
    End Property

End Class

Public Class ComprasVentas

    Public Property Producto() As String
    Public Property NombreProducto() As String
    Public Property Cantidad() As Decimal
    Public Property Costo() As Decimal
    Public Property ValorVenta() As Decimal
    Public Property ValorIva() As Decimal
    Public Property FechaDoc() As Date
    Public Property Tercero() As Long
    Public Property NombreTercero() As String
    Public Property Prefijo() As String
    Public Property Comp() As String
    Public Property TipoDoc() As String
    Public Property TipoComp() As String
    Public Property IdTipoComp() As Integer
    Public Property SecComp() As Integer
    Public Property Secuencial() As Integer
    Public Property Marca() As Integer
    Public Property Categoria() As Integer

    ''' <summary>
    ''' Builds the document label by concatenation, so TipoComp "FV", IdTipoComp 1 and SecComp 250
    ''' give "FV-1 250"; a Nothing TipoComp just leaves the prefix empty.
    ''' </summary>
    Public ReadOnly Property Documento() As String
        Get
            Return TipoComp & "-" & IdTipoComp & " " & SecComp
        End Get
    End Property

    ''' <summary>
    ''' Only a TipoDoc of exactly "VE" uses the sale value; every other document type, and Nothing,
    ''' falls back to Costo.
    ''' </summary>
    Public ReadOnly Property Valor() As Decimal
        Get
            If TipoDoc = "VE" Then
                Return ValorVenta
            Else
                Return Costo
            End If
        End Get
    End Property

    ''' <summary>
    ''' Adds tax to whichever base Valor picked: for TipoDoc "CO" with Costo 100 and ValorIva 19,
    ''' Total is 119; for "VE" it uses ValorVenta instead.
    ''' </summary>
    Public ReadOnly Property Total() As Decimal
        Get
            Return Valor + ValorIva
        End Get
    End Property
    ''' <summary>
    ''' Formats as day, month and four-digit year separated by dashes, with day and month padded to
    ''' two digits.
    ''' </summary>
    Public ReadOnly Property FechaFormateada() As String
        Get
            Return FechaDoc.ToString("dd-MM-yyyy")
        End Get
    End Property


End Class
#Region "Reportes"
''' <summary>
''' Summary per voucher type and id with minimo and maximo values and counts; nothing here computes
''' them, so they hold whatever the caller assigns.
''' </summary>
Public Class ConsecutivoDocumentoPorTipo

    Public Property TipoComp() As String
    Public Property IdTipoComp() As Integer
    Public Property minimo() As Integer
    Public Property maximo() As Integer
    Public Property cantidad() As Decimal
    Public Property CantDocs() As Decimal

End Class
#End Region
