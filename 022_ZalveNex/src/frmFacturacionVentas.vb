' Declares the fields of a WPF user control that also implements IObserver. They hold the current
' document's type, date, format number and entry/exit flag, a dispatcher timer and lists of
' inventory documents, establishments and products. They also hold permission flags tagged with
' PermisoSistema and several loading and validation flags. No methods are declared here, so these
' fields only carry state between members of the class.
Imports VelraRo
Imports ZalvaBex
Imports DradeNo
Imports AlbeNor
Imports BelneLio
Imports System.Windows.Media.Animation
Imports System.Windows.Threading
Imports ElreNor
Imports ZentaVo
Imports MelnoLia
Imports System.Threading
Imports BrariNor
Imports RenraVik


Partial Public Class frmFacturacionVentas
    Inherits System.Windows.Controls.UserControl
    Implements IObserver


#Region "==== Declaraciones DocumentoActual ===="

    'Tipos de transaccion del documento
    Dim TipoDoc As String
    'Fecha de documento
    Dim FechaVentas As Date
    'Numero de formato
    Dim NumeroFormato As Integer
    'Validar si el tipo de documento permite entradas o salidas
    Dim permiteEntradasSalidas As Boolean
#End Region

#Region "==== Variables Generales ===="

    'Timer que se encarga de controlar la actualizacion del numero de documento
    Dim TimerActualizaNumSiguiente As DispatcherTimer


#End Region

#Region "==== Datos cargados del servidor ===="
    ''' <summary>
    ''' No initializer is given, so the list is Nothing until it is assigned.
    ''' </summary>
    Dim listaDocumentosLocales As List(Of DocumentoInventario)

#End Region

#Region "Permisos"
    ''' <summary>
    ''' Each Boolean from here on is tagged with one PermisosFacturacion value through
    ''' PermisoSistema and is False until assigned.
    ''' </summary>
    <PermisoSistema(PermisosFacturacion.PuedeGuardarCompras)> Dim PuedeGuardarCompra As Boolean
    <PermisoSistema(PermisosFacturacion.PuedeModificarCompras)> Dim PuedeModificarCompra As Boolean
    <PermisoSistema(PermisosFacturacion.PuedeAnularFactCompras)> Dim PuedeAnularFactCompra As Boolean
    <PermisoSistema(PermisosFacturacion.PuedeGuardarVentas)> Dim PuedeGuardarVenta As Boolean
    <PermisoSistema(PermisosFacturacion.PuedeModificarVentas)> Dim PuedeModificarVenta As Boolean
    <PermisoSistema(PermisosFacturacion.PuedeAnularFactVentas)> Dim AnularfactVenta As Boolean
    <PermisoSistema(PermisosFacturacion.PuedeImprimirVentas)> Dim PuedeimprimirVenta As Boolean
    <PermisoSistema(PermisosFacturacion.PuedeGuardarDevCompras)> Dim PuedeGuardarDevolucionCompra As Boolean
    <PermisoSistema(PermisosFacturacion.PuedeGuardarDevVentas)> Dim PuedeGuardarDevolucionVenta As Boolean
    <PermisoSistema(PermisosFacturacion.PuedeFacturarSinValidarVendedor)> Dim PuedeFacturarSinValidarVendedor As Boolean
    <PermisoSistema(PermisosFacturacion.PuedeFacturarAunConFacVencidas)> Dim PuedeFacturarFacVencidas As Boolean
    <PermisoSistema(PermisosFacturacion.PuedeFacturarFueraDeRangoPermitido)> Dim PuedeFacurarFueraRango As Boolean
    <PermisoSistema(PermisosFacturacion.PuedeCambiarClienteEnModifica)> Dim PuedeCambiarClienteEnModifica As Boolean
    <PermisoSistema(PermisosFacturacion.PuedeGuardarDocumentoSoporte)> Dim PuedeGuardarDocumentoSoporte As Boolean
#End Region

    Private cargoForm As Boolean
    Private ListaTercerosEstablecimientos As List(Of ClientesEstabConsulta)
    Private ListaProductos As List(Of Producto)
    ''' <summary>
    ''' Declared without As, so it is typed Object rather than Boolean.
    ''' </summary>
    Private tieneFacturasVencidas
    ''' <summary>
    ''' As a Decimal field it starts at 0 until assigned.
    ''' </summary>
    Private SaldoCartera As Decimal
    Private ListaDocDevueltos As List(Of DocumentoInventario)
    ''' <summary>
    ''' ReadOnly with no initializer, so it can get a value only inside a constructor of this class;
    ''' like the field above, it is typed Object.
    ''' </summary>
    Private ReadOnly ArchivoBackup
    Private validandoNumero As Boolean
    Private ClearMovimientos As Boolean


End Class
