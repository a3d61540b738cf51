' Plain data holders for inventory work, with no logic beyond one computed key. BalanceInventario
' carries one item's quantity, value and adjustment figures in previous, incoming, outgoing and
' final form, with its movements attached. A Bodegas warehouse nests BodegaUbicacion locations,
' each nesting BodegaUbicacionEspecifica entries, and BusquedaCotizacion holds one quote search
' row.
Imports System.Collections.Generic

Public Class BalanceInventario
    Public Property Codigo As String
    Public Property Referencia As String
    Public Property Bodega As Integer
    Public Property Nombre As String
    Public Property CantidadAnterior As Decimal
    Public Property ValorAnterior As Decimal
    Public Property AjusteAnterior As Decimal
    Public Property CantidadEntra As Decimal
    Public Property CantidadSale As Decimal
    Public Property ValorEntra As Decimal
    Public Property ValorSale As Decimal
    Public Property AjusteEntra As Decimal
    Public Property AjusteSale As Decimal
    Public Property CantidadFinal As Decimal
    Public Property ValorFinal As Decimal
    Public Property AjusteFinal As Decimal
    Public Property CantidadMovimientos As Integer
    Public Property NombreBodega As String
    Public Property Talla As String
    Public Property Lote As String
    ''' <summary>
    ''' Created with each instance, so movements can be added at once without a null check.
    ''' </summary>
    Public Property ListaMovimientos As New List(Of MovimientosVentas)
End Class
Public Class Bodegas
    Public Property Codigo As Short
    Public Property Oficina As Short
    Public Property Centrocosto As Short
    Public Property Nombre As String
    Public Property Direccion As String
    Public Property Barrio As String
    Public Property Ciudad As String
    Public Property Telefono As String
    Public Property Estado As String
    Public Property ModuloPropietario As String
    ''' <summary>
    ''' Left as Nothing until assigned, unlike ListaMovimientos, so readers must check before
    ''' looping; the same holds for UbicacionesEspecificas.
    ''' </summary>
    Public Property Ubicaciones As List(Of BodegaUbicacion)
    Public ReadOnly Property Id As String
        Get
            ' Interpolation turns the Short code into text, so Codigo 7 yields "7"; the value is
            ' recomputed on every read.
            Return $"{Codigo}"
        End Get
    End Property
End Class
Public Class BodegaUbicacion
    Public Property Secuencial As Integer
    Public Property Bodega As Integer
    Public Property Descripcion As String
    Public Property UbicacionesEspecificas As List(Of BodegaUbicacionEspecifica)
End Class
Public Class BodegaUbicacionEspecifica
    Public Property SecUbicacion As Integer
    Public Property Codigo As String
    Public Property Descripcion As String
    Public Property Vigente As Boolean
End Class
Public Class BusquedaCotizacion
    Public Property TipoComp As String
    Public Property SecComp As String
    Public Property Secuencial As Integer
    Public Property Cliente As String
    Public Property NombreCliente As String
    Public Property Fecha As Date
    Public Property ValorTotal As Decimal
    Public Property Comentario As String
End Class
