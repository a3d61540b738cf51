' Lets the user edit an existing operating unit. On its first Loaded event it fetches the employee
' and third-party lists, the unit's saved behavior associations, zones, offices and cost centers,
' then fills every field. On save it validates the form, posts the unit, and then sends one
' association request for each behavior whose active state changed. The caller must set
' UnidadOperativa, Tipos, Comportamientos and Sedes before the control loads. The responsible
' combo's list depends on the selected type, and the associations captured at load are the
' baseline that the save compares against.
Imports System.Windows
Imports System.Windows.Controls
Imports Newtonsoft.Json.Linq
Imports TordeVan
Imports VelraRo
Imports ElreNor
Imports BelneLio
Imports AlbeNor

Public Class frmEditarUnidadOperativa
    Inherits UserControl

    Private _UnidadOperativa As UnidadOperativaAlmacenAdapter
    Private _Tipos As List(Of TipoUnidadOperativaAlmacen)
    Private _Comportamientos As List(Of ComportamientoUnidadOperativaAlmacen)
    Private _Sedes As List(Of SedeAlmacen)
    ''' <summary>
    ''' Both lists start empty rather than Nothing, so BuscarTerceroResponsable can search them
    ''' safely before Init replaces them.
    ''' </summary>
    Private empleados As New List(Of Cliente)()
    Private terceros As New List(Of Cliente)()
    ''' <summary>
    ''' Ids of the behaviors whose association and catalog entry were both active at load.
    ''' Guardar_Click compares the control's final selection against this set to decide which
    ''' association requests to send.
    ''' </summary>
    Private asociacionesOriginales As New HashSet(Of Guid)()
    ''' <summary>
    ''' inicializado makes Init run only once even if Loaded fires again. inicializando stops
    ''' Sede_SelectionChanged from reloading zones while Init sets the sede itself. ocupado blocks a
    ''' second save while the first is still awaiting.
    ''' </summary>
    Private inicializado As Boolean
    Private inicializando As Boolean
    Private ocupado As Boolean

    ''' <summary>
    ''' These four properties are read once by Init. Setting them after the control has loaded does
    ''' not refresh the combos.
    ''' </summary>
    Public Property UnidadOperativa() As UnidadOperativaAlmacenAdapter
        Get
            Return _UnidadOperativa
        End Get
        Set(ByVal value As UnidadOperativaAlmacenAdapter)
            _UnidadOperativa = value
        End Set
    End Property

    Public Property Tipos() As List(Of TipoUnidadOperativaAlmacen)
        Get
            Return _Tipos
        End Get
        Set(ByVal value As List(Of TipoUnidadOperativaAlmacen))
            _Tipos = value
        End Set
    End Property

    Public Property Comportamientos() As List(Of ComportamientoUnidadOperativaAlmacen)
        Get
            Return _Comportamientos
        End Get
        Set(ByVal value As List(Of ComportamientoUnidadOperativaAlmacen))
            _Comportamientos = value
        End Set
    End Property

    Public Property Sedes() As List(Of SedeAlmacen)
        Get
            Return _Sedes
        End Get
        Set(ByVal value As List(Of SedeAlmacen))
            _Sedes = value
        End Set
    End Property

    Public Sub New()
        InitializeComponent()
    End Sub

    ''' <summary>
    ''' The value member is Identificacion, so ValordelControl holds the identification text that
    ''' Guardar_Click later parses as a Long. Init calls this once, after the lists have loaded.
    ''' </summary>
    Private Sub ConfigurarResponsable()
        cmbResponsable.PropiedadMostrar = "NombreTerceroConIdentificacion"
        cmbResponsable.PropiedadValor = "Identificacion"
        cmbResponsable.ColumnasBusqueda =
            New ListaColumnaGrilla From {
                New ColumnaGrilla With {.Dato = "Identificacion", .Titulo = "Identificación", .TipoDato = TipoDatoGrilla.Numero},
                New ColumnaGrilla With {.Dato = "NombreTercero", .Titulo = "Nombre", .TipoDato = TipoDatoGrilla.Texto, .AutoAncho = True}
            }
        AddHandler cmbResponsable.CambioValor, AddressOf Responsable_CambioValor
    End Sub

    Private Sub Responsable_CambioValor(ByVal sender As Object, ByVal e As DevExpress.Xpf.Editors.EditValueChangedEventArgs)
        ActualizarDescripcionResponsable()
    End Sub

    ''' <summary>
    ''' An empty value blanks the description. Otherwise the name comes from
    ''' BuscarTerceroResponsable, or is blank when no match is found.
    ''' </summary>
    Private Sub ActualizarDescripcionResponsable()
        Dim identificacion = Convert.ToString(cmbResponsable.ValordelControl)

        If String.IsNullOrWhiteSpace(identificacion) Then
            txtResponsableDescripcion.Text = ""
            Return
        End If

        Dim cliente = BuscarTerceroResponsable(identificacion)
        txtResponsableDescripcion.Text = If(cliente Is Nothing, "", cliente.NombreTerceroConIdentificacion)
    End Sub

    ''' <summary>
    ''' The search runs in order: the combo's current list, then terceros, then empleados, and the
    ''' first match wins. Identifications are compared by their string form. This lets a saved id
    ''' that is absent from the current list still show a name.
    ''' </summary>
    Private Function BuscarTerceroResponsable(identificacion As String) As Cliente

        ' The null-conditional yields Nothing when ListaDatos is not enumerable, so the search
        ' falls through to the fallback lists.
        Dim cliente = If(TryCast(cmbResponsable.ListaDatos, System.Collections.IEnumerable), Nothing)?.Cast(Of Cliente)().FirstOrDefault(Function(x) Convert.ToString(x.Identificacion) = identificacion)
        If cliente Is Nothing Then cliente = terceros.FirstOrDefault(Function(x) Convert.ToString(x.Identificacion) = identificacion)
        If cliente Is Nothing Then cliente = empleados.FirstOrDefault(Function(x) Convert.ToString(x.Identificacion) = identificacion)
        Return cliente
    End Function

    Private Sub Tipo_SelectionChanged(ByVal sender As Object, ByVal e As SelectionChangedEventArgs)
        AplicarListaResponsables()
    End Sub

    ''' <summary>
    ''' Sets the responsible list to match the selected type: types allowing external responsibles
    ''' use terceros, all others use empleados. With no type selected the combo is emptied.
    ''' </summary>
    Private Sub AplicarListaResponsables()
        Dim tipo = TryCast(cmbTipo.SelectedItem, TipoUnidadOperativaAlmacen)

        If tipo Is Nothing OrElse empleados Is Nothing Then
            cmbResponsable.ListaDatos = Nothing
            cmbResponsable.ValordelControl = Nothing
            Return
        End If

        ' In Init this runs before the saved responsible is set, so the value is still empty and
        ' no warning can appear there.
        Dim actual = Convert.ToString(cmbResponsable.ValordelControl)
        cmbResponsable.ListaDatos = If(tipo.PermiteResponsableExterno, terceros, empleados)
        ' The previous choice is kept only if it exists in the new list. For example, switching to
        ' an employee-only type while a non-employee is chosen clears the field and warns. A
        ' non-enumerable list makes the nullable result Nothing, which is treated as false.
        If actual <> "" AndAlso (TryCast(cmbResponsable.ListaDatos, System.Collections.IEnumerable)?.Cast(Of Cliente)().Any(Function(x) x.Identificacion.ToString() = actual)) Then
            cmbResponsable.ValordelControl = actual
        ElseIf actual <> "" Then
            cmbResponsable.ValordelControl = Nothing
            PeldenixMensaje.Mostrar("El responsable seleccionado no es válido para el tipo de unidad operativa elegido; se ha despejado el campo.", "Responsable", MessageBoxImage.Warning)
        Else
            cmbResponsable.ValordelControl = Nothing
        End If
        txtReglaResponsable.Text =
            If(tipo.PermiteResponsableExterno, "Admite cualquier tercero válido.", "Solo terceros marcados como empleados; no exige vigencia de Nómina.")
        ' The value may have just been cleared, so the description is refreshed.
        ActualizarDescripcionResponsable()
    End Sub

    Private Sub Cancelar_Click(ByVal sender As Object, ByVal e As RoutedEventArgs)
        PeldenixVentana.Cerrar(Nothing, Me)
    End Sub

    ''' <summary>
    ''' A blank or whitespace-only value calls LimpiarCampo instead of assigning. A non-blank value
    ''' is assigned only when campo matches one of the five names in the Select Case; any other name
    ''' is ignored.
    ''' </summary>
    Private Sub AplicarOpcional(ByVal req As UnidadOperativaGuardarRequestAdapter, ByVal campo As String, ByVal valor As String)
        If String.IsNullOrWhiteSpace(valor) Then
            req.LimpiarCampo(campo)
            Return
        End If

        Select Case campo
            Case "Descripcion" : req.Descripcion = valor
            Case "CodigoGA" : req.CodigoGA = valor
            Case "CodigoExterno1" : req.CodigoExterno1 = valor
            Case "CodigoExterno2" : req.CodigoExterno2 = valor
            Case "Prefijo" : req.Prefijo = valor
        End Select
    End Sub

    ''' <summary>
    ''' Runs once per control. The try block covers every load step, so any failure, including a
    ''' missing unit, ends in one error message while Finally still removes the spinner and resets
    ''' inicializando.
    ''' </summary>
    Private Async Sub Init(sender As Object, e As EventArgs) Handles Me.Loaded
        If inicializado Then Return
        inicializado = True

        inicializando = True
        Try
            PeldenixCargando.SetCargando(Me, "Cargando datos de la unidad operativa...")

            If UnidadOperativa Is Nothing Then Throw New ApplicationException()

            cmbTipo.ItemsSource = Tipos
            cmbSede.ItemsSource = Sedes

            ' The two third-party fetches run one after the other. The first passes True where the
            ' second passes Nothing.
            Dim empleadosApi = Await Task.Run(Function() ApiGeneral.GetTercero(0, Nothing, True, TipoPersona.Todos))
            Dim tercerosApi = Await Task.Run(Function() ApiGeneral.GetTercero(0, Nothing, Nothing, TipoPersona.Todos))

            ' Loading fails if either list is missing, or if either status object has a non-blank
            ' Estado other than "OK". A missing status object or a blank Estado is accepted.
            If empleadosApi.Item2 Is Nothing OrElse tercerosApi.Item2 Is Nothing OrElse
               (empleadosApi.Item1 IsNot Nothing AndAlso Not String.IsNullOrWhiteSpace(empleadosApi.Item1.Estado) AndAlso empleadosApi.Item1.Estado <> "OK") OrElse
               (tercerosApi.Item1 IsNot Nothing AndAlso Not String.IsNullOrWhiteSpace(tercerosApi.Item1.Estado) AndAlso tercerosApi.Item1.Estado <> "OK") Then
                Throw New ApplicationException()
            End If
            empleados = empleadosApi.Item2
            ' Keeps only the entries flagged as empleado. If the first list has none, it falls
            ' back to the flagged entries of the full list. If neither has any, empleados keeps
            ' the first list unfiltered.
            If empleados IsNot Nothing AndAlso empleados.Any(Function(x) x.empleado = True) Then
                empleados = empleados.Where(Function(x) x.empleado = True).ToList()
            Else
                Dim empleadosTerceros = If(tercerosApi.Item2, New List(Of Cliente)()).Where(Function(x) x.empleado = True).ToList()
                If empleadosTerceros.Any() Then empleados = empleadosTerceros
            End If

            terceros = tercerosApi.Item2

            ConfigurarResponsable()

            Dim relacionesReq As New UnidadOperativaConsultaRequest() With {.Id = UnidadOperativa.Id.ToString(), .Estado = "Todos", .IncluirHistoricoComportamientos = True}
            Dim relacionesRes = Await Task.Run(Function() ApiAlmacen.ConsultarUnidadesOperativas(relacionesReq))

            If relacionesRes Is Nothing OrElse relacionesRes.Estado <> "OK" OrElse relacionesRes.ObjetoRes Is Nothing Then
                Throw New ApplicationException()
            End If

            ' Only the first returned item is used. An exception here goes to the Catch block.
            Dim relacionGuardada = CType(relacionesRes.ObjetoRes, JObject).ToObject(Of UnidadOperativaAlmacenConsultaData)().Items.FirstOrDefault()
            If relacionGuardada IsNot Nothing AndAlso relacionGuardada.Comportamientos IsNot Nothing Then
                asociacionesOriginales = New HashSet(Of Guid)(relacionGuardada.Comportamientos.Where(Function(x) x.ActivoAsociacion AndAlso x.ActivoCatalogo).Select(Function(x) x.ComportamientoUnidadOperativaId))
            End If
            ' The control receives the full catalog, the baseline ids and the saved associations,
            ' including history, or an empty list when none exist.
            ctrlComportamientos.Cargar(Comportamientos, asociacionesOriginales, If(relacionGuardada?.Comportamientos, New List(Of UnidadOperativaComportamientoAlmacen)()))

            txtCodigo.ValordelControl = UnidadOperativa.Codigo
            txtNombre.ValordelControl = UnidadOperativa.Nombre
            txtDescripcion.ValordelControl = UnidadOperativa.Descripcion
            txtEstado.ValordelControl = UnidadOperativa.NombreEstado
            ' The sede must be set before CargarZonasAsync, because that method reads cmbSede. The
            ' zone is preselected after its list loads.
            cmbSede.ValordelControl = UnidadOperativa.SedeId.ToString()
            Await CargarZonasAsync(UnidadOperativa.ZonaId, mostrarLoading:=False)
            cmbTipo.ValordelControl = UnidadOperativa.TipoUnidadOperativaId.ToString()
            ' Called explicitly so the responsible list matches the loaded type before the saved
            ' responsible is applied below.
            AplicarListaResponsables()
            txtLatitud.ValordelControl = If(UnidadOperativa.Latitud.HasValue, UnidadOperativa.Latitud.Value.ToString(), "")
            txtLongitud.ValordelControl = If(UnidadOperativa.Longitud.HasValue, UnidadOperativa.Longitud.Value.ToString(), "")
            txtCodigoGA.ValordelControl = UnidadOperativa.CodigoGA
            txtCodigoExterno1.ValordelControl = UnidadOperativa.CodigoExterno1
            txtCodigoExterno2.ValordelControl = UnidadOperativa.CodigoExterno2
            txtPrefijo.ValordelControl = UnidadOperativa.Prefijo
            ' Each list is loaded before its value is set. Load failures are swallowed, which
            ' leaves the list unchanged.
            Await CargarOficinasAsync()
            If UnidadOperativa.Oficina.HasValue Then
                cmbOficina.ValordelControl = UnidadOperativa.Oficina.Value.ToString()
            End If
            Await CargarCentrosCostoAsync()
            If UnidadOperativa.CentroCosto.HasValue Then
                cmbCentroCosto.ValordelControl = UnidadOperativa.CentroCosto.Value.ToString()
            End If
            If UnidadOperativa.BodegaContable.HasValue Then txtBodegaContable.ValordelControl = UnidadOperativa.BodegaContable.Value.ToString()

            ' If the saved responsible is in the list, it is selected. For an employee-only type
            ' it is cleared with a warning; for example, id 555 missing from the employee list
            ' forces a new choice. Otherwise, when the type allows external responsibles or no
            ' type is selected, the saved id is kept even though it is not in the list.
            If TryCast(cmbResponsable.ListaDatos, System.Collections.IEnumerable)?.Cast(Of Cliente).Any(Function(x) x.Identificacion.ToString() = UnidadOperativa.ResponsableId.ToString()) Then
                cmbResponsable.ValordelControl = UnidadOperativa.ResponsableId.ToString()
            Else
                Dim tipo = TryCast(cmbTipo.SelectedItem, TipoUnidadOperativaAlmacen)
                If tipo IsNot Nothing AndAlso Not tipo.PermiteResponsableExterno Then
                    PeldenixMensaje.Mostrar("El responsable actual de la unidad operativa no es válido para el tipo de unidad operativa seleccionado; seleccione uno nuevo antes de guardar.", "Responsable", MessageBoxImage.Warning)
                    cmbResponsable.ValordelControl = Nothing
                Else
                    cmbResponsable.ValordelControl = UnidadOperativa.ResponsableId.ToString()
                End If
            End If
        Catch
            PeldenixMensaje.Mostrar("No fue posible cargar la información completa de la unidad operativa.", "Unidad Operativa", MessageBoxImage.Error)
        Finally
            inicializando = False
            PeldenixCargando.RemoveCargando(Me)
        End Try
    End Sub


    Private Async Sub Sede_SelectionChanged(sender As Object, e As SelectionChangedEventArgs)
        If Not inicializando Then Await CargarZonasAsync()
    End Sub

    ''' <summary>
    ''' The zone is cleared and disabled first, so a zone from the previous sede can never remain
    ''' selected. An empty sede leaves the combo disabled.
    ''' </summary>
    Private Async Function CargarZonasAsync(Optional zonaId As Guid? = Nothing, Optional mostrarLoading As Boolean = True) As Task
        cmbZona.ValordelControl = Nothing
        cmbZona.ItemsSource = Nothing
        cmbZona.IsEnabled = False

        Dim sedeId = Convert.ToString(cmbSede.ValordelControl)
        If sedeId = "" Then Return

        Dim req As New ZonaConsultaRequest() With {.SedeId = sedeId, .Estado = "Activo"}
        Try
            If mostrarLoading Then PeldenixCargando.SetCargando(Me, "Cargando zonas...")
            Dim result = Await Task.Run(Function() ApiAlmacen.ConsultarZonas(req))
            ' If the sede changed while the request was in flight, this result is discarded and
            ' the newer call fills the combo.
            If Convert.ToString(cmbSede.ValordelControl) <> sedeId Then Return
            If result Is Nothing OrElse result.Estado <> "OK" OrElse result.ObjetoRes Is Nothing Then
                PeldenixMensaje.Mostrar(If(result Is Nothing, "No hubo respuesta del servicio.", result.DetalleTexto()), "Zonas", MessageBoxImage.Error)
                Return
            End If

            Dim zonas = CType(result.ObjetoRes, JObject).ToObject(Of ZonaAlmacenConsultaData)().Items
            zonas = If(zonas, New List(Of ZonaAlmacen)())
            cmbZona.ItemsSource = zonas
            cmbZona.IsEnabled = zonas.Any()

            ' Only Init passes a zone to preselect. A user-driven sede change leaves the zone
            ' empty.
            If zonaId.HasValue Then cmbZona.ValordelControl = zonaId.Value.ToString()
        Catch
            PeldenixMensaje.Mostrar("No fue posible cargar las zonas de la sede.", "Zonas", MessageBoxImage.Error)
        Finally
            If mostrarLoading Then PeldenixCargando.RemoveCargando(Me)
        End Try
    End Function


    ''' <summary>
    ''' Errors are ignored. The office list keeps whatever it had, and Guardar_Click then reports
    ''' the office as required if nothing is selected.
    ''' </summary>
    Private Async Function CargarOficinasAsync() As Task
        Try
            Dim oficinas = Await Task.Run(Function() BelneLio.ApiGeneral.GetOficinas(0, True, 0, False))
            If oficinas.Item1 IsNot Nothing AndAlso oficinas.Item1.Resultado = ApiEstado.OK AndAlso oficinas.Item2 IsNot Nothing Then cmbOficina.ListaDatos = oficinas.Item2
        Catch
        End Try
    End Function


    Private Async Function CargarCentrosCostoAsync() As Task
        Try
            Dim centros = Await Task.Run(Function() ApiContabilidad.GetCentroCosto(0, Nothing))
            If centros.Item1 IsNot Nothing AndAlso centros.Item1.Resultado = ApiEstado.OK AndAlso centros.Item2 IsNot Nothing Then cmbCentroCosto.ListaDatos = centros.Item2
        Catch
        End Try
    End Function


    ''' <summary>
    ''' Validation happens before any call, and each failing check shows one warning and stops. Only
    ''' after validation passes are the unit, then the association changes, sent.
    ''' </summary>
    Private Async Sub Guardar_Click(ByVal sender As Object, ByVal e As RoutedEventArgs)
        If ocupado OrElse UnidadOperativa Is Nothing Then Return

        Dim nombre = Convert.ToString(txtNombre.ValordelControl).Trim()
        Dim zonaId = Convert.ToString(cmbZona.ValordelControl)
        Dim tipoId = Convert.ToString(cmbTipo.ValordelControl)
        Dim responsableTexto = Convert.ToString(cmbResponsable.ValordelControl)
        Dim responsableId As Long

        ' The sede is checked for presence but is not sent. The request carries the zone id
        ' instead. The responsible must parse as a Long.
        If nombre = "" OrElse Convert.ToString(cmbSede.ValordelControl) = "" OrElse zonaId = "" OrElse tipoId = "" OrElse Not Long.TryParse(responsableTexto, responsableId) Then
            PeldenixMensaje.Mostrar("Nombre, sede, zona, tipo y responsable son obligatorios.", "Validación", MessageBoxImage.Warning)
            Return
        End If

        Dim oficinaTexto = Convert.ToString(cmbOficina.ValordelControl)
        Dim centroCostoTexto = Convert.ToString(cmbCentroCosto.ValordelControl)
        Dim oficinaId As Integer
        If String.IsNullOrWhiteSpace(oficinaTexto) OrElse Not Integer.TryParse(oficinaTexto, oficinaId) Then
            PeldenixMensaje.Mostrar("La oficina es obligatoria.", "Validación", MessageBoxImage.Warning)
            Return
        End If

        Dim centroCostoId As Integer
        If String.IsNullOrWhiteSpace(centroCostoTexto) OrElse Not Integer.TryParse(centroCostoTexto, centroCostoId) Then
            PeldenixMensaje.Mostrar("El centro de costo es obligatorio.", "Validación", MessageBoxImage.Warning)
            Return
        End If

        Dim req As New UnidadOperativaGuardarRequestAdapter() With {
            .Id = UnidadOperativa.Id.ToString(),
            .Nombre = nombre,
            .ZonaId = zonaId,
            .TipoUnidadOperativaId = tipoId,
            .ResponsableId = responsableId,
            .Oficina = oficinaId,
            .CentroCosto = centroCostoId
        }

        AplicarOpcional(req, "Descripcion", Convert.ToString(txtDescripcion.ValordelControl))
        AplicarOpcional(req, "CodigoGA", Convert.ToString(txtCodigoGA.ValordelControl))
        AplicarOpcional(req, "CodigoExterno1", Convert.ToString(txtCodigoExterno1.ValordelControl))
        AplicarOpcional(req, "CodigoExterno2", Convert.ToString(txtCodigoExterno2.ValordelControl))
        AplicarOpcional(req, "Prefijo", Convert.ToString(txtPrefijo.ValordelControl))

        Dim latitudTexto = Convert.ToString(txtLatitud.ValordelControl)
        Dim longitudTexto = Convert.ToString(txtLongitud.ValordelControl)
        Dim latitud As Decimal
        Dim longitud As Decimal


        ' An empty text clears the coordinate. Whitespace-only or non-numeric text fails
        ' Decimal.TryParse, which uses the current culture, the same culture Init used to format
        ' the value.
        If latitudTexto = "" Then
            req.LimpiarCampo("Latitud")
        ElseIf Decimal.TryParse(latitudTexto, latitud) Then
            req.Latitud = New Decimal?(latitud)
        Else
            PeldenixMensaje.Mostrar("La latitud no tiene un formato válido.", "Validación", MessageBoxImage.Warning)
            Return
        End If

        If longitudTexto = "" Then
            req.LimpiarCampo("Longitud")
        ElseIf Decimal.TryParse(longitudTexto, longitud) Then
            req.Longitud = New Decimal?(longitud)
        Else
            PeldenixMensaje.Mostrar("La longitud no tiene un formato válido.", "Validación", MessageBoxImage.Warning)
            Return
        End If
        ' The busy flag is set only after validation, so the early returns above never leave the
        ' button disabled.
        ocupado = True
        btnGuardar.IsEnabled = False
        Try
            PeldenixCargando.SetCargando(Me, "Guardando unidad operativa...")
            Dim res = Await Task.Run(Function() ApiAlmacen.GuardarUnidadOperativa(req))

            ' If the unit save fails, no association requests are sent. Finally still re-enables
            ' the button.
            If res Is Nothing OrElse res.Estado <> "OK" Then
                PeldenixMensaje.Mostrar(If(res Is Nothing, "No hubo respuesta del servicio.", res.DetalleTexto()), "Unidad Operativa", MessageBoxImage.Error)
                Return
            End If

            ' Only behaviors whose state changed are sent. For example, original {A,B} and final
            ' {B,C} sends A with Activo False and C with Activo True, and skips B.
            Dim asociacionesFinales As New HashSet(Of Guid)(ctrlComportamientos.Seleccionados())
            For Each idComportamiento In asociacionesOriginales.Union(asociacionesFinales)
                Dim nuevoEstado = asociacionesFinales.Contains(idComportamiento)
                If nuevoEstado = asociacionesOriginales.Contains(idComportamiento) Then Continue For
                Dim assocReq As New UnidadOperativaComportamientoConfigurarRequest() With {.UnidadOperativaId = UnidadOperativa.Id.ToString(), .ComportamientoUnidadOperativaId = idComportamiento.ToString(), .Activo = nuevoEstado}
                Dim assocRes = Await Task.Run(Function() ApiAlmacen.ConfigurarComportamientoUnidadOperativa(assocReq))
                If assocRes Is Nothing OrElse assocRes.Estado <> "OK" Then
                    ' The loop stops at the first failure. Requests already sent stay applied, the
                    ' baseline set is not updated, and the window stays open.
                    PeldenixMensaje.Mostrar("La unidad operativa quedó guardada, pero no fue posible completar todas sus asociaciones. Reabra la edición y reintente; la operación es idempotente.", "Asociaciones", MessageBoxImage.Warning)
                    Return
                End If
            Next

            PeldenixNotificacion.Mostrar(res.DetalleTexto(), "Unidades Operativas", 3, Nothing, System.Windows.Media.Brushes.Green, TipoNotificacion.NoAplica, Nothing, False)
            ' Closing with True tells the caller the save succeeded.
            PeldenixVentana.Cerrar(True, Me)
        Catch
            ' The exception may occur after the unit was already saved, so the message asks the
            ' user to check its state rather than retry blindly.
            PeldenixMensaje.Mostrar("No fue posible completar el guardado de la unidad operativa. Consulte su estado antes de reintentar.", "Unidad Operativa", MessageBoxImage.Error)
        Finally
            PeldenixCargando.RemoveCargando(Me)
            ocupado = False
            btnGuardar.IsEnabled = True
        End Try
    End Sub

End Class
