' Provides the entry form for one inventory movement line as a WPF user control that implements
' IObserver. Product and municipality lists, the title, warehouse, cost centre and item number
' live on the child controls, so each property reads or writes them directly and keeps no copy.
' Permission flags are held in private fields. Setting the discount, comment or value flags calls
' AjustarControles, and setting PermiteValores also overwrites the discount flag. The host
' supplies the price and movement use cases and subscribes to the declared events.
Imports VelraRo
Imports ElreNor
Imports ZalvaBex
Imports BelneLio
Imports AlbeNor
Imports System.Windows
Imports System.Windows.Automation.Peers
Imports System.Windows.Automation.Provider
Imports System.Windows.Controls
Partial Public Class ctrlMovimientoItem
    Inherits System.Windows.Controls.UserControl
    Implements IObserver

    ''' <summary>
    ''' Each control instance creates its own ControlDocumento, so two item controls never share
    ''' one.
    ''' </summary>
    Public Property ControlDocumento As New ControlDocumento

    ''' <summary>
    ''' Has no default and stays Nothing until the host assigns a price calculator.
    ''' </summary>
    Public Property CalcularPrecioUseCase As ICalcularPrecio

    ''' <summary>
    ''' Defaults to RedondearValoresImpl, and a host may replace it with another IRedondear.
    ''' </summary>
    Public Property RedondearUseCase As IRedondear = New RedondearValoresImpl

    ''' <summary>
    ''' Has no default, like CalcularPrecioUseCase, and must be assigned by the host.
    ''' </summary>
    Public Property ArmarMovimientoUseCase As IArmarMovimientoInventario

    ''' <summary>
    ''' The getter returns whatever list the product box currently holds, including one set from
    ''' outside this property.
    ''' </summary>
    Public Property ListaProductos As List(Of Producto)
        Get
            Return Me.txbProducto.ListaDatos
        End Get
        Set(value As List(Of Producto))
            Me.txbProducto.ListaDatos = value
        End Set
    End Property

    ''' <summary>
    ''' Stored on the municipality search box, like ListaProductos. Only a host that needs the
    ''' municipality sets it, and setting it shows the box.
    ''' </summary>
    Public Property ListaMunicipios As List(Of Municipios)
        Get
            Return Me.txbMunicipio.ListaDatos
        End Get
        Set(value As List(Of Municipios))
            Me.txbMunicipio.ListaDatos = value
            Me.txbMunicipio.Visibility = Visibility.Visible
        End Set
    End Property

    Public Property Titulo As String
        Get
            Return Me.lbFormMovimiento.Text
        End Get
        Set(value As String)
            Me.lbFormMovimiento.Text = value
        End Set
    End Property

    ''' <summary>
    ''' Blank or whitespace text reads as 0, so "" gives 0 and "12" gives 12. Other non-numeric text
    ''' makes CInt throw InvalidCastException.
    ''' </summary>
    Public Property Bodega As Integer
        Get
            If Not String.IsNullOrWhiteSpace(Me.txbBodega.ValordelControl) Then
                Return CInt(Me.txbBodega.ValordelControl)
            Else
                Return 0
            End If
        End Get
        Set(value As Integer)
            Me.txbBodega.ValordelControl = value
        End Set
    End Property

    ''' <summary>
    ''' Follows the same rule as Bodega: blank text reads as 0, and otherwise the text goes through
    ''' CInt.
    ''' </summary>
    Public Property CentroCosto As Integer
        Get
            If Not String.IsNullOrWhiteSpace(Me.txbCentroCosto.ValordelControl) Then
                Return CInt(Me.txbCentroCosto.ValordelControl)
            Else
                Return 0
            End If
        End Get
        Set(value As Integer)
            Me.txbCentroCosto.ValordelControl = value
        End Set
    End Property

    ''' <summary>
    ''' This getter has no blank check, unlike Bodega and CentroCosto, so the item box must hold
    ''' numeric text before it is read. Otherwise CInt throws.
    ''' </summary>
    Public Property NumItem As Integer
        Get
            Return CInt(Me.txbItem.ValordelControl)
        End Get
        Set(value As Integer)
            Me.txbItem.ValordelControl = value
        End Set
    End Property

    ''' <summary>
    ''' Only switches the checkbox's visibility. Collapsed also frees its layout space.
    ''' </summary>
    Public Property PermiteInexistente As Boolean
        Get
            Return _PermiteInexistente
        End Get
        Set(value As Boolean)
            _PermiteInexistente = value
            If _PermiteInexistente Then
                Me.chbProductoInexistente.Visibility = Visibility.Visible
            Else
                Me.chbProductoInexistente.Visibility = Visibility.Collapsed
            End If
        End Set
    End Property

    Public Property PermiteDescuentos As Boolean
        Get
            Return _PermiteDescuentos
        End Get
        Set(value As Boolean)
            _PermiteDescuentos = value
            AjustarControles()
        End Set
    End Property

    Public Property PermiteComentario As Boolean
        Get
            Return _PermiteComentario
        End Get
        Set(value As Boolean)
            _PermiteComentario = value
            AjustarControles()
        End Set
    End Property

    ''' <summary>
    ''' Also copies the value into _PermiteDescuentos. Setting PermiteDescuentos first and
    ''' PermiteValores afterwards therefore discards the earlier discount setting.
    ''' </summary>
    Public Property PermiteValores As Boolean
        Get
            Return _PermiteValores
        End Get
        Set(value As Boolean)
            _PermiteValores = value
            _PermiteDescuentos = _PermiteValores
            AjustarControles()
        End Set
    End Property

    Public Property TipoItem As TipoMovimientoItem = TipoMovimientoItem.InventarioItem

    ''' <summary>
    ''' The current movement and its copy start as two separate new instances.
    ''' </summary>
    Public Property MovimientoActual As New MovimientoInventario
    Public Property copiaMovimientoActual As New MovimientoInventario
    Public Property ListaMovDocDevolver As New List(Of MovimientoInventario)
    Private ListaBodegas As New List(Of Bodegas)
    Private ListaCentroCostos As New List(Of CentroCosto)
    ''' <summary>
    ''' Starts False. It is declared As Object, not Boolean.
    ''' </summary>
    Private ocupadoCalculandoPrecio As Object = False
    Dim CalcularPrecioResult As CalcularPrecioResult
    Dim cantidadPrevia As Decimal = 0
    Dim ValorPrevioImpSaludable As Decimal = 0
    Dim ValorImpuestoPrevio As Decimal = 0
    Dim ProductoEnPromocion As New PrecioPromocion
    Public terminoSeleccionPresentacion = False
    Dim CalculoAutomatico = True

    Dim consultandoProducto = False

    Dim CodPromo As Integer = 0

    Private modoInexistente As Boolean = False

    Private valorPrevioUnitario As Decimal = 0

    Dim ListaProductosExistencias As New List(Of BusquedaProductosOficina)

    Dim BodegaAnterior As Integer
    Dim ListaProductosPorBodega As New List(Of BusquedaProductosOficina)

    Public Event AgregarItem As AgregarItemEventHandler
    Public Event LimpiaItem As LimpiaItemEventHandler
    Public Event SolicitaReclacularNumItem As SolicitaReclacularNumItemEventHandler


    Public Event MostrarOtrosDatos As MostrarOtrosDatosEventHandler

    ''' <summary>
    ''' Discounts, comments, values, product-name editing and taxes start enabled. Nonexistent
    ''' products, the entry and exit change, and the three tax-base options start disabled.
    ''' </summary>
    Private _PermiteInexistente As Boolean = False
    Private _PermiteDescuentos As Boolean = True
    Private _PermiteComentario As Boolean = True
    Private _PermiteValores As Boolean = True
    Private _PermiteModificarNombreProducto As Boolean = True
    Private _PermiteCambioEntraSale As Boolean = False
    Private _PermiteImpuestos As Boolean = True
    Private _PermiteNoBaseImpuestos As Boolean = False
    Private _PermiteSubTotalSinImpuestos As Boolean = False
    Private _PermiteFletesOtrosBaseImpuestos As Boolean = False


End Class
