''' <summary>
''' Holds inventory and billing settings as flat values and derives a typed retention-calculation
''' mode from the stored byte. Each derived property goes through TipoCalculoRetencionHelper again
''' on every read, so changing TipoCalculoRetencion immediately changes
''' CalculaRetencionesPorPerfiles, CalculaRetencionesPorMatriz and SeparaRetencionesDeDescuentos. ID
''' just widens Secuencial to an Integer key.
''' </summary>
Public Class ParametrosGeneralesInv
    Public Property Secuencial As Byte
    Public Property PermitirContabilizar As Boolean
    Public Property PermitirModificarDoc As Boolean
    Public Property ManejoListaPrecios As Byte
    Public Property PermitirTotalVentas As Boolean
    Public Property PermitirTotalCompras As Boolean
    Public Property ValoracionInventario As Byte
    Public Property PermiteSaldoNegativo As Boolean
    Public Property PermitirModificarFechaVentas As Boolean
    Public Property RedondearFactura As Integer
    Public Property ManejaDescuentoFactura As Boolean
    Public Property MostrarF8 As Byte
    Public Property IncluirValCompraF8 As Boolean
    Public Property IncluirCostoPromF8 As Boolean
    Public Property PorcentajeMaxDescuento As Decimal
    Public Property ControlListadePrecios As Byte
    Public Property PermiteDigitarIvaCompras As Boolean
    Public Property ValidaExistencia As Boolean
    Public Property ValidaExistenciaPosEscritorio As Boolean
    Public Property PedirPrecio As Boolean
    Public Property PermiteCostoProductoCero As Boolean
    Public Property MostrarSaldoBodega As Boolean
    Public Property CalcularRetencionesAuto As Boolean
    Public Property TipoFactura As Byte
    Public Property UtilizaListaClientePred As Boolean
    Public Property MostrarUbicacionProducto As Boolean
    Public Property PermitirContabilizarPos As Boolean
    Public Property BuscarProducto As String
    Public Property ValidaVendFactura As Boolean
    Public Property ManejaOtrasMonedas As Boolean
    Public Property BusquedaProductosPorCodigo As Boolean
    Public Property ValidarExistenciaVentas As Boolean
    Public Property ValidarValoresCotizacionFacturar As Boolean
    Public Property AlternarColorFondoFila As Boolean
    Public Property AlternarColorFondoFila_Color As String
    Public Property PedirOrdenDIAN As Boolean
    Public Property DocSopCambiaAnit As Boolean

    ''' <summary>
    ''' Raw stored byte; read the mode through TipoCalculoRetencionEnum so the byte-to-mode mapping
    ''' stays in the helper.
    ''' </summary>
    Public Property TipoCalculoRetencion As Byte

    ''' <summary>
    ''' The Global qualifier is needed because the enum has the same name as the byte property
    ''' above, which the bare name would resolve to inside this class.
    ''' </summary>
    Public ReadOnly Property TipoCalculoRetencionEnum As Global.ZalvaBex.TipoCalculoRetencion
        Get
            Return TipoCalculoRetencionHelper.CastByteToTipoCalculoRetencion(TipoCalculoRetencion)
        End Get
    End Property

    Public ReadOnly Property CalculaRetencionesPorPerfiles As Boolean
        Get
            ' This and CalculaRetencionesPorMatriz compare the same enum value, so at most one of
            ' them is True, and both are False for any other mode.
            Return TipoCalculoRetencionEnum = Global.ZalvaBex.TipoCalculoRetencion.PorPerfiles
        End Get
    End Property
    Public ReadOnly Property CalculaRetencionesPorMatriz As Boolean
        Get
            Return TipoCalculoRetencionEnum = Global.ZalvaBex.TipoCalculoRetencion.PorMatriz
        End Get
    End Property

    Public ReadOnly Property SeparaRetencionesDeDescuentos As Boolean
        Get
            ' Whether retentions are separated from discounts is not stored; the helper decides it
            ' from the mode.
            Return TipoCalculoRetencionHelper.SeparaRetencionesDeDescuentos(TipoCalculoRetencionEnum)
        End Get
    End Property

#Region " Propiedades No Persistentes"
    ''' <summary>
    ''' Not persisted; Secuencial 1 gives ID 1.
    ''' </summary>
    Public ReadOnly Property ID As Integer
        Get
            Return Secuencial
        End Get
    End Property
#End Region
End Class
