' Partial WPF user control that implements IObserver and keeps query options, account-type
' strings, lists of balances and accounts, and permission flags for its view. Its method here sets
' the toolbar button images from icon resources in the AlbeNor assembly.
Imports AlbeNor
Imports VelraRo
Imports ElreNor
Imports BelneLio
Imports DevExpress.Xpf.Grid
Imports ZalvaBex
Imports System.Windows.Controls
Imports MelnoLia
Imports System.Windows
Imports PrireNor
Imports CsvHelper
Imports System.Windows.Media.Imaging

''' <summary>
''' Lógica de interacción para frmCuentaCPEstadoCartera.xaml
''' </summary>
Partial Public Class frmCuentaCPEstadoCartera
    Inherits UserControl
    Implements IObserver

    Public Property OpcionesConsulta As OpcionesConsultaAuxiliares
    Public Property TipoCP As String
    Public Property TipoForm As String
    ''' <summary>
    ''' Being Shared, this date is one value for every instance of the control; assigning Nothing to
    ''' a DateTime yields DateTime.MinValue.
    ''' </summary>
    Private Shared fechaUltDocumento As DateTime = Nothing
    ''' <summary>
    ''' Both lists start empty rather than Nothing, so they can be enumerated before anything fills
    ''' them.
    ''' </summary>
    Private ListaSaldos As New List(Of SaldosDetalles)
    Private ListaCuentas As New List(Of PlanDeCuentas)
    ''' <summary>
    ''' The account pickers list only the vigent accounts.
    ''' </summary>
    Private Const FiltroActivas As Boolean = True
    ''' <summary>
    ''' Each permission flag starts True and carries its numeric permission code in the
    ''' PermisoSistema attribute.
    ''' </summary>
    <PermisoSistema(2129)> Private PermiteVerMovimientosCuentasCobrar As Boolean = True
    <PermisoSistema(2135)> Private PermiteVerMovimientosCuentasPagar As Boolean = True
    <PermisoSistema(2280)> Private ModificarOficina As Boolean = True

    Private cargoForm As Boolean

    Private Sub CargarImagenesBotones()
        ' These relative pack URIs load from the AlbeNor assembly, so each file must be a
        ' resource there.
        imgBtnImprimir.Source = New BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/Imprimir_32x32.png", UriKind.Relative))
        imgBtnLimpiar.Source = New BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/Limpiar_32x32.png", UriKind.Relative))
        imgBtnGestion.Source = New BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/UsuariosVarios_32x32.png", UriKind.Relative))
        imgBtnSalir.Source = New BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/Cerrar_32x32.png", UriKind.Relative))
        imgBtnConsultar.Source = New BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/Buscar_32x32.png", UriKind.Relative))
    End Sub


End Class
