' Saves the third party entered on the form and runs the form's one-time loading of lookup data.
' Guardar builds the record with GetCliente and sends it to the API on a worker thread through
' GuardarTercero. On success it reloads the shared third-party lists, notifies observers, then
' clears and refills the form. UserControl_Loaded runs once per instance: it builds the grids,
' awaits each catalog load in turn behind one loading overlay, loads a forced third party if there
' is one, and attaches the form as an observer.
Imports System.Windows
Imports System.Windows.Controls
Imports DevExpress.Xpf.Docking
Imports DevExpress.Xpf.Printing
Imports SamitApi
Imports VelraRo
Imports ElreNor
Imports ZalvaBex
Imports BelneLio
Imports SolvoTra
Imports MelnoLia
Imports AlbeNor.clsUtilidadesVisual.UserControlBase

Partial Public Class frmTerceroReg
    Inherits UserControl
    Implements IObserver, IFormularioDinamico

    Private Async Function Guardar() As Task(Of Boolean) Implements IFormularioDinamico.Guardar

        Dim Cliente = GetCliente()

        ' When GetCliente returns Nothing, the save stops before any overlay is shown and nothing
        ' is sent.
        If IsNothing(Cliente) Then
            Return False
        End If

        PeldenixCargando.SetCargando(Me, "Guardando Datos...")
        ' Task.Run keeps the UI thread free while the API call runs, and the overlay is removed
        ' before the result is checked.
        Dim resp = Await Task.Run(Function() GuardarTercero(Cliente))
        PeldenixCargando.RemoveCargando(Me)

        If (resp.Resultado = ApiEstado.OK) Then
            PeldenixCargando.SetCargando(Me, "Cargando Terceros...")
            ' The shared list is emptied and reloaded before Notify, so screens that react to
            ' ActualizarTerceros read the list with the saved party in it.
            ApiGeneral.ListaTerceros = New List(Of Cliente)
            Await CargarTerceros()
            Observable.Notify(TiposEventosObservables.ActualizarTerceros)

            ' The list of third parties with establishments is handled the same way: emptied,
            ' reloaded on a worker thread, then announced with its own event.
            ApiGeneral.ListaTercerosEstab = New List(Of ClientesEstabConsulta)
            Await Task.Run(Function() ApiGeneral.GetTercerosConEstabBD)
            Observable.Notify(TiposEventosObservables.ActualizarTercerosConEstab)
            PeldenixCargando.RemoveCargando(Me)

            PeldenixMensaje.Mostrar("Tercero guardado correctamente", "OK")

            ' Clearing and then reloading the basic data leaves the form ready for a new entry.
            Me.LimpiarFormulario()
            Me.CargarDatosBasicos()

            ' A positive DocumentoTercero means the form was opened for a specific third party, so
            ' the window closes after a successful save.
            If DocumentoTercero > 0 Then
                PeldenixVentana.Cerrar(Nothing, Me)
            End If

            Return True
        Else
            PeldenixMensaje.Mostrar(resp.DetalleTexto, "ERROR", MessageBoxButton.OK, MessageBoxImage.Error)
            ' On failure, focus goes to the identification-type field of whichever person type is
            ' selected, natural or legal.
            If rbnNatural.IsChecked Then
                txbTipoIdentificacion.Enfocar()
            Else
                txbTipoIdentificacionJuridica.Enfocar()
            End If
            Return False
        End If
    End Function

    ''' <summary>Saves the third party of the form (SetCliente).</summary>
    Private Function GuardarTercero(Cliente As Cliente) As ApiResponse
        Return ApiGeneral.GuardarCliente(Cliente)
    End Function


    Private Async Sub UserControl_Loaded(sender As Object, e As RoutedEventArgs)

        ' WPF can raise Loaded more than once for the same control, so cargoForm lets the setup
        ' run only the first time.
        If cargoForm Then
            Return
        End If
        cargoForm = True

        imgTercero.ShowMenu = False
        CrearGrillaGridEstablecimientosTercero()
        CrearGrillaGridContactosTercero()
        CrearGrillaRelacionTerceros()
        CrearGrillaGridRetencionesTercero()

        CargarGrillaTiposIva()

        tabCuentasCobrar.Visibility = Visibility.Collapsed
        tabCuentasPagar.Visibility = Visibility.Collapsed

        ' Natural person is the default type and is set before the form is cleared and the
        ' person-type tab is validated.
        rbnNatural.IsChecked = True

        LimpiarFormulario()

        Me.ValidarPestañaTipoPersona()

        Me.CargarImagenesBotones()

        ' One overlay opened here is relabelled with SetText for each awaited load and removed
        ' after the last one.
        PeldenixCargando.SetCargando(Me, "Cargando tipos de identificacion...")
        Await CargarTipoIdentificacion()

        PeldenixCargando.SetText("Cargando ubicaciones geograficas...", Me)
        Await CargarPaises()

        Await CargarDepartamentos()

        Await CargarMunicipios()

        PeldenixCargando.SetText("Cargando generos...", Me)
        Await CargarGenero()

        PeldenixCargando.SetText("Cargando vendedores...", Me)
        Await CargarVendedores()

        PeldenixCargando.SetText("Cargando zona de ventas...", Me)
        Await CargarZonaVentas()

        PeldenixCargando.SetText("Cargando actividades economicas...", Me)
        Await CargarActividades()

        ' Third parties are fetched only when the list is empty; otherwise the existing list feeds
        ' the related-party lookup directly.
        If Me.ListaTerceros.Count = 0 Then
            PeldenixCargando.SetText("Buscando Terceros...", Me)
            Await CargarTerceros()
        Else
            txbTerceroRelaciona.ListaDatos = Me.ListaTerceros
        End If

        PeldenixCargando.SetText("Cargando obligaciones DIAN...", Me)
        Await CargarObligaciones()

        PeldenixCargando.SetText("Cargando Valores Predeterminados...", Me)
        Await CargarValoresPredeterminados()

        PeldenixCargando.SetText("Cargando Tipos de Iva No Base Saludable...", Me)

        Await CargarTiposIvaNoBaseSaludables()

        PeldenixCargando.SetText("Cargando Conceptos y Tipos Retencion...", Me)

        Await CargarTiposRetencion()
        Await CargarConceptosRetencion()

        PeldenixCargando.SetText("Cargando Cargos...", Me)
        Await CargarCargos()

        PeldenixCargando.SetText("Cargando Areas...", Me)
        Await CargarAreas()

        PeldenixCargando.SetText("Cargando Perfiles de Retención...", Me)
        Await CargarPerfilesRetencion()

        PeldenixCargando.SetText("Cargando Entidades Publicas...", Me)
        Await CargarEntidadesPublicas
        PeldenixCargando.RemoveCargando(Me)

        'Si es forzado se busca el tercero a cargar
        If DocumentoTercero > 0 Then
            txbNumeroIdentificacion.ValordelControl = DocumentoTercero
            ' Calling the number field's exit handler directly performs the same lookup as leaving
            ' the field, which loads the forced third party.
            TxbNumeroIdentificacion_SaleControl(sender, Nothing)
            CrearPestañasCartera(DocumentoTercero)
        End If

        CargarDatosBasicos()
        Transacciones()

        txbTipoIdentificacion.Enfocar()

        btnEliminar.Visibility = Visibility.Collapsed

        ' Attaching comes last, so the form receives observable events only after its data has
        ' loaded.
        Observable.Attach(Me)

        RaiseEvent FormularioCargado(Me, EventArgs.Empty)
    End Sub

End Class
