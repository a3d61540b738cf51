' Collects the data for a new operating unit, validates it and saves it through the almacén API,
' then links each behavior ticked in the behaviors control to the saved unit. When the control
' first loads, it fills the type, sede and behavior lists, fetches two person lists in the
' background, and then loads offices and cost centers. The selected type decides which person list
' feeds the responsible picker, and choosing a sede reloads its active zones. Saving runs in two
' phases, and fields record the created id so a retry skips creating the unit again.
Imports System.Windows
Imports System.Windows.Controls
Imports Newtonsoft.Json.Linq
Imports TordeVan
Imports VelraRo
Imports ElreNor
Imports BelneLio
Imports AlbeNor

Public Class frmAgregarUnidadOperativa
    Inherits System.Windows.Controls.UserControl

    ''' <summary>
    ''' Tipos, Comportamientos and Sedes are read once, when the control first loads, so the caller
    ''' must set them before it is shown; later changes are not picked up.
    ''' </summary>
    Public Property Tipos As List(Of TipoUnidadOperativaAlmacen)
    Public Property Comportamientos As List(Of ComportamientoUnidadOperativaAlmacen)
    Public Property Sedes As List(Of SedeAlmacen)

    ''' <summary>
    ''' Responsible candidates used when the selected type does not allow external responsibles;
    ''' Init replaces this list.
    ''' </summary>
    Private empleados As New List(Of BelneLio.Cliente)
    ''' <summary>
    ''' Full person list used when the type allows an external responsible; it is also a lookup
    ''' fallback for the description.
    ''' </summary>
    Private terceros As New List(Of BelneLio.Cliente)
    ''' <summary>
    ''' Guards Init, because WPF can raise Loaded more than once, for example when the control is
    ''' re-parented.
    ''' </summary>
    Private inicializado As Boolean
    ''' <summary>
    ''' Set while a save is running, so that a second click cannot start an overlapping save.
    ''' </summary>
    Private ocupado As Boolean
    ''' <summary>
    ''' Id returned when the unit is created. It is only read after unidadOperativaPersistida is
    ''' True, so it has a value whenever the association loop uses it.
    ''' </summary>
    Private unidadOperativaCreadaId As Guid?
    ''' <summary>
    ''' Once True, Guardar skips the create call and only re-sends the behavior associations.
    ''' </summary>
    Private unidadOperativaPersistida As Boolean

    ''' <summary>
    ''' Sets up the responsible picker: it displays the name with identification, stores the
    ''' identification as its value, and offers both columns in search. It is called once from Init,
    ''' so the change handler is attached only once.
    ''' </summary>
    Private Sub ConfigurarResponsable()
        cmbResponsable.PropiedadMostrar = "NombreTerceroConIdentificacion"
        cmbResponsable.PropiedadValor = "Identificacion"
        cmbResponsable.ColumnasBusqueda = New ListaColumnaGrilla _
            From {
                New ColumnaGrilla With {.Dato = "Identificacion", .Titulo = "Identificación", .TipoDato = TipoDatoGrilla.Numero},
                New ColumnaGrilla With {.Dato = "NombreTercero", .Titulo = "Nombre", .TipoDato = TipoDatoGrilla.Texto, .AutoAncho = True}
            }
        AddHandler cmbResponsable.CambioValor, AddressOf Responsable_CambioValor
    End Sub

    Private Sub Responsable_CambioValor(sender As Object, e As DevExpress.Xpf.Editors.EditValueChangedEventArgs)
        ActualizarDescripcionResponsable()
    End Sub

    ''' <summary>
    ''' Mirrors the picked responsible into the read-only description box, and clears the box when
    ''' nothing is picked.
    ''' </summary>
    Private Sub ActualizarDescripcionResponsable()
        Dim identificacion As String = Convert.ToString(cmbResponsable.ValordelControl)
        If String.IsNullOrWhiteSpace(identificacion) Then
            txtResponsableDescripcion.Text = ""
            Return
        End If
        Dim ter As BelneLio.Cliente = BuscarTerceroResponsable(identificacion)
        txtResponsableDescripcion.Text = If(ter Is Nothing, "", ter.NombreTerceroConIdentificacion)
    End Sub

    ''' <summary>
    ''' Looks for the identification first in the picker's current list, then in terceros, then in
    ''' empleados. A value that is no longer in the active list can still resolve to a name.
    ''' </summary>
    Private Function BuscarTerceroResponsable(identificacion As String) As BelneLio.Cliente
        Dim ter As BelneLio.Cliente = TryCast(cmbResponsable.ListaDatos, System.Collections.IEnumerable)?.Cast(Of BelneLio.Cliente)().FirstOrDefault(Function(x) Convert.ToString(x.Identificacion) = identificacion)
        If ter Is Nothing Then ter = terceros.FirstOrDefault(Function(x) Convert.ToString(x.Identificacion) = identificacion)
        If ter Is Nothing Then ter = empleados.FirstOrDefault(Function(x) Convert.ToString(x.Identificacion) = identificacion)
        Return ter
    End Function

    Private Sub Tipo_SelectionChanged(sender As Object, e As SelectionChangedEventArgs)
        AplicarListaResponsables()
    End Sub


    ''' <summary>
    ''' Swaps the responsible list to match the selected type and keeps the current pick only if it
    ''' exists in the new list. Example: with identification 123 picked, switching to a type whose
    ''' list lacks 123 clears the pick and warns the user. Switching to a type whose list still has
    ''' 123 keeps it silently.
    ''' </summary>
    Private Sub AplicarListaResponsables()
        Dim tipo As TipoUnidadOperativaAlmacen = TryCast(cmbTipo.SelectedItem, TipoUnidadOperativaAlmacen)
        ' With no type selected there is no valid list, so both the list and the value are
        ' cleared.
        If tipo Is Nothing Then
            cmbResponsable.ListaDatos = Nothing
            cmbResponsable.ValordelControl = Nothing
            Return
        End If
        ' The pick is read before the list is replaced, because replacing ListaDatos may reset the
        ' control's value.
        Dim identificacionSeleccionada As String = Convert.ToString(cmbResponsable.ValordelControl)

        cmbResponsable.ListaDatos = If(tipo.PermiteResponsableExterno, CType(terceros, Object), CType(empleados, Object))

        If identificacionSeleccionada <> "" AndAlso DirectCast(cmbResponsable.ListaDatos, System.Collections.IEnumerable).Cast(Of BelneLio.Cliente)().Any(Function(x) x.Identificacion.ToString() = identificacionSeleccionada) Then
            cmbResponsable.ValordelControl = identificacionSeleccionada
        Else
            ' The user is warned only when a real pick was dropped; an empty field is cleared
            ' without a message.
            If identificacionSeleccionada <> "" Then
                cmbResponsable.ValordelControl = Nothing
                PeldenixMensaje.Mostrar("El responsable seleccionado no es válido para el tipo de unidad operativa elegido; se ha despejado el campo.", "Responsable", MessageBoxImage.Warning)
            Else
                cmbResponsable.ValordelControl = Nothing
            End If
        End If

        ' The rule text shown to the user is kept in step with the list chosen above.
        txtReglaResponsable.Text = If(tipo.PermiteResponsableExterno, "Admite cualquier tercero válido.", "Solo terceros marcados como empleados; no exige vigencia de Nómina.")
        ActualizarDescripcionResponsable()
    End Sub


    Private Sub Cancelar_Click(sender As Object, e As RoutedEventArgs)
        PeldenixVentana.Cerrar(Nothing, Me)
    End Sub

    Private Async Sub Init(sender As Object, e As EventArgs) Handles Me.Loaded
        If inicializado Then
            Return
        End If
        inicializado = True

        Try
            ' The loading overlay is removed in Finally, so it comes off on both success and
            ' error.
            PeldenixCargando.SetCargando(Me, "Cargando datos de la unidad operativa...")
            cmbTipo.ItemsSource = Tipos
            cmbSede.ItemsSource = Sedes
            txtEstado.ValordelControl = "Activo"
            ctrlComportamientos.Cargar(Comportamientos, Nothing, Nothing)

            ' The two person requests run one after the other, each on a worker thread. They
            ' differ only in the third argument, True versus Nothing.
            Dim resultadoEmpleados As (ApiResponse As ApiResponse, Terceros As List(Of BelneLio.Cliente)) =
                Await Task.Run(Function()
                    Return ApiGeneral.GetTercero(0, Nothing, True, TipoPersona.Persona)
                End Function)
            Dim resultadoTerceros As (ApiResponse As ApiResponse, Terceros As List(Of BelneLio.Cliente)) =
                Await Task.Run(Function()
                    Return ApiGeneral.GetTercero(0, Nothing, Nothing, TipoPersona.Persona)
                End Function)

            ' Either list being Nothing, or a non-blank state other than "OK", throws and lands in
            ' the single error message below. A blank state with a list present is accepted.
            If resultadoEmpleados.Terceros Is Nothing OrElse resultadoTerceros.Terceros Is Nothing OrElse
               (resultadoEmpleados.ApiResponse IsNot Nothing AndAlso Not String.IsNullOrWhiteSpace(resultadoEmpleados.ApiResponse.Estado) AndAlso resultadoEmpleados.ApiResponse.Estado <> "OK") OrElse
               (resultadoTerceros.ApiResponse IsNot Nothing AndAlso Not String.IsNullOrWhiteSpace(resultadoTerceros.ApiResponse.Estado) AndAlso resultadoTerceros.ApiResponse.Estado <> "OK") Then
                Throw New ApplicationException()
            End If
            empleados = resultadoEmpleados.Terceros
            ' If the first result contains rows flagged as empleado, only those are kept.
            ' Otherwise the flagged rows of the second result are used when there are any.
            ' Example: first result has 0 flagged rows, second has 4, so empleados becomes those
            ' 4. If both have none, empleados keeps the first result unchanged.
            If empleados IsNot Nothing AndAlso empleados.Any(Function(x) x.empleado) Then
                empleados = empleados.Where(Function(x) x.empleado).ToList()
            Else
                Dim empleadosLista = If(resultadoTerceros.Terceros, New List(Of BelneLio.Cliente))
                Dim empleadosTerceros = empleadosLista.Where(Function(x) x.empleado).ToList()
                If empleadosTerceros.Any() Then empleados = empleadosTerceros
            End If
            terceros = resultadoTerceros.Terceros
            ' Must run after both lists are assigned, because AplicarListaResponsables picks one
            ' of them.
            ConfigurarResponsable()
            AplicarListaResponsables()

            ' Offices and cost centers load after the responsible setup. Their failures are
            ' handled inside those methods and never reach the Catch here.
            Await CargarOficinasAsync()
            Await CargarCentrosCostoAsync()

        Catch ex As Exception
            PeldenixMensaje.Mostrar("No fue posible cargar los datos necesarios para crear la unidad operativa.", "Unidad Operativa", MessageBoxImage.Error)
        Finally
            PeldenixCargando.RemoveCargando(Me)
        End Try
    End Sub

    Private Async Sub Sede_SelectionChanged(sender As Object, e As SelectionChangedEventArgs)
        Await CargarZonasAsync()
    End Sub

    ''' <summary>
    ''' Clears and disables the zone picker before anything else, so a zone from the previous sede
    ''' can never stay selected. The optional zonaId is re-selected after loading. The selection
    ''' handler does not pass it.
    ''' </summary>
    Private Async Function CargarZonasAsync(Optional zonaId As Guid? = Nothing) As Task
        cmbZona.ValordelControl = Nothing
        cmbZona.ItemsSource = Nothing
        cmbZona.IsEnabled = False

        Dim sedeId As String = Convert.ToString(cmbSede.ValordelControl)
        ' Without a sede there is nothing to query, so the picker stays empty and disabled.
        If sedeId = "" Then
            Return
        End If

        Dim request As New ZonaConsultaRequest With {
            .SedeId = sedeId,
            .Estado = "Activo"
        }
        Try
            PeldenixCargando.SetCargando(Me, "Cargando zonas...")
            Dim response As ApiResponse = Await Task.Run(Function()
                                                             Return ApiAlmacen.ConsultarZonas(request)
                                                         End Function)
            ' Discards a stale reply. If the user switches from sede A to sede B while A's request
            ' is in flight, A's zones are not shown over B.
            If Convert.ToString(cmbSede.ValordelControl) <> sedeId Then
                Return
            End If

            If response Is Nothing OrElse response.Estado <> "OK" OrElse response.ObjetoRes Is Nothing Then
                PeldenixMensaje.Mostrar(If(response Is Nothing, "No hubo respuesta del servicio.", response.DetalleTexto()), "Zonas", MessageBoxImage.Error)
                Return
            End If

            ' ObjetoRes arrives as a JSON object and is converted to the typed result. A null
            ' Items list becomes an empty list, which leaves the picker disabled.
            Dim data As ZonaAlmacenConsultaData = CType(response.ObjetoRes, JObject).ToObject(Of ZonaAlmacenConsultaData)()
            Dim items As List(Of ZonaAlmacen) = If(data.Items, New List(Of ZonaAlmacen))
            cmbZona.ItemsSource = items
            cmbZona.IsEnabled = items.Any()
            If zonaId.HasValue Then
                cmbZona.ValordelControl = zonaId.Value.ToString()
            End If
        Catch ex As Exception
            PeldenixMensaje.Mostrar("No fue posible cargar las zonas de la sede.", "Zonas", MessageBoxImage.Error)
        Finally
            PeldenixCargando.RemoveCargando(Me)
        End Try
    End Function

    ''' <summary>
    ''' Fills the office list only on an OK result with data. Any exception is swallowed, so the
    ''' list keeps whatever it had.
    ''' </summary>
    Private Async Function CargarOficinasAsync() As Task
        Try
            Dim resultado As (ApiResponse As ApiResponse, Oficinas As List(Of Oficina)) =
                Await Task.Run(Function()
                                   Return ApiGeneral.GetOficinas(0, True, 0, False)
                               End Function)
            If resultado.ApiResponse IsNot Nothing AndAlso resultado.ApiResponse.Resultado = ApiEstado.OK AndAlso resultado.Oficinas IsNot Nothing Then
                Me.cmbOficina.ListaDatos = resultado.Oficinas
            End If
        Catch
        End Try
    End Function

    ''' <summary>
    ''' Same pattern as CargarOficinasAsync, applied to cost centers.
    ''' </summary>
    Private Async Function CargarCentrosCostoAsync() As Task
        Try
            Dim resultado As (ApiResponse As ApiResponse, CentroCosto As List(Of CentroCosto)) =
                Await Task.Run(Function()
                                   Return ApiContabilidad.GetCentroCosto(0, Nothing)
                               End Function)
            If resultado.ApiResponse IsNot Nothing AndAlso resultado.ApiResponse.Resultado = ApiEstado.OK AndAlso resultado.CentroCosto IsNot Nothing Then
                Me.cmbCentroCosto.ListaDatos = resultado.CentroCosto
            End If
        Catch
        End Try
    End Function

    Private Async Sub Guardar_Click(sender As Object, e As RoutedEventArgs)
        If ocupado Then
            Return
        End If

        ' Convert.ToString turns a null value into an empty string, so Trim is safe and empty
        ' fields compare equal to "".
        Dim codigo As String = Convert.ToString(txtCodigo.ValordelControl).Trim()
        Dim nombre As String = Convert.ToString(txtNombre.ValordelControl).Trim()
        Dim zonaId As String = Convert.ToString(cmbZona.ValordelControl)
        Dim tipoId As String = Convert.ToString(cmbTipo.ValordelControl)
        Dim responsable As String = Convert.ToString(cmbResponsable.ValordelControl)
        Dim responsableId As Long
        ' The responsible must parse as a Long. An empty pick fails TryParse and is reported
        ' together with the other required fields.
        If codigo = "" OrElse nombre = "" OrElse Convert.ToString(cmbSede.ValordelControl) = "" OrElse zonaId = "" OrElse tipoId = "" OrElse Not Long.TryParse(responsable, responsableId) Then
            PeldenixMensaje.Mostrar("Código, nombre, sede, zona, tipo y responsable son obligatorios.", "Validación", MessageBoxImage.Warning)
            Return
        End If

        Dim oficinaTxt As String = Convert.ToString(cmbOficina.ValordelControl)
        Dim centroCostoTxt As String = Convert.ToString(cmbCentroCosto.ValordelControl)
        Dim oficinaId As Integer
        If String.IsNullOrWhiteSpace(oficinaTxt) OrElse Not Integer.TryParse(oficinaTxt, oficinaId) Then
            PeldenixMensaje.Mostrar("La oficina es obligatoria.", "Validación", MessageBoxImage.Warning)
            Return
        End If
        Dim centroCostoId As Integer
        If String.IsNullOrWhiteSpace(centroCostoTxt) OrElse Not Integer.TryParse(centroCostoTxt, centroCostoId) Then
            PeldenixMensaje.Mostrar("El centro de costo es obligatorio.", "Validación", MessageBoxImage.Warning)
            Return
        End If

        Dim latitudTxt As String = Convert.ToString(txtLatitud.ValordelControl)
        Dim longitudTxt As String = Convert.ToString(txtLongitud.ValordelControl)
        Dim latitud As Decimal
        Dim longitud As Decimal
        ' Latitude and longitude are optional. They are parsed with the current culture's decimal
        ' separator and only assigned to the request when the text is non-empty.
        If latitudTxt <> "" AndAlso Not Decimal.TryParse(latitudTxt, latitud) Then
            PeldenixMensaje.Mostrar("La latitud no tiene un formato válido.", "Validación", MessageBoxImage.Warning)
            Return
        End If
        If longitudTxt <> "" AndAlso Not Decimal.TryParse(longitudTxt, longitud) Then
            PeldenixMensaje.Mostrar("La longitud no tiene un formato válido.", "Validación", MessageBoxImage.Warning)
            Return
        End If

        Dim request As New UnidadOperativaGuardarRequest With {
            .Codigo = codigo,
            .Nombre = nombre,
            .Descripcion = Convert.ToString(txtDescripcion.ValordelControl),
            .ZonaId = zonaId,
            .TipoUnidadOperativaId = tipoId,
            .ResponsableId = responsableId,
            .Oficina = oficinaId,
            .CentroCosto = centroCostoId,
            .CodigoGA = Convert.ToString(txtCodigoGA.ValordelControl),
            .CodigoExterno1 = Convert.ToString(txtCodigoExterno1.ValordelControl),
            .CodigoExterno2 = Convert.ToString(txtCodigoExterno2.ValordelControl),
            .Prefijo = Convert.ToString(txtPrefijo.ValordelControl)
        }
        If latitudTxt <> "" Then request.Latitud = latitud
        If longitudTxt <> "" Then request.Longitud = longitud

        ' The button and the ocupado flag are released in Finally, so every early Return inside
        ' the Try re-enables saving.
        ocupado = True
        btnGuardar.IsEnabled = False
        PeldenixCargando.SetCargando(Me, "Guardando unidad operativa...")
        Dim mensajeResultado As String = ""
        Try
            ' Phase one creates the unit only once. After a successful create, later clicks go
            ' straight to the associations and reuse the stored id.
            If Not unidadOperativaPersistida Then
                Dim respuesta As ApiResponse = Await Task.Run(Function()
                                                                  Return ApiAlmacen.GuardarUnidadOperativa(request)
                                                              End Function)
                If respuesta Is Nothing OrElse respuesta.Estado <> "OK" OrElse respuesta.ObjetoRes Is Nothing Then
                    PeldenixMensaje.Mostrar(If(respuesta Is Nothing, "No hubo respuesta del servicio.", respuesta.DetalleTexto()), "Unidad Operativa", MessageBoxImage.Error)
                    Return
                End If
                mensajeResultado = respuesta.DetalleTexto()
                Dim resultado As OperacionAlmacenResultado = CType(respuesta.ObjetoRes, JObject).ToObject(Of OperacionAlmacenResultado)()
                ' If the unit was processed but no id came back, the flags stay unset. The next
                ' click would therefore call create again, which is why the message asks the user
                ' to check first.
                If resultado Is Nothing OrElse Not resultado.Id.HasValue Then
                    PeldenixMensaje.Mostrar("La unidad operativa fue procesada, pero no se recibió su identificador. Consulte antes de reintentar.", "Unidad Operativa", MessageBoxImage.Error)
                    Return
                End If
                unidadOperativaCreadaId = resultado.Id.Value
                unidadOperativaPersistida = True
            End If

            ' Phase two sends one request per selected behavior, in order, and stops at the first
            ' failure. A retry re-sends every selected behavior, including those that already
            ' succeeded.
            For Each comportamientoId As Guid In ctrlComportamientos.Seleccionados()
                Dim asociacion As New UnidadOperativaComportamientoConfigurarRequest With {
                    .UnidadOperativaId = unidadOperativaCreadaId.Value.ToString(),
                    .ComportamientoUnidadOperativaId = comportamientoId.ToString(),
                    .Activo = True
                }
                Dim respuestaAsociacion As ApiResponse = Await Task.Run(Function()
                                                                            Return ApiAlmacen.ConfigurarComportamientoUnidadOperativa(asociacion)
                                                                        End Function)
                If respuestaAsociacion Is Nothing OrElse respuestaAsociacion.Estado <> "OK" Then
                    PeldenixMensaje.Mostrar("La unidad operativa quedó guardada, pero no fue posible completar todas sus asociaciones. Vuelva a presionar Guardar para reintentar solo las asociaciones; la operación es idempotente.", "Asociaciones", MessageBoxImage.Warning)
                    Return
                End If
            Next

            PeldenixNotificacion.Mostrar(If(mensajeResultado <> "", mensajeResultado, "Unidad operativa guardada correctamente."),
                                      "Unidades Operativas", 3, Nothing, System.Windows.Media.Brushes.Green, TipoNotificacion.NoAplica, Nothing, False)
            ' The window closes with True only after the unit and all associations succeed.
            ' Cancelar closes it with Nothing.
            PeldenixVentana.Cerrar(True, Me)
        Catch ex As Exception
            ' An exception can occur before or after the create call, so the message asks the user
            ' to check the unit's state rather than assume nothing was saved.
            PeldenixMensaje.Mostrar("No fue posible completar el guardado de la unidad operativa. Consulte su estado antes de reintentar.", "Unidad Operativa", MessageBoxImage.Error)
        Finally
            PeldenixCargando.RemoveCargando(Me)
            ocupado = False
            btnGuardar.IsEnabled = True
        End Try
    End Sub

End Class
