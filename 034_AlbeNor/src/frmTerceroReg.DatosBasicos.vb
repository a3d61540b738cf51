' Partial piece of a WPF user control for registering third parties, holding its shared state and
' a set of helpers that read that state. Lookup lists kept in fields feed the helpers: defaults
' come from ListaValoresPredeterminados, public entities from ListaEntidadesPublicas, departments
' from ListaDepartamentos, and tax types from ListaImpNoBaseSaludables. Those lists must be filled
' before the helpers run, or every search comes back empty and the hard-coded fallbacks apply.
' Permission flags are pushed onto controls by Transacciones. The tax-type selection round-trips
' through a comma-joined string built and read by two matching methods.
Imports VelraRo
Imports VelraRo.GeneralClient
Imports VelraRo.FacturacionClient
Imports VelraRo.ContabilidadClient
Imports System.Windows
Imports System.Windows.Controls
Imports System.Windows.Media.Imaging
Imports ElreNor
Imports ZalvaBex
Imports BelneLio
Imports SolvoTra

Partial Public Class frmTerceroReg
    Inherits UserControl
    Implements IObserver
    Implements IFormularioDinamico

    ''' <summary>
    ''' Record being edited; the lists below hold the loaded third parties and their child rows
    ''' (establishments, contacts, relations).
    ''' </summary>
    Public TerceroActual As New Cliente
    Public ListaTerceros As New List(Of Cliente)
    Public ListaEstablecimientosCliente As New List(Of ClienteEstab)
    Public ListaContactoCliente As New List(Of ClienteContacto)
    Public ListaRelacionCliente As New List(Of ClienteRelacion)
    Public ListaResponsabilidadesDian As New List(Of Catalogo)
    Public ListaActividadEconomica As New List(Of Catalogo)
    Private ListaCargos As New List(Of Cargo)
    Private ListaAreas As New List(Of Area)
    Private ListaEntidadesPublicas As New List(Of EntidadPublica)
    Public Event FormularioCargado As EventHandler Implements IFormularioDinamico.FormularioCargado

    ''' <summary>
    ''' Each flag starts True, so whatever the attached permission does not switch off stays enabled
    ''' when Transacciones applies it.
    ''' </summary>
    <PermisoSistema(2090)> Private PuedeGuardar As Boolean = True
    <PermisoSistema(2092)> Private PuedeEliminar As Boolean = True
    <PermisoSistema(2250)> Private PermiteAsignarVendedor As Boolean = True
    <PermisoSistema(2252)> Private PermiteMarcarNoFacturarIva As Boolean = True

    Private cargoForm As Boolean = False

    Private ListaDepartamentos As New List(Of Departamentos)
    Private listaMunicipios As New List(Of Municipios)
    ''' <summary>
    ''' Default-value rows keyed by the pair Formulario and CampoInd; CargarDatosBasicos reads them.
    ''' </summary>
    Private ListaValoresPredeterminados As New List(Of ValoresPredeterminados)
    ''' <summary>
    ''' Shared by the grid loader and the string builder below; the Seleccionado flags set on these
    ''' items persist between calls.
    ''' </summary>
    Private ListaImpNoBaseSaludables As New List(Of IvaTipo)
    Private ultimoTerceroBuscado As Long = 0
    Private EditoNombre As Boolean = False

    Public TerceroEstabActual As New ClienteEstab
    Public TerceroRelacionActual As New ClienteRelacion
    Private ListaTiposRetencion As New List(Of RetencionTipos)
    Private ListaConceptosRetencion As New List(Of RetencionConceptos)
    Private TerceroRetencionActual As New ClientesRetencion

    Public Sub New()
        InitializeComponent()
    End Sub

    ''' <summary>
    ''' Thin wrapper over its backing field with no validation; any Long, including 0, is stored as
    ''' given.
    ''' </summary>
    Public Property DocumentoTercero As Long
        Get
            Return _DocumentoTercero
        End Get
        Set(value As Long)
            _DocumentoTercero = value
        End Set
    End Property

    ''' <summary>
    ''' Copies the permission flags onto the controls; vendor and collector fields share the single
    ''' PermiteAsignarVendedor flag.
    ''' </summary>
    Private Sub Transacciones()
        btnGuardar.IsEnabled = PuedeGuardar
        btnEliminar.IsEnabled = PuedeEliminar
        txbVendedor.SoloLectura = Not PermiteAsignarVendedor
        txbCobrador.SoloLectura = Not PermiteAsignarVendedor
        chxNoFacIva.IsEnabled = PermiteMarcarNoFacturarIva
    End Sub

    ''' <summary>
    ''' Relative pack URIs resolve against the AlbeNor assembly, so each icon must be compiled into
    ''' it as a resource at that path.
    ''' </summary>
    Private Sub CargarImagenesBotones()
        btnHuella.Icono = New BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/Huella_32x32.png", UriKind.Relative))
        btnImprimir.Icono = New BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/Imprimir_32x32.png", UriKind.Relative))
        btnLimpiar.Icono = New BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/Limpiar_32x32.png", UriKind.Relative))
        btnBuscar.Icono = New BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/Buscar_32x32.png", UriKind.Relative))
        btnGuardar.Icono = New BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/Guardar_32x32.png", UriKind.Relative))
        btnEliminar.Icono = New BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/Eliminar_32x32.png", UriKind.Relative))
        btnSalir.Icono = New BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/Cerrar_32x32.png", UriKind.Relative))
        btnRecargarTerceros.Icono = New BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/Refrescar_32x32.png", UriKind.Relative))
        btnBuscarEntidad.Icono = New BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/Edificios_32x32.png", UriKind.Relative))

    End Sub

    ''' <summary>
    ''' Each call makes fresh receivable ("C") and payable ("P") panels for the given document and
    ''' replaces whatever the two panels showed before.
    ''' </summary>
    Private Sub CrearPestañasCartera(documento As Long)
        tabCuentasCobrar.Visibility = Visibility.Visible
        tabCuentasPagar.Visibility = Visibility.Visible

        formCuentaCobrar = New frmCarteraLiviana With {
            .Tipo = "C",
            .Tercero = documento
        }
        pnlCarteraCobrar.Content = formCuentaCobrar

        formCuentaPagar = New frmCarteraLiviana With {
            .Tipo = "P",
            .Tercero = documento
        }
        pnlCarteraPagar.Content = formCuentaPagar

    End Sub

    ''' <summary>
    ''' Finds each default by the pair (CampoInd, Formulario). The same CampoInd means different
    ''' fields in different forms: 8 is a department under Formulario 0 but a country under
    ''' Formulario 1, so both keys are needed.
    ''' </summary>
    Private Sub CargarDatosBasicos()
        Dim predTipoIdentificacion As ValoresPredeterminados = ListaValoresPredeterminados.Find(Function(v) v.CampoInd = 0 And v.Formulario = 0)  'General Tipo de identificacion
        Dim predPaisExpDocumento As ValoresPredeterminados = ListaValoresPredeterminados.Find(Function(v) v.CampoInd = 7 And v.Formulario = 0)  'General Pais de expedición
        Dim predDepartamento As ValoresPredeterminados = ListaValoresPredeterminados.Find(Function(v) v.CampoInd = 8 And v.Formulario = 0)  'General Departamento expedición
        Dim predMunicipio As ValoresPredeterminados = ListaValoresPredeterminados.Find(Function(v) v.CampoInd = 9 And v.Formulario = 0)  'General Ciudad expedición
        Dim predPaisNacimiento As ValoresPredeterminados = ListaValoresPredeterminados.Find(Function(v) v.CampoInd = 11 And v.Formulario = 0) 'General Pais nacimiento
        Dim predDepNacimiento As ValoresPredeterminados = ListaValoresPredeterminados.Find(Function(v) v.CampoInd = 12 And v.Formulario = 0) 'General Departamento nacimiento
        Dim predMunNacimiento As ValoresPredeterminados = ListaValoresPredeterminados.Find(Function(v) v.CampoInd = 13 And v.Formulario = 0) 'General Ciudad Nacimiento
        Dim predPaisResidencia As ValoresPredeterminados = ListaValoresPredeterminados.Find(Function(v) v.CampoInd = 17 And v.Formulario = 0) 'General Pais Residencia
        Dim predDepResidencia As ValoresPredeterminados = ListaValoresPredeterminados.Find(Function(v) v.CampoInd = 18 And v.Formulario = 0) 'General Departamento Residencia
        Dim predMunResidencia As ValoresPredeterminados = ListaValoresPredeterminados.Find(Function(v) v.CampoInd = 19 And v.Formulario = 0) 'General Ciudad Residencia 

        Dim predPaisJuridica As ValoresPredeterminados = ListaValoresPredeterminados.Find(Function(v) v.CampoInd = 8 And v.Formulario = 1)
        Dim predDepJuridica As ValoresPredeterminados = ListaValoresPredeterminados.Find(Function(v) v.CampoInd = 9 And v.Formulario = 1)
        Dim predMunJuridica As ValoresPredeterminados = ListaValoresPredeterminados.Find(Function(v) v.CampoInd = 10 And v.Formulario = 1)

        'Persona Natural 
        txbTipoIdentificacion.ValordelControl = If(IsNothing(predTipoIdentificacion) OrElse String.IsNullOrWhiteSpace(predTipoIdentificacion.Valor), Nothing, predTipoIdentificacion.Valor)
        ' A missing row or blank Valor falls back to a fixed constant for country and department
        ' fields and to Nothing for municipality and identification type.
        txbPaisExpDocumento.ValordelControl = If(IsNothing(predPaisExpDocumento) OrElse String.IsNullOrWhiteSpace(predPaisExpDocumento.Valor), 169, predPaisExpDocumento.Valor)
        txbDepartamento.ValordelControl = If(IsNothing(predDepartamento) OrElse String.IsNullOrWhiteSpace(predDepartamento.Valor), 18, predDepartamento.Valor)
        txbMunicipio.ValordelControl = If(IsNothing(predMunicipio) OrElse String.IsNullOrWhiteSpace(predMunicipio.Valor), Nothing, predMunicipio.Valor)
        txbPaisNacimiento.ValordelControl = If(IsNothing(predPaisNacimiento) OrElse String.IsNullOrWhiteSpace(predPaisNacimiento.Valor), 169, predPaisNacimiento.Valor)
        txbDepNacimiento.ValordelControl = If(IsNothing(predDepNacimiento) OrElse String.IsNullOrWhiteSpace(predDepNacimiento.Valor), 18, predDepNacimiento.Valor)
        txbMunNacimiento.ValordelControl = If(IsNothing(predMunNacimiento) OrElse String.IsNullOrWhiteSpace(predMunNacimiento.Valor), Nothing, predMunNacimiento.Valor)
        txbPaisResidencia.ValordelControl = If(IsNothing(predPaisResidencia) OrElse String.IsNullOrWhiteSpace(predPaisResidencia.Valor), 169, predPaisResidencia.Valor)
        txbDepResidencia.ValordelControl = If(IsNothing(predDepResidencia) OrElse String.IsNullOrWhiteSpace(predDepResidencia.Valor), 18, predDepResidencia.Valor)
        txbMunResidencia.ValordelControl = If(IsNothing(predMunResidencia) OrElse String.IsNullOrWhiteSpace(predMunResidencia.Valor), Nothing, predMunResidencia.Valor)

        'Persona Juridica
        txbPaisJuridica.ValordelControl = If(IsNothing(predPaisJuridica) OrElse String.IsNullOrWhiteSpace(predPaisJuridica.Valor), 169, predPaisJuridica.Valor)
        txbDepJuridica.ValordelControl = If(IsNothing(predDepJuridica) OrElse String.IsNullOrWhiteSpace(predDepJuridica.Valor), 18, predDepJuridica.Valor)
        txbMunJuridica.ValordelControl = If(IsNothing(predMunJuridica) OrElse String.IsNullOrWhiteSpace(predMunJuridica.Valor), Nothing, predMunJuridica.Valor)

        'Datos del proveedor
        txbClasificacion.ValordelControl = 3
        txbResponsableIva.ValordelControl = False
        txbRetieneImpRenta.ValordelControl = False
    End Sub

    Private Sub RbnTipoPersona_Checked(sender As Object, e As RoutedEventArgs)
        ValidarPestañaTipoPersona()
    End Sub

    ''' <summary>
    ''' Both tabs are collapsed first so at most one is visible; if neither radio button is checked,
    ''' both stay hidden.
    ''' </summary>
    Private Sub ValidarPestañaTipoPersona()
        Try
            tabPersonaNatural.Visibility = Visibility.Collapsed
            tabPersonaJuridica.Visibility = Visibility.Collapsed

            If rbnNatural.IsChecked Then
                tabPersonaNatural.Visibility = Visibility.Visible
                tabPersonaNatural.IsSelected = True
            ElseIf rbnJuridica.IsChecked Then
                tabPersonaJuridica.Visibility = Visibility.Visible
                tabPersonaJuridica.IsSelected = True
            End If
            ' Exceptions in tab switching or focusing are swallowed, so a failure here leaves the
            ' tabs in whatever state they reached.
            txbTipoIdentificacion.Focus()
        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' Resets the public-entity panel and code to their empty state on every call before checking,
    ''' so a previous match never lingers.
    ''' </summary>
    Private Sub VerificaEntidadPublica()
        Dim Entidad As EntidadPublica
        Dim NitEntidad As Long
        pnlEntidadPublica.Visibility = Visibility.Collapsed
        txbCodEntidad.Text = "0000000"
        ' GetValueOrDefault(True) treats an indeterminate (Nothing) radio state as juridical.
        If rbnJuridica.IsChecked.GetValueOrDefault(True) Then
            NitEntidad = 0
            ' A non-numeric value leaves NitEntidad at 0, which skips the lookup below.
            Long.TryParse(txbNumeroIdentificacionJuridica.ValordelControl, NitEntidad)
            If NitEntidad > 0 Then
                Entidad = ListaEntidadesPublicas.FirstOrDefault(Function(v) v.Nit = NitEntidad)
                If Entidad IsNot Nothing Then
                    txbCodEntidad.Text = Entidad.CodigoEntidad
                    ' The entity name is only filled in when the user has not typed a legal name,
                    ' so manual input is never overwritten.
                    If String.IsNullOrWhiteSpace(txbNombreJuridico.ValordelControl) Then
                        txbNombreJuridico.ValordelControl = Entidad.NombreEntidad
                    End If
                    pnlEntidadPublica.Visibility = Visibility.Visible
                End If
            End If
        End If

    End Sub

    ''' <summary>
    ''' Clearing must come before reloading defaults, otherwise the clear would wipe the defaults
    ''' just written.
    ''' </summary>
    Private Sub BtnLimpiar_Click(sender As Object, e As RoutedEventArgs)
        LimpiarFormulario()
        CargarDatosBasicos()
    End Sub

    ''' <summary>
    ''' Outputs are cleared first, so on a False return both are empty strings. Example: "5001" is
    ''' padded to "05001", giving department "05" and municipality "001"; "11001" gives "11" and
    ''' "001"; lengths other than 4 or 5 after trimming return False.
    ''' </summary>
    Private Function SepararCodigoDane(Codigo As String, ByRef Departamento As String, ByRef Municipio As String) As Boolean
        Departamento = ""
        Municipio = ""
        If String.IsNullOrWhiteSpace(Codigo) Then
            Return False
        End If
        Dim CodTemp As String = Codigo.Trim()
        If CodTemp.Length = 4 Then
            CodTemp = CodTemp.PadLeft(5, "0"c)
        End If
        If CodTemp.Length <> 5 Then
            Return False
        End If
        Departamento = CodTemp.Substring(0, 2)
        Municipio = CodTemp.Substring(2, 3)
        Return True
    End Function

    ''' <summary>
    ''' Returns the country code of the first department with that code, or Nothing when none
    ''' matches.
    ''' </summary>
    Private Function GetCodigoPaises(CodigoDepartamento As String) As String
        Dim Dep As Departamentos = ListaDepartamentos.Find(Function(v) v.CodigoDepartamento = CodigoDepartamento)
        If Not IsNothing(Dep) Then
            Return Dep.CodigoPais
        End If
        Return Nothing
    End Function

    ''' <summary>
    ''' Marks as selected every tax type whose CodIva appears in the comma list, then binds the
    ''' whole list to the grid. Earlier selections are not cleared, and a Nothing string leaves both
    ''' flags and grid untouched.
    ''' </summary>
    Private Sub CargarGridTipoIvaNoBaseSaludable(cadenaImpuesto As String)
        If cadenaImpuesto IsNot Nothing Then
            ' Codes are compared exactly after splitting on commas, which matches the comma-only
            ' form produced by GetCadenaTipoIvaNoBaseSaludable.
            Dim ListaTemp As String() = cadenaImpuesto.Split(","c)
            Dim listaImpuestos = ListaImpNoBaseSaludables.Where(Function(imp) ListaTemp.Contains(imp.CodIva)).Select(Function(imp) imp).ToList()
            listaImpuestos.ForEach(Sub(x) x.Seleccionado = True)
            GridImptosSaludables.Datos = ListaImpNoBaseSaludables
        End If
    End Sub

    ''' <summary>
    ''' Inverse of the grid loader: when the flag control reads "True" it joins the selected codes,
    ''' e.g. selections "01" and "03" give "01,03"; with none selected it returns an empty string.
    ''' </summary>
    Private Function GetCadenaTipoIvaNoBaseSaludable() As String
        If CStr(txbResponsableNoBaseSaludable.ValordelControl) = "True" Then
            Dim listaTipoIva = ListaImpNoBaseSaludables.Where(Function(i) i.Seleccionado).Select(Function(e) e.CodIva).ToList()
            Return String.Join(",", listaTipoIva)
        Else
            ' Any other value clears the selection as a side effect and yields Nothing, so reading
            ' the string also resets the grid.
            LimpiarNoBaseSaludable()
            Return Nothing
        End If
    End Function

    ''' <summary>
    ''' The converted address goes to the generated field only; the principal address is left as
    ''' typed.
    ''' </summary>
    Private Sub BtnGenerarDireccionDIAN_Click(sender As Object, e As RoutedEventArgs)
        txbGeneradaDireccionDIAN.ValordelControl = Helpers.ConvertirDireccionMediosMagneticosDIAN(txbDireccionPrincipal.ValordelControl)
    End Sub

End Class
