' Holds the state and settings of a screen for editing company parameters, a WPF UserControl that
' also implements VelraRo.IObserver. Its fields keep the current office, company, currency and
' retention matrix, plus lists of currencies, mail purposes, charts of accounts and the company's
' offices. Two attribute-tagged flags are the screen's permissions, and the currency properties
' give bound fields something to read. Setup loads the icons on tabs and buttons and defines the
' columns of the offices grid, and both steps need the controls that InitializeComponent creates.
Partial Public Class frmEmpresaParams
    Inherits System.Windows.Controls.UserControl
    Implements VelraRo.IObserver

    ''' <summary>
    ''' These fields and the lists below are created with the control, so they are never Nothing
    ''' before any data is loaded into them.
    ''' </summary>
    Private OficinaActual As New VelraRo.Oficina
    Private EmpresaActual As New VelraRo.Empresa
    Private DivisaActual As New BelneLio.Divisa
    Private listaDivisas As New List(Of BelneLio.Divisa)
    Private listaCorreosPropositos As New List(Of VelraRo.EmpresaCorreo)
    Private listaPlanDeCuentas As New List(Of ElreNor.PlanDeCuentas)
    Private listaOficinasEmpresa As New List(Of VelraRo.Oficina)
    ''' <summary>
    ''' Tagged with permission 2004 and starting as True, so edits are allowed until something
    ''' clears it; both _Actualizar and _AccionNuevo return this value.
    ''' </summary>
    <PermisoSistema(2004)> Private PuedeModificar As Boolean = True
    ''' <summary>
    ''' The same pattern under permission 2057, kept apart from the edit flag so each can be granted
    ''' on its own.
    ''' </summary>
    <PermisoSistema(2057)> Private PuedeRecontabilizar As Boolean = True
    Private cargoForm As Boolean = False
    Private MatrizRetencionActual As New ElreNor.MatrizRetencion

    ''' <summary>
    ''' The screen is the DataContext of its currency fields (set in UserControl_Loaded): these hold what
    ''' the bound fields show, the grid's list of currencies, and whether the fields may be written
    ''' (_Actualizar) and searched (_AccionNuevo), both under permission 2004 like saving.
    ''' </summary>
    Public Property NumeroMoneda As Object
    Public Property NombreMoneda As String
    Public Property SimboloMoneda As String
    Public Property CodigoMoneda As String
    Public Property CuentaIngresosMoneda As String
    Public Property CuentaEgresosMoneda As String
    Public Property NombreLocalMoneda As Object
    Public Property NombreCentavosMoneda As Object
    Public Property FormatoMoneda As Object
    Public Property ComplementoMoneda As Object
    Public Property CentavosEscrito As Object
    ''' <summary>
    ''' Returns the field's own list rather than a copy, so items added to listaDivisas appear
    ''' through this property too.
    ''' </summary>
    Public ReadOnly Property _LstDivisas As List(Of BelneLio.Divisa)
        Get
            Return listaDivisas
        End Get
    End Property
    ''' <summary>
    ''' Reads the same flag as _AccionNuevo, so the two cannot differ while both stay tied to
    ''' PuedeModificar.
    ''' </summary>
    Public ReadOnly Property _Actualizar As Boolean
        Get
            Return PuedeModificar
        End Get
    End Property
    Public ReadOnly Property _AccionNuevo As Boolean
        Get
            Return PuedeModificar
        End Get
    End Property


    ''' <summary>
    ''' InitializeComponent creates the named controls (tabs, buttons, gridOficinasEmpresa), so it
    ''' must run before CargarImagenesFormulario or CrearGrillaGridOficinasEmpresa touches any of
    ''' them.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
    End Sub

    ''' <summary>
    ''' Every path is a relative pack URI into the AlbeNor assembly, so each file must be
    ''' compiled into it as a Resource. BitmapImage loads as soon as it is constructed, so a wrong
    ''' path fails right here.
    ''' </summary>
    Private Sub CargarImagenesFormulario()
        tabDatosGenerales.Glyph = New System.Windows.Media.Imaging.BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/EditarDatos_32x32.png", UriKind.Relative))
        tabOtrosParametros.Glyph = New System.Windows.Media.Imaging.BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/clip_32x32.png", UriKind.Relative))
        tabOficinasSucursales.Glyph = New System.Windows.Media.Imaging.BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/Edificios_32x32.png", UriKind.Relative))
        tabImpuestos.Glyph = New System.Windows.Media.Imaging.BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/Impuestos_32x32.png", UriKind.Relative))
        tabConfiguracionMoneda.Glyph = New System.Windows.Media.Imaging.BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/Divisa_32x32.png", UriKind.Relative))
        btnGuardar.Icono = New System.Windows.Media.Imaging.BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/Guardar_32x32.png", UriKind.Relative))
        btnLimpiar.Icono = New System.Windows.Media.Imaging.BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/Limpiar_32x32.png", UriKind.Relative))
        btnSalir.Icono = New System.Windows.Media.Imaging.BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/Cerrar_32x32.png", UriKind.Relative))
        btnDeshacer.Icono = New System.Windows.Media.Imaging.BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/Deshacer_32x32.png", UriKind.Relative))
        tabOpcionesCorreo.Glyph = New System.Windows.Media.Imaging.BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/email_32x32.png", UriKind.Relative))
        ' Uses the same clip image as tabOtrosParametros.
        btnAdjuntos.Icono = New System.Windows.Media.Imaging.BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/clip_32x32.png", UriKind.Relative))
        ' Unlike the other icons, this file is looked up under Resources rather than
        ' Recursos/Iconos/Acciones.
        btnEstadisticas.Icono = New System.Windows.Media.Imaging.BitmapImage(New Uri("/AlbeNor;component/Resources/GraficaCircular_32x32.png", UriKind.Relative))
        btnRegion.Icono = New System.Windows.Media.Imaging.BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/Mundo_32x32.png", UriKind.Relative))
    End Sub

    ''' <summary>
    ''' Sets up the offices grid, which shows six columns in this order: code, office, city,
    ''' address, trade name and logo.
    ''' </summary>
    Private Sub CrearGrillaGridOficinasEmpresa()
        Dim lista As New ListaColumnaGrilla
        ' Each column pairs a Dato key with a header Titulo. This one is numeric and fixed at a
        ' width of 70.
        lista.Add(New ColumnaGrilla With {.Dato = "Codigo", .Titulo = "Codigo", .TipoDato = TipoDatoGrilla.Numero, .Ancho = 70})
        ' Only the office-name column sizes itself with AutoAncho. Direccion and NombreComercial
        ' set neither width nor AutoAncho, so the grid chooses their widths.
        lista.Add(New ColumnaGrilla With {.Dato = "Nombre", .Titulo = "Oficina", .TipoDato = TipoDatoGrilla.Texto, .AutoAncho = True})
        lista.Add(New ColumnaGrilla With {.Dato = "Ciudad", .Titulo = "Ciudad", .TipoDato = TipoDatoGrilla.Texto, .Ancho = 150})
        lista.Add(New ColumnaGrilla With {.Dato = "Direccion", .Titulo = "Direccion", .TipoDato = TipoDatoGrilla.Texto})
        lista.Add(New ColumnaGrilla With {.Dato = "NombreComercial", .Titulo = "Nombre Comercial", .TipoDato = TipoDatoGrilla.Texto})
        ' The logo column is typed as an image rather than text, with a fixed width of 150.
        lista.Add(New ColumnaGrilla With {.Dato = "Logo", .Titulo = "Logo", .TipoDato = TipoDatoGrilla.Imagen, .Ancho = 150})
        gridOficinasEmpresa.IsEnabled = True
        ' The grid's general filter box is hidden, so rows cannot be filtered across all columns.
        gridOficinasEmpresa.MostrarFiltroGeneral = False
        gridOficinasEmpresa.Titulo = "Oficinas y/o Establecimientos creados a esta Empresa."
        ' The column list is assigned last, after the enabled state, filter setting and title are
        ' already in place.
        gridOficinasEmpresa.Columnas = lista
    End Sub

End Class
