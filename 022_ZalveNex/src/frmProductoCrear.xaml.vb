' Holds the fields of a WPF user control that implements IObserver: a current product and
' presentation, a barcode list, lookup lists, and Boolean flags tagged with system-permission
' attributes.
Imports VelraRo
Imports ZalvaBex
Imports BelneLio
Imports AlbeNor
Partial Public Class frmProductoCrear
    Inherits System.Windows.Controls.UserControl
    Implements IObserver

    Private ProductoActual As Producto
    Private PresentacionActual As Presentacion
    Private LargoCodigosProducto As Integer
    Private ListadoCodigosBarras As List(Of ProductoCodBarras)


    ''' <summary>
    ''' Each of the four flags below names one permission in its attribute; none is assigned here,
    ''' so each starts False.
    ''' </summary>
    <PermisoSistema(PermisosSistemaPos.CrearProductos)>
    Private PuedeCrearProducto As Boolean

    <PermisoSistema(PermisosSistemaPos.ModificarProductos)>
    Private PuedeModificarProducto As Boolean

    <PermisoSistema(PermisosSistemaPos.EliminarProductos)>
    Private PuedeEliminarProducto As Boolean

    <PermisoSistema(PermisosSistemaPos.QuitarHabilitarOpcionControlaSerial)>
    Private PuedeQuitarOpcionControlaSerial As Boolean

    Private cargoForm As Boolean

    Private ListaTallas As List(Of Catalogo)
    Private ListaCategorias As List(Of Categorias)
    Private ListaUnidadMedida As List(Of UnidadMedida)
    Private ListaProductos As List(Of Producto)
    Dim codigoActual As String
    ''' <summary>
    ''' Unassigned here, so it starts at Date.MinValue.
    ''' </summary>
    Private lastKeyPressTime As Date


End Class
