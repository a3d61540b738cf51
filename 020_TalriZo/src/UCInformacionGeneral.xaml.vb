' A WPF user control that collects the general section of a contracting request: contracting type,
' request class, process modality, requesting and budget areas, the requesting official, their
' cargo and the vigencia. On the first Loaded that completes, it fetches six catalogs one after
' another off the UI thread behind a loading overlay, fills the selectors, and then applies
' SolicitudEditar if one was given. Picking an official looks up their cargo in the cached
' ListaCargos to fill txtCargo. Callers use Validar before ObtenerDatos to read the form, Limpiar
' to reset it, and CargarDatos to fill it from an existing request.
Imports System.Windows
Imports System.Windows.Controls
Imports VelraRo
Imports PeldeFen
Imports BelneLio
Imports AlbeNor
Public Class UCInformacionGeneral

    ''' <summary>
    ''' Set to True only after the whole loading block ends without an exception; while it is True,
    ''' UserControl_Loaded skips fetching the catalogs and only moves focus.
    ''' </summary>
    Private cargoForm As Boolean
    ''' <summary>
    ''' Filled by CargarCargos and read by txtFuncionario_CambioValor to turn an official's
    ''' CargoTercero id into a name; if the cargo request fails it stays empty, and no cargo is
    ''' filled in automatically.
    ''' </summary>
    Private Property ListaCargos As New List(Of Cargo)
    ''' <summary>
    ''' Applied automatically only by the first successful Loaded; setting it later has no effect
    ''' unless the caller also calls CargarDatos.
    ''' </summary>
    Public Property SolicitudEditar As SolicitudContratacionDTO


    ''' <summary>
    ''' Checks only tipo contratación and funcionario, and keeps going after the first failure so
    ''' every message is collected and every failing control is marked; clase, modalidad, areas and
    ''' vigencia are not checked here.
    ''' </summary>
    Public Function Validar() As ResultadoValidacion
        Dim res As New ResultadoValidacion
        res.EsValido = True
        If String.IsNullOrWhiteSpace(cmbTipoContratacion.ValordelControl) Then
            res.EsValido = False
            res.Mensajes.Add("Debe seleccionar tipo contratación.")
            Helpers.MarcarError(cmbTipoContratacion)
        End If

        If String.IsNullOrWhiteSpace(txtFuncionario.ValordelControl) Then
            res.EsValido = False
            res.Mensajes.Add("Debe indicar funcionario solicitante.")
            Helpers.MarcarError(txtFuncionario)
        End If

        Return res
    End Function
    ''' <summary>
    ''' Builds the DTO from the selected items, writing "" for the id, code or name of anything not
    ''' selected instead of leaving Nothing, so the DTO fields are never null even when Validar was
    ''' skipped.
    ''' </summary>
    Public Function ObtenerDatos() As SolicitudGeneralDto
        Dim areaSoli As Area
        Dim areaPres As Area

        Dim tipocontratacion As TipoContratacion
        Dim claseSoli As ClaseSolicitudContratacion
        Dim modalidad As ModalidadProcesoContratacion
        Dim Func As Cliente
        Dim cargo As Object
        Dim datos As SolicitudGeneralDto

        areaSoli = txtAreaSolicitante.ItemSeleccionado
        areaPres = txtAreaPresupuesto.ItemSeleccionado


        tipocontratacion = cmbTipoContratacion.ItemSeleccionado
        claseSoli = cmbClaseSolicitud.ItemSeleccionado
        modalidad = cmbModalidadProceso.ItemSeleccionado
        Func = txtFuncionario.ItemSeleccionado

        ' Read from the typed value rather than a selected item, so text entered by hand while
        ' txtCargo is editable is kept as the cargo.
        cargo = txtCargo.ValordelControl

        Dim vigen As Integer
        ' The TryParse result is ignored: text that does not parse leaves vigen at 0, so "abc"
        ' gives Vigencia 0 while "12" gives 12.
        Integer.TryParse(txtVigencia.ValordelControl, vigen)

        datos = New SolicitudGeneralDto With {
            .TipoContratacionId = If(tipocontratacion IsNot Nothing, tipocontratacion.Id, ""),
            .CodigoTipoContratacion = If(tipocontratacion IsNot Nothing, tipocontratacion.Codigo, ""),
            .ClaseSolicitudId = If(claseSoli IsNot Nothing, claseSoli.Id, ""),
            .CodigoClaseSolicitud = If(claseSoli IsNot Nothing, claseSoli.Codigo, ""),
            .ModalidadProcesoId = If(modalidad IsNot Nothing, modalidad.Id, ""),
            .CodigoModalidadProceso = If(modalidad IsNot Nothing, modalidad.Codigo, ""),
            .AreaSolicitanteId = If(areaSoli IsNot Nothing, areaSoli.Id, ""),
            .AreaSolicitanteNombre = If(areaSoli IsNot Nothing, areaSoli.Nombre, ""),
            .AreaPresupuestoId = If(areaPres IsNot Nothing, areaPres.Id, ""),
            .AreaPresupuestoNombre = If(areaPres IsNot Nothing, areaPres.Nombre, ""),
            .FuncionarioSolicitante = If(Func IsNot Nothing, Func.Identificacion, ""),
            .NombreFuncionarioSolicitante = If(Func IsNot Nothing, Func.NombreTercero, ""),
            .CargoFuncionarioSolicitante = cargo,
            .Vigencia = vigen}

        Return datos
    End Function

    Private Sub UserControl_SizeChanged(sender As Object, e As SizeChangedEventArgs)

    End Sub
    ''' <summary>
    ''' Resets the fields but keeps the loaded catalogs, so the form can be reused without fetching
    ''' again.
    ''' </summary>
    Sub Limpiar()

        cmbTipoContratacion.ValordelControl = ""

        cmbModalidadProceso.ValordelControl = ""
        cmbClaseSolicitud.ValordelControl = ""

        txtAreaPresupuesto.ValordelControl = ""
        txtAreaSolicitante.ValordelControl = ""

        txtCargo.ValordelControl = ""
        ' Locks the cargo again; it becomes editable only after an official with no cargo is
        ' chosen.
        txtCargo.SoloLectura = True
        txtFuncionario.ValordelControl = ""
        ' Vigencia goes back to the working year from Parametros, not to blank, matching the
        ' default set on Loaded.
        txtVigencia.ValordelControl = Parametros.FechaTrabajo.Year
    End Sub

    ''' <summary>
    ''' Cases: an official with CargoTercero &gt; 0 found in ListaCargos fills txtCargo and locks
    ''' it; CargoTercero &gt; 0 with no match leaves txtCargo as it was; CargoTercero &lt;= 0
    ''' unlocks it for manual entry without clearing it; no selection clears the text but leaves the
    ''' lock state unchanged.
    ''' </summary>
    Private Sub txtFuncionario_CambioValor(sender As Object, e As DevExpress.Xpf.Editors.EditValueChangedEventArgs)
        Dim cliente As Cliente = txtFuncionario.ItemSeleccionado
        If cliente IsNot Nothing Then
            If cliente.CargoTercero > 0 Then
                ' FirstOrDefault gives Nothing when no cargo has that id, for example when
                ' ListaCargos is empty after a failed load.
                Dim cargo As Cargo = ListaCargos.Where(Function(c) c.Id = cliente.CargoTercero).FirstOrDefault

                If cargo IsNot Nothing Then
                    txtCargo.SoloLectura = True
                    txtCargo.ValordelControl = cargo.NombreCargo
                End If
            Else
                txtCargo.SoloLectura = False
            End If
        Else
            txtCargo.ValordelControl = ""
        End If
    End Sub
    ''' <summary>
    ''' Does nothing when solicitud is Nothing. The selectors are set from the DTO's code fields,
    ''' and txtCargo is written after txtFuncionario, so the stored cargo text is the last value
    ''' assigned.
    ''' </summary>
    Public Sub CargarDatos(solicitud As SolicitudContratacionDTO)
        If solicitud IsNot Nothing Then
            cmbTipoContratacion.ValordelControl = solicitud.CodigoTipoContratacion
            cmbClaseSolicitud.ValordelControl = solicitud.CodigoClaseSolicitud
            cmbModalidadProceso.ValordelControl = solicitud.CodigoModalidadProceso

            ' Areas are set from the *Codigo fields of this DTO, while ObtenerDatos writes area
            ' Ids and names into a different DTO.
            txtAreaSolicitante.ValordelControl = solicitud.AreaSolicitanteCodigo
            txtAreaPresupuesto.ValordelControl = solicitud.AreaPresupuestoCodigo
            txtFuncionario.ValordelControl = solicitud.FuncionarioSolicitante

            txtCargo.ValordelControl = solicitud.CargoFuncionarioSolicitante

            txtVigencia.ValordelControl = solicitud.Vigencia


        End If

    End Sub
    ''' <summary>
    ''' Focus moves to the first field on every Loaded that does not end in a load error, not only
    ''' on the first one. After a load error the catalogs are fetched again on the next Loaded.
    ''' </summary>
    Private Async Sub UserControl_Loaded(sender As Object, e As RoutedEventArgs)
        If Not cargoForm Then
            Try
                ' Default vigencia for a new request; CargarDatos overwrites it later when
                ' SolicitudEditar is set.
                txtVigencia.ValordelControl = Parametros.FechaTrabajo.Year
                ' Each Cargar* call reports its own API failure in a message and returns normally,
                ' so only exceptions reach the Catch; an API error in one catalog still lets the
                ' rest load and cargoForm becomes True.
                PeldenixCargando.SetCargando(Me, "Cargando Tipos De Contratacion...")
                Await CargarTiposContratacion()

                PeldenixCargando.SetText("Cargando Clases De Solicitud...", Me)
                Await CargarClasesSolicitud()

                PeldenixCargando.SetText("Cargando Areas...", Me)
                Await CargarAreas()

                PeldenixCargando.SetText("Cargando Cargos...", Me)
                Await CargarCargos()

                PeldenixCargando.SetText("Cargando Modalidades De Procesos...", Me)
                Await CargarModalidadesProcesos()

                PeldenixCargando.SetText("Cargando Terceros...", Me)
                Await CargarTerceros()
            Catch ex As Exception
                PeldenixMensaje.Mostrar(ex.Message, "Error Cargando Datos", MessageBoxButton.OK, MessageBoxImage.Error)
                ' Returning here skips CargarDatos, leaves cargoForm False and skips the focus
                ' call, while the Finally below still removes the overlay.
                Return
            Finally
                PeldenixCargando.RemoveCargando(Me)
            End Try
            ' Runs after the loading overlay is gone, once every catalog has been requested.
            If SolicitudEditar IsNot Nothing Then

                CargarDatos(SolicitudEditar)
            End If

            cargoForm = True
        End If
        cmbTipoContratacion.Enfocar()

    End Sub
    ''' <summary>
    ''' The blocking API call runs on the thread pool through Task.Run; after the Await, the code
    ''' resumes on the UI thread, so it can assign ListaDatos. Item1 holds the call status and Item2
    ''' the data.
    ''' </summary>
    Private Async Function CargarTiposContratacion() As Task
        Dim resultado = Await Task.Run(Function()

                                                           Return ApiContratacion.GetTiposContratacion("", "", True)

                                                       End Function)
        If resultado.Item1.Resultado = ApiEstado.OK Then
            cmbTipoContratacion.ListaDatos = resultado.Item2
        Else
            PeldenixMensaje.Mostrar(resultado.Item1.DetalleTexto, "Error Cargando Tipos de Contratacion", MessageBoxButton.OK, MessageBoxImage.Error)
        End If
    End Function

    Private Async Function CargarClasesSolicitud() As Task
        Dim resultado = Await Task.Run(Function()

                                                           Return ApiContratacion.GetClaseSolicitudContratacion("", "", "", True)

                                                       End Function)
        If resultado.Item1.Resultado = ApiEstado.OK Then
            cmbClaseSolicitud.ListaDatos = resultado.Item2
        Else
            PeldenixMensaje.Mostrar(resultado.Item1.DetalleTexto, "Error Cargando Clases de Solicitud", MessageBoxButton.OK, MessageBoxImage.Error)
        End If
    End Function

    Private Async Function CargarModalidadesProcesos() As Task
        Dim resultado = Await Task.Run(Function()

                                                           Return ApiContratacion.GetModalidadProcesoContratacion("", "", "", True)

                                                       End Function)
        If resultado.Item1.Resultado = ApiEstado.OK Then
            cmbModalidadProceso.ListaDatos = resultado.Item2
        Else
            PeldenixMensaje.Mostrar(resultado.Item1.DetalleTexto, "Error Cargando Modalidades", MessageBoxButton.OK, MessageBoxImage.Error)
        End If
    End Function

    Private Async Function CargarTerceros() As Task
        Dim resultado = Await Task.Run(Function()

                                                           Return ApiGeneral.GetTercero(0, Nothing, True, Nothing)

                                                       End Function)
        If resultado.Item1.Resultado = ApiEstado.OK Then
            txtFuncionario.ListaDatos = resultado.Item2
        Else
            PeldenixMensaje.Mostrar(resultado.Item1.DetalleTexto, "Error Cargando Terceros", MessageBoxButton.OK, MessageBoxImage.Error)
        End If
    End Function

    Private Async Function CargarAreas() As Task
        Dim resultado = Await Task.Run(Function()

                                                           Return ApiGeneral.GetAreas(0, 0, True, False)

                                                       End Function)
        If resultado.Item1.Resultado = ApiEstado.OK Then
            ' The same area list feeds both lookups, so both offer the same choices.
            txtAreaPresupuesto.ListaDatos = resultado.Item2

            txtAreaSolicitante.ListaDatos = resultado.Item2

        Else
            PeldenixMensaje.Mostrar(resultado.Item1.DetalleTexto, "Error Cargando Areas", MessageBoxButton.OK, MessageBoxImage.Error)
        End If
    End Function

    Private Async Function CargarCargos() As Task
        Dim resultado = Await Task.Run(Function()

                                                           Return ApiGeneral.GetCargos(0, 0, 0, True)

                                                       End Function)
        If resultado.Item1.Resultado = ApiEstado.OK Then
            ' The list is replaced in full and bound to no control; it is used only for the cargo
            ' lookup when an official is chosen.
            ListaCargos = resultado.Item2

        Else
            PeldenixMensaje.Mostrar(resultado.Item1.DetalleTexto, "Error Cargando Cargos", MessageBoxButton.OK, MessageBoxImage.Error)
        End If
    End Function
End Class
