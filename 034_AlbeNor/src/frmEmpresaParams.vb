Partial Public Class frmEmpresaParams
    Inherits System.Windows.Controls.UserControl
    Implements VelraRo.IObserver

    ''' <summary>
    ''' These are created at declaration, so the fields are never Nothing even before any company,
    ''' office or currency has been loaded into them.
    ''' </summary>
    Private OficinaActual As New VelraRo.Oficina
    Private EmpresaActual As New VelraRo.Empresa
    Private DivisaActual As New BelneLio.Divisa
    Private listaDivisas As New List(Of BelneLio.Divisa)
    Private listaCorreosPropositos As New List(Of VelraRo.EmpresaCorreo)
    Private listaPlanDeCuentas As New List(Of ElreNor.PlanDeCuentas)
    Private listaOficinasEmpresa As New List(Of VelraRo.Oficina)
    ''' <summary>
    ''' This starts as True. The field holds True unless something later assigns it.
    ''' </summary>
    <PermisoSistema(2004)> Private PuedeModificar As Boolean = True
    ''' <summary>
    ''' This also starts as True, like PuedeModificar.
    ''' </summary>
    <PermisoSistema(2057)> Private PuedeRecontabilizar As Boolean = True
    Private cargoForm As Boolean = False
    Private MatrizRetencionActual As New ElreNor.MatrizRetencion

    ''' <summary>
    ''' These WithEvents fields are filled by InitializeComponent. Any Handles clauses on them
    ''' attach when that assignment happens.
    ''' </summary>
    Friend WithEvents txbEmpresa As SamitTexto
    Friend WithEvents txbNombreEmpresa As SamitTexto
    Friend WithEvents xTabControlEmpresa As DevExpress.Xpf.Core.DXTabControl
    Friend WithEvents tabDatosGenerales As DevExpress.Xpf.Core.DXTabItem
    Friend WithEvents chxPersonaNatural As System.Windows.Controls.RadioButton
    Friend WithEvents chxPersonaJuridica As System.Windows.Controls.RadioButton
    Friend WithEvents txbNit As SamitTexto
    Friend WithEvents txbDv As SamitTexto
    Friend WithEvents txbSigla As SamitTexto
    Friend WithEvents txbEslogan As SamitTexto
    Friend WithEvents txbPaginaWeb As SamitTexto
    Friend WithEvents txbEmail As SamitTexto
    Friend WithEvents txbDireccion As SamitTexto
    Friend WithEvents txbCiudad As SamitTexto
    Friend WithEvents txbTelefono1 As SamitTexto
    Friend WithEvents txbTelefono2 As SamitTexto
    Friend WithEvents txbTelefono3 As SamitTexto
    Friend WithEvents txbFax As SamitTexto
    Friend WithEvents txbNombreGerente As SamitTexto
    Friend WithEvents txbIdGerente As SamitTexto
    Friend WithEvents txbExpedidaGerente As SamitTexto
    Friend WithEvents txbCargoGerente As SamitTexto
    Friend WithEvents txbNombreContador As SamitTexto
    Friend WithEvents txbIdContador As SamitTexto
    Friend WithEvents txbExpedidaContador As SamitTexto
    Friend WithEvents txbTpContador As SamitTexto
    Friend WithEvents txbCargoContador As SamitTexto
    Friend WithEvents txbNombreRevisorFiscal As SamitTexto
    Friend WithEvents txbIdRevisorFiscal As SamitTexto
    Friend WithEvents txbExpedidaFiscal As SamitTexto
    Friend WithEvents txbTPRevisorFiscal As SamitTexto
    Friend WithEvents txbCargoRevisorFiscal As SamitTexto
    Friend WithEvents txbEscritura As SamitTexto
    Friend WithEvents txbFechaEscritura As SamitTexto
    Friend WithEvents txbNumCamaraComercio As SamitTexto
    Friend WithEvents txbPlanAsignado As SamitBusq
    Friend WithEvents pnlLicencia As MaterialDesignThemes.Wpf.Card
    Friend WithEvents txbLicenciaSamit As SamitTexto
    Friend WithEvents imgEmpresa As DevExpress.Xpf.Editors.ImageEdit
    Friend WithEvents tabOtrosParametros As DevExpress.Xpf.Core.DXTabItem
    Friend WithEvents txbPorcCompresion As SamitTexto
    Friend WithEvents sliderPorcentaje As System.Windows.Controls.Slider
    Friend WithEvents cbxFuentes As System.Windows.Controls.ComboBox
    Friend WithEvents txbCuentaUtilidad As SamitBusq
    Friend WithEvents txbCuentaPerdida As SamitBusq
    Friend WithEvents txbCuentaCierre As SamitBusq
    Friend WithEvents txbCuentaOri As SamitBusq
    Friend WithEvents tabOficinasSucursales As DevExpress.Xpf.Core.DXTabItem
    Friend WithEvents txbCodOficina As SamitTexto
    Friend WithEvents txbNombreOficina As SamitTexto
    Friend WithEvents txbCiudadOficina As SamitTexto
    Friend WithEvents txbFechaOficina As SamitTexto
    Friend WithEvents txbDireccionOficina As SamitTexto
    Friend WithEvents txbTel1Oficina As SamitTexto
    Friend WithEvents txbTel2Oficina As SamitTexto
    Friend WithEvents txbFaxOficina As SamitTexto
    Friend WithEvents txbResponsableOficina As SamitBusq
    Friend WithEvents txbNombreComercialOficina As SamitTexto
    Friend WithEvents cbxEstadoOficina As SamitTexto
    Friend WithEvents txbDetalleComercialOficina As SamitTexto
    Friend WithEvents gridOficinasEmpresa As SamitGrilla
    Friend WithEvents imgOficina As DevExpress.Xpf.Editors.ImageEdit
    Friend WithEvents chxUsaLogoOficina As System.Windows.Controls.CheckBox
    Friend WithEvents tabImpuestos As DevExpress.Xpf.Core.DXTabItem
    Friend WithEvents txbActividadEconomica As SamitBusq
    Friend WithEvents cbxClasificacion As SamitTexto
    Friend WithEvents txbResponsableIva As SamitTexto
    Friend WithEvents txbResponsableImpoconsumo As SamitTexto
    Friend WithEvents txbRetieneImpRenta As SamitTexto
    Friend WithEvents txbReteIca As SamitTexto
    Friend WithEvents txbRetieneIva As SamitTexto
    Friend WithEvents txbEsAutoretenedor As SamitTexto
    Friend WithEvents txbNumResolucion As SamitTexto
    Friend WithEvents dtpFechaResolucion As SamitTexto
    Friend WithEvents txbAutoReteIca As SamitTexto
    Friend WithEvents txbDireccionPrincipal As SamitTexto
    Friend WithEvents txbGeneradaDireccionDIAN As SamitTexto
    Friend WithEvents btnGenerarDireccionDIAN As DevExpress.Xpf.Core.SimpleButton
    Friend WithEvents txbResponsabilidadDian As SamitBusq
    Friend WithEvents txbTipoRetencionMatriz As SamitBusq
    Friend WithEvents txbAtributoMatriz As SamitBusq
    Friend WithEvents btnAgregarMatrizRetencion As System.Windows.Controls.Button
    Friend WithEvents btnQuitarMatrizRetencion As System.Windows.Controls.Button
    Friend WithEvents gridMatrizRetencion As SamitGrilla
    Friend WithEvents tabConfiguracionMoneda As DevExpress.Xpf.Core.DXTabItem
    Friend WithEvents txbNumeroMoneda As SamitTexto
    Friend WithEvents txbNombreMoneda As SamitBusq
    Friend WithEvents txbSimboloMoneda As SamitBusq
    Friend WithEvents txbCodigoMoneda As SamitBusq
    Friend WithEvents cbxEstadoDivisa As SamitTexto
    Friend WithEvents txbCuentaIngresosMoneda As SamitBusq
    Friend WithEvents txbCuentaEgresosMoneda As SamitBusq
    Friend WithEvents txbNombreLocal As SamitTexto
    Friend WithEvents txbNombreCentavos As SamitTexto
    Friend WithEvents txbCentavosEnLetras As SamitTexto
    Friend WithEvents txbComplemento As SamitTexto
    Friend WithEvents txbFormatoMoneda As SamitTexto
    Friend WithEvents txbTextoEjemploFormato As SamitTexto
    Friend WithEvents txbEjemploFormato As SamitTexto
    Friend WithEvents gridDivisa As SamitGrilla
    Friend WithEvents tabOpcionesCorreo As DevExpress.Xpf.Core.DXTabItem
    Friend WithEvents txbFormatoEmail As SamitTexto
    Friend WithEvents txbCorreoDesde As SamitTexto
    Friend WithEvents txbClaveCorreoDesde As SamitTexto
    Friend WithEvents txbNombreCorreoDesde As SamitTexto
    Friend WithEvents txbSmtpUrl As SamitTexto
    Friend WithEvents txbSmtpPuerto As SamitTexto
    Friend WithEvents chbUsaSsl As System.Windows.Controls.CheckBox
    Friend WithEvents gridCorreosPropositos As SamitGrilla
    Friend WithEvents btnAgregarCorreo As System.Windows.Controls.Button
    Friend WithEvents btnLimpiar As SamitBoton
    Friend WithEvents btnRegion As SamitBoton
    Friend WithEvents btnEstadisticas As SamitBoton
    Friend WithEvents btnDeshacer As SamitBoton
    Friend WithEvents btnAdjuntos As SamitBoton
    Friend WithEvents btnGuardar As SamitBoton
    Friend WithEvents btnSalir As SamitBoton

    ''' <summary>
    ''' The XAML-named controls, including the tabs and buttons used by CargarImagenesFormulario and
    ''' CrearGrillaGridOficinasEmpresa, stay Nothing until InitializeComponent assigns them. Neither
    ''' method may run before it.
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
        ' The same clip icon is used again for btnAdjuntos, so replacing this file changes both.
        tabOtrosParametros.Glyph = New System.Windows.Media.Imaging.BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/clip_32x32.png", UriKind.Relative))
        tabOficinasSucursales.Glyph = New System.Windows.Media.Imaging.BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/Edificios_32x32.png", UriKind.Relative))
        tabImpuestos.Glyph = New System.Windows.Media.Imaging.BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/Impuestos_32x32.png", UriKind.Relative))
        tabConfiguracionMoneda.Glyph = New System.Windows.Media.Imaging.BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/Divisa_32x32.png", UriKind.Relative))
        btnGuardar.Icono = New System.Windows.Media.Imaging.BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/Guardar_32x32.png", UriKind.Relative))
        btnLimpiar.Icono = New System.Windows.Media.Imaging.BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/Limpiar_32x32.png", UriKind.Relative))
        btnSalir.Icono = New System.Windows.Media.Imaging.BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/Cerrar_32x32.png", UriKind.Relative))
        btnDeshacer.Icono = New System.Windows.Media.Imaging.BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/Deshacer_32x32.png", UriKind.Relative))
        tabOpcionesCorreo.Glyph = New System.Windows.Media.Imaging.BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/email_32x32.png", UriKind.Relative))
        btnAdjuntos.Icono = New System.Windows.Media.Imaging.BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/clip_32x32.png", UriKind.Relative))
        ' This icon comes from the Resources folder, not Recursos/Iconos/Acciones like the others.
        ' Moving or renaming icon folders has to keep both locations.
        btnEstadisticas.Icono = New System.Windows.Media.Imaging.BitmapImage(New Uri("/AlbeNor;component/Resources/GraficaCircular_32x32.png", UriKind.Relative))
        btnRegion.Icono = New System.Windows.Media.Imaging.BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/Mundo_32x32.png", UriKind.Relative))
    End Sub

    ''' <summary>
    ''' This only defines the office grid's layout and fills in no rows. Nombre is the one
    ''' auto-sized column, and Direccion and NombreComercial set no width.
    ''' </summary>
    Private Sub CrearGrillaGridOficinasEmpresa()
        Dim lista As New ListaColumnaGrilla
        lista.Add(New ColumnaGrilla With {.Dato = "Codigo", .Titulo = "Codigo", .TipoDato = TipoDatoGrilla.Numero, .Ancho = 70})
        lista.Add(New ColumnaGrilla With {.Dato = "Nombre", .Titulo = "Oficina", .TipoDato = TipoDatoGrilla.Texto, .AutoAncho = True})
        lista.Add(New ColumnaGrilla With {.Dato = "Ciudad", .Titulo = "Ciudad", .TipoDato = TipoDatoGrilla.Texto, .Ancho = 150})
        lista.Add(New ColumnaGrilla With {.Dato = "Direccion", .Titulo = "Direccion", .TipoDato = TipoDatoGrilla.Texto})
        lista.Add(New ColumnaGrilla With {.Dato = "NombreComercial", .Titulo = "Nombre Comercial", .TipoDato = TipoDatoGrilla.Texto})
        ' Logo is declared as an image column with a fixed width of 150.
        lista.Add(New ColumnaGrilla With {.Dato = "Logo", .Titulo = "Logo", .TipoDato = TipoDatoGrilla.Imagen, .Ancho = 150})
        gridOficinasEmpresa.IsEnabled = True
        ' Turning off the general filter leaves the grid with no overall search box for the office
        ' list.
        gridOficinasEmpresa.MostrarFiltroGeneral = False
        gridOficinasEmpresa.Titulo = "Oficinas y/o Establecimientos creados a esta Empresa."
        ' The column list is assigned after IsEnabled, MostrarFiltroGeneral and Titulo are set.
        gridOficinasEmpresa.Columnas = lista
    End Sub

End Class
