' Holds one line of an inventory document, mostly as plain settable fields, and derives display
' and pricing values from them on every read. Valor picks the sale value or the cost, and
' ValorTotal adds VAT to it. ValUnidad and CostoNotaProduccion build on ValorTotal, so changing
' ValorVenta, Costo or ValorIva shifts all of them. DatosIndividualizado keeps its object only as
' JSON text in JsonIndividualizado. ImagenPromoIMP chooses an icon from Promocion and
' ImpuestoCondicionado.
Imports Newtonsoft.Json

Public Class MovimientoInventario

    Public Property Secuencial As Integer
    Public Property Documento As Integer
    Public Property Item As Short
    Public Property Producto As String
    Public Property Oficina As Short
    Public Property DC As String
    Public Property Cantidad As Decimal
    Public Property Costo As Decimal
    Public Property ValorDescuento As Decimal
    Public Property Ajuste As Decimal
    Public Property ValorVenta As Decimal
    Public Property Saldo As Decimal
    Public Property TipoIva As Decimal
    Public Property ValorIva As Decimal
    Public Property Ubicacion As Short
    Public Property Bodega As Short
    Public Property NumSerie As String
    Public Property Entregado As Integer
    Public Property AñoDevolucion As String
    Public Property DocDevolucion As Long
    Public Property Devolucion As Decimal
    Public Property ItemDevolucion As Short
    Public Property TextoSeriales As String

    Public Property CantidadPresentacion As Decimal
    Public Property UnidadPresentacion As Decimal
    Public Property CodigoPresentacion As Short
    Public Property Presenta As String

    Public Property Aforo As Integer
    Public Property ItemAforo As Short
    Public Property Detalle As String
    Public Property Remision As Integer
    Public Property ItemRemision As Short
    Public Property Puntos As Decimal
    Public Property PorcentajeDescuento As Decimal
    Public Property Individualizado As Boolean
    Public Property CodConfigIndividualizado As Integer

    Public Property Lote As String
    Public Property FechaVence As String
    Public Property EsdePromocion As Boolean
    Public Property SecMovimiento As Integer
    Public Property Fletes As Decimal
    Public Property ListaPrecio As Decimal
    Public Property Promocion As Decimal
    Public Property PorcPromo As Decimal
    Public Property PrecioSinPromo As Decimal
    Public Property ProductoPadre As String
    Public Property OrdenCompra As Integer
    Public Property ItemOrden As Integer
    Public Property CC As Integer
    Public Property OtroTercero As Decimal
    Public Property Mensaje As String
    Public Property CantDespachada As Decimal

    Public Property Talla As String
    Public Property ProductoDescripcion As String
    Public Property ValorOtroImpuesto As Decimal
    Public Property PorcentajeConsumo As Decimal
    Public Property TablaConsumo As Decimal
    Public Property TablaIva As Short
    Public Property VrNoBase As Decimal

    Public Property Nombre As String
    Public Property ValUnidadOriginal As Decimal

    Public Property Referencia As String
    ''' <summary>
    ''' Uses ValorVenta only when it is above zero; a zero or negative value falls back to Costo,
    ''' e.g. ValorVenta 0 and Costo 40 give 40.
    ''' </summary>
    Public ReadOnly Property Valor As Decimal
        Get
            If ValorVenta > 0 Then
                Return ValorVenta
            Else
                Return Costo
            End If
        End Get
    End Property

    ''' <summary>
    ''' A Nothing or empty Referencia falls back to the Producto code, so the text is only empty
    ''' when both are.
    ''' </summary>
    Public ReadOnly Property ReferenciaTxt As String
        Get
            If String.IsNullOrEmpty(Referencia) Then
                Return Producto
            Else
                Return Referencia
            End If
        End Get
    End Property

    Public Property PreciosConfig As PreciosPresentacion
    Public Property DatosProducto As Producto
    Public Property NombreProducto As String

    ''' <summary>
    ''' Valor plus ValorIva, e.g. ValorVenta 100 and ValorIva 19 give 119; ValorDescuento is not
    ''' part of this total.
    ''' </summary>
    Public ReadOnly Property ValorTotal As Decimal
        Get
            Return Valor + ValorIva

        End Get
    End Property

    ''' <summary>
    ''' Adds the discount back before dividing by CantidadPresentacion, e.g. ValorTotal 119,
    ''' ValorDescuento 10 and CantidadPresentacion 2 give 64.5. It returns 0 when that sum or the
    ''' quantity is zero or negative, which also keeps it from dividing by zero.
    ''' </summary>
    Public ReadOnly Property ValUnidad As Decimal
        Get
            Dim _ValUnidad As Decimal = 0

            If (ValorTotal + ValorDescuento) > 0 AndAlso CantidadPresentacion > 0 Then
                _ValUnidad = (ValorTotal + ValorDescuento) / CantidadPresentacion
            End If

            Return _ValUnidad

        End Get
    End Property

    ''' <summary>
    ''' This list, Promociones and ListaComponentes start empty so callers can add to them without a
    ''' null check, while ListaSeriales starts as Nothing.
    ''' </summary>
    Public Property ImpuestosMovimiento As New List(Of MovimientoInventarioImpuesto)
    Public Property Promociones As New List(Of Promocion)
    Public Property SoloLectura As Boolean = False
    Public Property Facturado As Boolean
    Public Property MovimientoAplicaPermisoFueraRango As Boolean = False
    Public Property ImpuestoCondicionado As ImpuestoCondicionado
    Public Property ListaSeriales As List(Of Seriales)
    Public Property DatosProdIndividualizado As DatosProdIndividualizado
    Public Property ListaComponentes As New List(Of OtrosComponentes)
    Public Property Municipio As String

    ''' <summary>
    ''' Only an exact "D" reads as ENTRADA; any other value, including Nothing, reads as SALIDA.
    ''' </summary>
    Public ReadOnly Property NombreDC As String
        Get
            If DC = "D" Then Return "ENTRADA"
            Return "SALIDA"
        End Get
    End Property

    ''' <summary>
    ''' Each read deserializes a fresh object from JsonIndividualizado, so edits to a returned
    ''' object are kept only if it is assigned back through the setter.
    ''' </summary>
    Public Property DatosIndividualizado As IndividualizadoDatos
        Get
            If Not String.IsNullOrWhiteSpace(JsonIndividualizado) Then
                Return JsonConvert.DeserializeObject(Of IndividualizadoDatos)(JsonIndividualizado)

            End If

            ' Nothing, empty or whitespace JSON means there is no individualized data.
            Return Nothing
        End Get
        Set(value As IndividualizadoDatos)
            ' Assigning Nothing stores the JSON text null, which the getter reads back as Nothing.
            JsonIndividualizado = JsonConvert.SerializeObject(value)
        End Set
    End Property

    Public Property JsonIndividualizado As String
    ''' <summary>
    ''' ValorTotal plus Ajuste, e.g. ValorTotal 119 and Ajuste -4 give 115.
    ''' </summary>
    Public ReadOnly Property CostoNotaProduccion As Decimal
        Get
            Return ValorTotal + Ajuste


        End Get
    End Property

    ''' <summary>
    ''' A promotion together with a conditioned tax shows no icon; either one alone shows its own
    ''' packed resource icon. A new bitmap is built on each read.
    ''' </summary>
    Public ReadOnly Property ImagenPromoIMP() As System.Windows.Media.Imaging.BitmapImage
        Get
            If Promocion > 0 And Not IsNothing(ImpuestoCondicionado) Then
                Return Nothing
            ElseIf Promocion > 0 Then
                Return New System.Windows.Media.Imaging.BitmapImage(
                 New Uri("/AlbeNor;component/Recursos/Iconos/Menus/Promocion_24x24.png",
                         UriKind.Relative))
            ElseIf Not IsNothing(ImpuestoCondicionado) Then
                Return New System.Windows.Media.Imaging.BitmapImage(
                 New Uri("/AlbeNor;component/Recursos/Iconos/Menus/DianLogo_24x24.png",
                         UriKind.Relative))
            Else
                Return Nothing
            End If
        End Get
    End Property
End Class
