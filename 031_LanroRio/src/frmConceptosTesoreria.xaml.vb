' A WPF form for maintaining ConceptoTesoreria records. On its first load it fills lookup lists
' (accounting accounts, budget accounts, companies, budget sources) and the concept grid from API
' calls. The user then picks a grid row to edit, clears the form, saves or deletes. Editando,
' IdConcepto and ConceptoActual are shared by these handlers: SetConcepto sets them, LimpiarCampos
' resets them, and together they decide whether a save updates or inserts and which record a
' delete targets. After any successful save or delete, the form is cleared and the grid is
' reloaded from the API.
Imports System.Windows
Imports System.Windows.Controls
Imports System.Windows.Media
Imports System.Windows.Media.Imaging
Imports Newtonsoft.Json
Imports VelraRo
Imports VelraRo.Seguridad
Imports ElreNor
Imports GarroRa
Imports AlbeNor
Imports AlbeNor.Helpers

Public Class frmConceptosTesoreria

    ''' <summary>
    ''' Set at the end of UserControl_Loaded so the loading sequence runs once, even though WPF can
    ''' raise Loaded again when the control is re-added to the visual tree.
    ''' </summary>
    Dim cargoForm As Boolean
    Private ListaPlanCuentas As New List(Of PlanDeCuentas)
    Private ListaPlanPresupuestal As New List(Of CuentaPto)
    Private ListaConceptos As New List(Of ConceptoTesoreria)
    ''' <summary>
    ''' Row last taken from the grid, which is then passed to SetConcepto; ConceptoActual ends up
    ''' holding the same object.
    ''' </summary>
    Private SetConceptoActual As ConceptoTesoreria
    ''' <summary>
    ''' True after SetConcepto and False after LimpiarCampos; btnGuardar_Click calls the update API
    ''' when True and the insert API when False.
    ''' </summary>
    Private Editando As Boolean
    ''' <summary>
    ''' Id written into the JSON built by GetConcepto; it is Nothing for a new record.
    ''' </summary>
    Private IdConcepto As String
    ''' <summary>
    ''' Concept loaded in the form; btnEliminar_Click refuses to run while this is Nothing, and
    ''' LimpiarCampos resets it.
    ''' </summary>
    Private ConceptoActual As ConceptoTesoreria
    ''' <summary>
    ''' Starts as True; ValidarTransaccion reads it to enable or disable btnEliminar.
    ''' </summary>
    <PermisoSistema(31013)>
    Dim PuedeEliminarConceptos As Boolean = True


    Private Sub btnSalir_Click(sender As Object, e As RoutedEventArgs)
        PeldenixVentana.Cerrar(Nothing, Me)
    End Sub

    Private Sub CargarImaganesFormulario()
        ' Relative pack URIs that point at image resources compiled into the AlbeNor assembly.
        btnGuardar.Icono = New BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/Guardar_32x32.png", UriKind.Relative))
        btnEliminar.Icono = New BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/Eliminar_32x32.png", UriKind.Relative))
        btnLimpiar.Icono = New BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/Limpiar_32x32.png", UriKind.Relative))
        btnSalir.Icono = New BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/Cerrar_32x32.png", UriKind.Relative))
    End Sub

    ''' <summary>
    ''' Each Dato names a property of the ConceptoTesoreria rows bound later in CargarConceptos, and
    ''' the order of Add calls is the column order. This runs on load before the grid receives any
    ''' data.
    ''' </summary>
    Private Sub CrearGrillaConcepto()
        Dim Lista As New ListaColumnaGrilla

        Lista.Add(
        New ColumnaGrilla() With {.Dato = "Codigo", .Titulo = "Codigo", .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = HorizontalAlignment.Center, .AutoAncho = True})

        Lista.Add(
        New ColumnaGrilla() With {.Dato = "Nombre", .Titulo = "Nombre", .TipoDato = TipoDatoGrilla.Texto, .Ancho = 150, .AlineacionHeader = HorizontalAlignment.Center, .AutoAncho = True})

        Lista.Add(
        New ColumnaGrilla() With {.Dato = "TipoDescripcion", .Titulo = "Tipo", .TipoDato = TipoDatoGrilla.Texto, .Ancho = 150, .AlineacionHeader = HorizontalAlignment.Center, .AutoAncho = True})

        Lista.Add(
        New ColumnaGrilla() With {.Dato = "CuentaContable", .Titulo = "Cuenta Contable", .TipoDato = TipoDatoGrilla.Texto, .AutoAncho = True, .AlineacionHeader = HorizontalAlignment.Center})

        Lista.Add(
        New ColumnaGrilla() With {.Dato = "CuentaPresupuestal", .Titulo = "Cuenta presupuestal", .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = HorizontalAlignment.Center, .AutoAncho = True})

        Lista.Add(
        New ColumnaGrilla() With {.Dato = "FuentePto", .Titulo = "FuentePto", .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = HorizontalAlignment.Center, .AutoAncho = True})

        Lista.Add(
                New ColumnaGrilla() With {.Dato = "ActivoTexto", .Titulo = "Estado", .TipoDato = TipoDatoGrilla.Texto, .Ancho = 100, .AlineacionHeader = HorizontalAlignment.Center})

        Lista.Add(
        New ColumnaGrilla() With {.Dato = "FechaCrea", .Titulo = "Fecha creación", .TipoDato = TipoDatoGrilla.FECHAHORA, .AlineacionHeader = HorizontalAlignment.Center, .AutoAncho = True})

        gridListaConceptos.Columnas = Lista

    End Sub

    ''' <summary>
    ''' Clears the three flags whenever the type changes. SetConcepto assigns cbxTipo before it sets
    ''' these checkboxes, so the stored flags of a loaded concept are applied after any reset this
    ''' causes.
    ''' </summary>
    Private Sub cbxTipo_ComboSelectionChanged(sender As Object, e As SelectionChangedEventArgs)
        ChbTercero.IsChecked = False
        ChbCartera.IsChecked = False
        Chbanticipo.IsChecked = False
    End Sub

    ''' <summary>
    ''' Walks the visual tree under grid recursively. Every required PeldenixTexto or PeldenixBusq
    ''' whose value is blank is marked with TieneErrorControl; the walk does not stop at the first
    ''' one, so all missing fields are flagged in one pass. Returns True only when none were found.
    ''' </summary>
    Private Function ValidarControles(grid As DependencyObject) As Boolean
        Dim Invalido As Boolean = False
        For i As Integer = 0 To Media.VisualTreeHelper.GetChildrenCount(grid) - 1
            Dim Conteiner As DependencyObject = Media.VisualTreeHelper.GetChild(grid, i)
            If TypeOf Conteiner Is PeldenixTexto Then
                Dim txb As PeldenixTexto = TryCast(Conteiner, PeldenixTexto)
                If txb.EsObligatorio = True AndAlso String.IsNullOrWhiteSpace(txb.ValordelControl) Then
                    txb.TieneErrorControl = True
                    Invalido = True
                End If
            ElseIf TypeOf Conteiner Is PeldenixBusq Then
                Dim txb As PeldenixBusq = TryCast(Conteiner, PeldenixBusq)
                If txb.EsObligatorio = True AndAlso String.IsNullOrWhiteSpace(txb.ValordelControl) Then
                    txb.TieneErrorControl = True
                    Invalido = True
                End If
            ElseIf TypeOf Conteiner Is PeldenixTexto AndAlso DirectCast(Conteiner, PeldenixTexto).ModoComboBox Then
                Dim txb As PeldenixTexto = CType(Conteiner, PeldenixTexto)
                If txb.EsObligatorio AndAlso String.IsNullOrWhiteSpace(txb.ValordelControl) Then
                    txb.TieneErrorControl = True
                    Invalido = True
                End If
            End If
            ' Recurses into any element with children, so controls nested in panels are also
            ' checked, and a failure anywhere below makes the whole result invalid.
            If Media.VisualTreeHelper.GetChildrenCount(Conteiner) > 0 Then
                If Not ValidarControles(Conteiner) Then
                    Invalido = True
                End If
            End If
        Next

        Return Not Invalido
    End Function

    ''' <summary>
    ''' Puts the form back in new-record mode. Estado defaults to "1", the value SetConcepto uses
    ''' for an active concept, and Editando becomes False so the next save inserts.
    ''' </summary>
    Private Sub LimpiarCampos()
        ConceptoActual = Nothing
        cbxEstado.ValordelControl = "1"
        IdConcepto = Nothing
        cbxTipo.ValordelControl = Nothing
        txbNombre.ValordelControl = Nothing
        txbCodigo.ValordelControl = Nothing
        txbCuentaContable.ValordelControl = Nothing
        txbCuentaPresupuestal.ValordelControl = Nothing
        txbFuente.ValordelControl = Nothing
        ChbTercero.IsChecked = False
        ChbCartera.IsChecked = False
        Chbanticipo.IsChecked = False
        txbObservacion.ValordelControl = Nothing
        txbEmpresa.ValordelControl = Nothing
        cbxOperativoFinanciero.ValordelControl = Nothing

        Editando = False
    End Sub

    ''' <summary>
    ''' Turns the form into the JSON that the insert and update APIs receive. The type combo uses
    ''' different codes from the stored record, so this reverses the mapping in SetConcepto: C
    ''' becomes I, P becomes E, D stays D, and any other value (for example NC or ND) is passed
    ''' through unchanged. So choosing "P" sends Tipo "E".
    ''' </summary>
    Private Function GetConcepto() As String

        Dim tip As String = ""

        If cbxTipo.ValordelControl = "C" Then
            tip = "I"
        ElseIf cbxTipo.ValordelControl = "P" Then
            tip = "E"
        ElseIf cbxTipo.ValordelControl = "D" Then
            tip = "D"
        Else
            tip = cbxTipo.ValordelControl
        End If

        ' Activo is sent as the combo's string ("1" or "0"), and the three flags are the
        ' checkboxes' nullable IsChecked values.
        Dim data = JsonConvert.SerializeObject(New With {
            .Id = IdConcepto,
            .Nombre = txbNombre.ValordelControl,
            .Codigo = txbCodigo.ValordelControl,
            .Tipo = tip,
            .CuentaContable = txbCuentaContable.ValordelControl,
            .CuentaPresupuestal = txbCuentaPresupuestal.ValordelControl,
            .Activo = cbxEstado.ValordelControl,
            .RequiereTercero = ChbTercero.IsChecked,
            .RequiereCartera = ChbCartera.IsChecked,
            .PermiteAnticipo = Chbanticipo.IsChecked,
            .Observacion = txbObservacion.ValordelControl,
            .Clasificacion = cbxOperativoFinanciero.ValordelControl,
            .Empresa = txbEmpresa.ValordelControl,
            .FuentePto = txbFuente.ValordelControl
        })
        Return data
    End Function

    ''' <summary>
    ''' Loads a concept into the controls and switches the form to edit mode, so a later save
    ''' updates the record identified by concept.Id.
    ''' </summary>
    Public Sub SetConcepto(concepto As ConceptoTesoreria)
        ConceptoActual = concepto
        IdConcepto = concepto.Id
        Editando = True
        txbNombre.ValordelControl = concepto.Nombre
        txbCodigo.ValordelControl = concepto.Codigo
        Dim tip As String = ""

        Select Case concepto.Tipo

            Case "I"
                tip = "C"
            Case "E"
                tip = "P"
            Case "D"
                tip = "D"
            Case "NC"
                tip = "NC"
            Case "ND"
                tip = "ND"
            Case Else

        End Select

        cbxTipo.ValordelControl = tip

        ' The Boolean Activo maps to the combo values "1" (True) or "0" (False).
        cbxEstado.ValordelControl = If(concepto.Activo, "1", "0")
        txbCuentaContable.ValordelControl = concepto.CuentaContable
        txbCuentaPresupuestal.ValordelControl = concepto.CuentaPresupuestal
        txbObservacion.ValordelControl = concepto.Observacion
        cbxOperativoFinanciero.ValordelControl = concepto.Clasificacion
        ChbTercero.IsChecked = concepto.RequiereTercero
        ChbCartera.IsChecked = concepto.RequiereCartera
        Chbanticipo.IsChecked = concepto.PermiteAnticipo
        txbEmpresa.ValordelControl = concepto.Empresa
        txbFuente.ValordelControl = concepto.FuentePto

    End Sub

    Private Sub btnLimpiar_Click(sender As Object, e As RoutedEventArgs)
        LimpiarCampos()
    End Sub

    ''' <summary>
    ''' Enables the delete button according to PuedeEliminarConceptos; it is called once, after
    ''' loading.
    ''' </summary>
    Private Sub ValidarTransaccion()
        If PuedeEliminarConceptos = False Then
            btnEliminar.IsEnabled = False
        Else
            btnEliminar.IsEnabled = True
        End If
    End Sub

    ''' <summary>
    ''' Selecting a row copies it into the form in edit mode and puts focus on the code field.
    ''' </summary>
    Private Sub gridListaConceptos_SeleccionaItem(sender As Object, e As EventArgs)
        If Not IsNothing(gridListaConceptos.ItemSeleccionado) Then
            SetConceptoActual = DirectCast(gridListaConceptos.ItemSeleccionado, ConceptoTesoreria)
            SetConcepto(SetConceptoActual)
            txbCodigo.Enfocar

        End If
    End Sub

    ''' <summary>
    ''' When focus leaves the account field, the chosen PlanDeCuentas sets the flags. Detalla "C"
    ''' checks cartera, EsdeAnticipos drives anticipo, and tercero is always checked. With no item
    ''' selected, the flags stay as they are.
    ''' </summary>
    Private Sub txbCuentaContable_SaleControl(sender As Object, e As EventArgs)
        Dim plan As PlanDeCuentas = DirectCast(txbCuentaContable.ItemSeleccionado, PlanDeCuentas)
        If Not IsNothing(plan) Then
            If plan.Detalla = "C" Then
                ChbCartera.IsChecked = True

            Else
                ChbCartera.IsChecked = False

            End If
            Chbanticipo.IsChecked = plan.EsdeAnticipos
            ChbTercero.IsChecked = True

        End If
    End Sub

    ''' <summary>
    ''' Moves focus straight to the save button after the budget source is entered.
    ''' </summary>
    Private Sub txbFuente_SaleControl(sender As Object, e As EventArgs)
        EnfocarControlAsync(btnGuardar)
    End Sub

    ''' <summary>
    ''' The loads run one after another, each awaited, under a single loading overlay. Each loader
    ''' reports its own failure in a message box and still completes, so the form finishes loading
    ''' even when some lists are empty.
    ''' </summary>
    Private Async Sub UserControl_Loaded(sender As Object, e As RoutedEventArgs)
        If cargoForm Then
            Return
        End If

        cbxEstado.ValordelControl = "1"

        Me.CargarImaganesFormulario()
        Me.CrearGrillaConcepto()

        PeldenixCargando.SetCargando(Me, "Cargando...")

        Await Me.CargarCuentasContables()
        Await Me.CargarCuentasPresupuestales()
        Await Me.CargarConceptos()
        Await Me.CargarEmpresas()
        Await CargarFuentesPresupuestales()
        PeldenixCargando.RemoveCargando(Me)

        ValidarTransaccion()

        txbCodigo.Enfocar()

        cargoForm = True
    End Sub

    Private Async Function CargarEmpresas() As Task(Of Boolean)

        ' The API call runs on a worker thread so the UI stays responsive. Item1 carries the call
        ' status and Item2 the data. An empty or missing list leaves txbEmpresa's current
        ' ListaDatos unchanged.
        Dim result = Await Task.Run(Function() ApiTesoreria.CargarEmpresas)
        If result.Item1.Resultado = ApiEstado.OK Then
            Dim Lista = result.Item2
            If Not IsNothing(Lista) AndAlso Lista.Count > 0 Then
                txbEmpresa.ListaDatos = Lista
            End If
        Else
            PeldenixMensaje.Mostrar(result.Item1.DetalleTexto, "Error consultando empresas", MessageBoxButton.OK, MessageBoxImage.Error)
        End If

        Return True

    End Function

    Private Async Function CargarCuentasContables() As Task(Of Boolean)

        ' The same list feeds the account lookup and ListaPlanCuentas.
        Dim result = Await Task.Run(Function() ApiContabilidad.GetPlanDeCuentas(Nothing, Nothing, Nothing, Nothing, True, Nothing, 0, Nothing, Nothing, Nothing, Nothing, Nothing))
        If result.Item1.Resultado = ApiEstado.OK Then
            txbCuentaContable.ListaDatos = result.Item2
            ListaPlanCuentas = result.Item2
        Else
            PeldenixMensaje.Mostrar(result.Item1.DetalleTexto, "Error consultando cuentas bancarias", MessageBoxButton.OK, MessageBoxImage.Error)
        End If

        Return True
    End Function

    Private Async Function CargarCuentasPresupuestales() As Task(Of Boolean)
        ' The result feeds both the lookup control and ListaPlanPresupuestal.
        Dim result = Await Task.Run(Function() ApiPresupuesto.GetCuentasPto(True, False))
        If result.Item1.Resultado = ApiEstado.OK Then
            txbCuentaPresupuestal.ListaDatos = result.Item2
            ListaPlanPresupuestal = result.Item2
        Else
            PeldenixMensaje.Mostrar(result.Item1.DetalleTexto, "Error Cargando Cuentas Presupuestales", MessageBoxButton.OK, MessageBoxImage.Error)
        End If
        Return True
    End Function

    Private Async Function CargarFuentesPresupuestales() As Task

        ' Unlike the other loaders, this one returns a plain Task, since the caller only awaits
        ' it.
        Dim result = Await Task.Run(Function() VelraRo.Seguridad.Seguridad.GetCatalogoFuentesEmpresa())
        If result.Item1.Resultado = ApiEstado.OK Then
            txbFuente.ListaDatos = result.Item2
        Else
            PeldenixMensaje.Mostrar(result.Item1.DetalleTexto, "Error Cargando Fuentes Presupuestales", MessageBoxButton.OK, MessageBoxImage.Error)
        End If

    End Function

    Private Async Function CargarConceptos() As Task(Of Boolean)

        ' Replaces ListaConceptos and rebinds the grid; this is also the refresh used after each
        ' save or delete. An empty result shows a red notification.
        Dim result = Await Task.Run(Function() ApiTesoreria.GetConceptos())
        If result.Item1.Resultado = ApiEstado.OK Then
            Me.ListaConceptos = result.Item2
            gridListaConceptos.Datos = Me.ListaConceptos
            If ListaConceptos.Count = 0 Then
                PeldenixNotificacion.Mostrar("No hay Conceptos.", "Tesoreria", , , Brushes.Red)
            End If
        Else
            PeldenixMensaje.Mostrar(result.Item1.DetalleTexto, "Error consultando los conceptos", MessageBoxButton.OK, MessageBoxImage.Error)
        End If

        Return True

    End Function

    ''' <summary>
    ''' Required fields under contenedorInfo are checked first. Editando then chooses between update
    ''' and insert; both branches send the same GetConcepto JSON. These API calls run directly on
    ''' the UI thread, unlike the loads.
    ''' </summary>
    Private Async Sub btnGuardar_Click(sender As Object, e As RoutedEventArgs)


        If Not ValidarControles(contenedorInfo) Then
            PeldenixMensaje.Mostrar("Existen campos obligatorios sin diligenciar.", "Validación", MessageBoxButton.OK, MessageBoxImage.Exclamation)
            Return
        End If

        If Me.Editando = True Then

            Dim data = GetConcepto()

            If IsNothing(data) Then
                Return
            End If

            Dim Resp = ApiTesoreria.SetActualizarConcepto(data)
            If Resp.Resultado = ApiEstado.OK Then
                ' Clearing before the reload drops edit mode, so the next save inserts unless a
                ' row is selected again.
                LimpiarCampos()
                PeldenixNotificacion.Mostrar("Concepto actualizado correctamente", "Tesoreria", , , Brushes.Green)
                PeldenixCargando.SetCargando(Me, "Cargando...")
                Await CargarConceptos()
                PeldenixCargando.RemoveCargando(Me)
            Else
                PeldenixMensaje.Mostrar(Resp.DetalleTexto, "Error")
            End If


        Else

            Dim data = GetConcepto()

            If IsNothing(data) Then
                Return
            End If

            Dim Resp = ApiTesoreria.SetInsertarConcepto(data)
            If Resp.Resultado = ApiEstado.OK Then
                LimpiarCampos()
                PeldenixNotificacion.Mostrar("Concepto guardado correctamente", "Tesoreria", , , Brushes.Green)
                PeldenixCargando.SetCargando(Me, "Cargando...")
                Await CargarConceptos()
                PeldenixCargando.RemoveCargando(Me)
            Else
                PeldenixMensaje.Mostrar(Resp.DetalleTexto, "Error")
            End If


        End If

    End Sub

    ''' <summary>
    ''' Deletes the concept currently in the form after a Yes/No confirmation; only its Id is sent.
    ''' </summary>
    Private Async Sub btnEliminar_Click(sender As Object, e As RoutedEventArgs)

        If IsNothing(Me.ConceptoActual) Then
            PeldenixNotificacion.Mostrar("Debe de seleccionar un concepto para poder eliminarlo.", "Tesoreria", , , Brushes.Red)
            Return
        End If

        Dim data = JsonConvert.SerializeObject(New With {
           .Id = Me.ConceptoActual.Id
        })

        If IsNothing(data) Then
            Return
        End If

        Dim Consulta As MessageBoxResult

        Consulta = PeldenixMensaje.Mostrar("¿Está seguro de que desea eliminar este concepto?", "Confirmar eliminación", MessageBoxButton.YesNo, MessageBoxImage.Question)
        ' Any answer other than Yes, including closing the dialog, cancels the delete.
        If Consulta <> MessageBoxResult.Yes Then
            Return
        End If

        ' On success the form is cleared and the grid reloaded, the same as after a save.
        Dim Resp = ApiTesoreria.SetEliminarConcepto(data)
        If Resp.Resultado = ApiEstado.OK Then
            LimpiarCampos()
            PeldenixNotificacion.Mostrar("Concepto eliminado correctamente", "Tesoreria", , , Brushes.Green)
            PeldenixCargando.SetCargando(Me, "Cargando...")
            Await CargarConceptos()
            PeldenixCargando.RemoveCargando(Me)
        Else
            PeldenixMensaje.Mostrar(Resp.DetalleTexto, "Error")
        End If


    End Sub

End Class
