''' <summary>
''' Plain data classes with a few computed read-only properties. ComprobantesResDian holds a
''' resolution's number, dates, prefix and number range, and builds a composite key and a one-line
''' caption from them. ComprobanteTipo pairs its own code, name, status and format byte with a
''' shared list of code/name pairs. NumeroFormato is the element type of that list and exposes its
''' name again as Texto. No call order is needed, since every computed value is read from the
''' properties at the moment it is requested.
''' </summary>
Public Class ComprobantesResDian
    Public Property Comprobante As Integer
    Public Property Secuencia As Integer
    Public Property Resolucion As String
    Public Property FechaResolucion As Date

    Public Property TipoFactura As Int16
    Public Property Prefijo As String
    Public Property NumeroDesde As Integer
    Public Property NumeroHasta As Integer

    Public Property AVTermRes As Boolean
    Public Property FacAV As Integer
    Public Property DiasAV As Integer
    Public Property Vigente As Boolean
    Public Property Meses As Short
    Public Property FechaVence As Date
    Public Property Tipo As Byte
    Public Property ClaveTecnica As String

    Public ReadOnly Property Id As String
        Get
            ' Secuencia comes first, so Secuencia 3 and Comprobante 12 give "3-12".
            Return String.Format("{0}-{1}", Secuencia, Comprobante)
        End Get
    End Property
    Public ReadOnly Property NombreResolucion As String
        Get
            Dim ss As String = ""

            ' A Tipo outside 0 to 2 matches no case, so ss stays empty and the caption begins with
            ' " DIAN:".
            Select Case Tipo
                Case 0
                    ss = "Resolución"
                Case 1
                    ss = "Autorizacíon"
                Case 2
                    ss = "Habilitación"
            End Select
            ss = ss & " DIAN:"
            ' With the & operator, a Nothing Resolucion or Prefijo adds no text instead of raising
            ' an error.
            ss = ss & " N° " & Resolucion
            ' In a custom format the slash is replaced by the current culture's date separator,
            ' and an unset Date prints as 01/01/0001.
            ss = ss & " Vigente desde: " & FechaResolucion.ToString("dd/MM/yyyy")
            ss = ss & " hasta: " & FechaVence.ToString("dd/MM/yyyy")
            ss = ss & " Prefijo: " & Prefijo
            ss = ss & " Del " & NumeroDesde & " al " & NumeroHasta


            Return ss
        End Get
    End Property
End Class

Public Class ComprobanteTipo
    ''' <summary>
    ''' The list is Shared, so one mutable list serves every instance. Codes 11 and 12 are absent,
    ''' so an entry's position in the list is not its code.
    ''' </summary>
    Public Shared ListaNumerosFormato As New List(Of NumeroFormato) From
        {
            New NumeroFormato With {.Codigo = 1, .Nombre = "Recibo de Caja"},
            New NumeroFormato With {.Codigo = 2, .Nombre = "Comprobante de Pago"},
            New NumeroFormato With {.Codigo = 3, .Nombre = "Nota de Contabilidad"},
            New NumeroFormato With {.Codigo = 4, .Nombre = "Nota Credito"},
            New NumeroFormato With {.Codigo = 5, .Nombre = "Nota Debito"},
            New NumeroFormato With {.Codigo = 6, .Nombre = "Facturas de Venta"},
            New NumeroFormato With {.Codigo = 7, .Nombre = "Registro de Compra"},
            New NumeroFormato With {.Codigo = 8, .Nombre = "Nota de Traslado"},
            New NumeroFormato With {.Codigo = 9, .Nombre = "Aforos"},
            New NumeroFormato With {.Codigo = 10, .Nombre = "Remisiones"},
            New NumeroFormato With {.Codigo = 13, .Nombre = "Devolución en Ventas"},
            New NumeroFormato With {.Codigo = 14, .Nombre = "Devolución en Compras"},
            New NumeroFormato With {.Codigo = 15, .Nombre = "Notas de Ajuste a Inventarios"},
            New NumeroFormato With {.Codigo = 16, .Nombre = "Cotizaciones"},
            New NumeroFormato With {.Codigo = 17, .Nombre = "Notas de Produccion"},
            New NumeroFormato With {.Codigo = 18, .Nombre = "Ordenes de Compra"},
            New NumeroFormato With {.Codigo = 19, .Nombre = "Pedidos de Clientes"},
            New NumeroFormato With {.Codigo = 20, .Nombre = "Despachos de Bodega"},
            New NumeroFormato With {.Codigo = 21, .Nombre = "Documento Soporte Inventario"}
        }

    Public Property Codigo As String
    Public Property Nombre As String
    Public Property Estado As String
    Public Property NumeroFormato As Byte
    Public Property CantComprobantes As Integer

    Public ReadOnly Property TextoEstado As String
        Get
            ' Only "V" and "B" have their own labels, and any other value, including Nothing,
            ' reads as "Inactivo".
            Return If(Estado = "V", "Vigente", If(Estado = "B", "Bloqueado", "Inactivo"))
        End Get
    End Property
End Class
Public Class NumeroFormato
    Public Property Codigo As Integer
    Public Property Nombre As String
    ''' <summary>Text shown for the format in lists (frmComprobanteTipos cbxFormatoAsignado).</summary>
    Public ReadOnly Property Texto As String
        Get
            Return Nombre
        End Get
    End Property
End Class
