' Runs a WPF user control for recording extrajudicial obligations and sending them to the treasury
' API. On its first load it fetches third parties, offices, obligation types, states, saved
' obligations and treasury concepts, one after another, and fills the lookups and the grid. The
' edit area is written into the shared ObligacionExtActual, which is then appended to the grid's
' backing list or merged into an existing row. Every added or edited row also goes into
' obligacionesNuevas, and both save paths send that list and no other. The control also serves as
' an IFormularioDinamico workflow step: Inicializar loads rows from a JSON context, ObtenerDatos
' hands the rows back, and Guardar saves them through ObtenerDatosSinId.
Imports System.Windows
Imports System.Windows.Media
Imports System.Windows.Media.Imaging
Imports DevExpress.Xpf.Bars
Imports DevExpress.Xpf.Docking
Imports MaterialDesignThemes.Wpf
Imports Newtonsoft.Json.Linq
Imports VelraRo
Imports VelraRo.Seguridad
Imports ElreNor
Imports BelneLio
Imports SolvoTra
Imports AlbeNor
Imports DevExpress.XtraReports.UI
Imports MelnoLia

Public Class frmObligacionExtrajudicial
    Implements IFormularioDinamico
    ''' <summary>
    ''' Set to True only after the whole load sequence in UserControl_Loaded finishes. Later Loaded
    ''' events then only reconfigure the logger and return without fetching the lookups again.
    ''' </summary>
    Dim CargoForm As Boolean
    Dim listaOficinas As New List(Of Oficina)
    ''' <summary>
    ''' The obligation the edit area is bound to. After a grid selection it is the selected row
    ''' object itself, so GetObligacionExt writes straight into that row. Limpiar detaches it by
    ''' putting a fresh instance in its place.
    ''' </summary>
    Dim ObligacionExtActual As New ObligacionExtrajudicial
    Dim ListaTerceros As New List(Of ClientesEstabConsulta)
    Dim ListaTipoObligacion As New List(Of TipoObligacion)
    Dim ListaEstadosObl As New List(Of EstadoObligacion)
    Dim cargandoDatos As Boolean = False
    ''' <summary>
    ''' These lists hold the last result sets passed to the report builders. Each report button
    ''' replaces its own list just before it builds the report.
    ''' </summary>
    Public listaHistorialPagos As New List(Of ObligacionConPagosReporte)
    Public listaPagosPorTercero As New List(Of PagosPorTerceroReporte)
    ''' <summary>
    ''' The grid's backing list. CargarObligacionesExt, Inicializar and CargarObligacionesTramite
    ''' put the same list object into gridListaObligacionesExt.Datos, so rows appended here show in
    ''' the grid after RefrescarDatos.
    ''' </summary>
    Public listaObligacionesExt As New List(Of ObligacionExtrajudicial)
    Public listaObligacionesVencer As New List(Of ObligacionesVencerReporte)
    Dim ListaConceptos As New List(Of ConceptoTesoreria)
    ''' <summary>
    ''' Rows added or edited since the last save or refresh. Both save paths send this list. When it
    ''' is non-empty, exiting or refreshing asks for confirmation first. Deleting a row also takes
    ''' it out of this list.
    ''' </summary>
    Dim obligacionesNuevas As New List(Of ObligacionExtrajudicial)

    Public Event FormularioCargado As EventHandler Implements IFormularioDinamico.FormularioCargado

    ''' <summary>
    ''' True while a grid row is loaded for editing. It sends btnAgregarObl to ActualizarObligacion
    ''' instead of AgregarNuevaObligacion. Limpiar and ActualizarObligacion reset it.
    ''' </summary>
    Private editando As Boolean = False

    ''' <summary>
    ''' Set to True by Inicializar when the control runs as a workflow step, and back to False on
    ''' exit. While it is True, btnAdjuntar does not reload obligations from the server.
    ''' </summary>
    Public Property ModoTramite As Boolean = False

    ''' <summary>
    ''' Kept in a field so UserControl_UnLoaded can close the attachment window if it is still open.
    ''' </summary>
    Private frmEmbargo As frmAdjuntarEmbargo
    ''' <summary>
    ''' Sends AppLogger output to the treasury log endpoint, tagged with the logged-in user's login.
    ''' It runs on every Loaded event, before the CargoForm check.
    ''' </summary>
    Private Sub SetLogger()
        AppLogger.Configure(New ApiAppLogWriter("/Tesoreria/SetTesoreria.asmx/GuardarLog"), Parametros.UsuarioIngreso.Login)
    End Sub

    ''' <summary>
    ''' The relative pack URIs resolve against resources inside the AlbeNor assembly, so these icon
    ''' files must be embedded there.
    ''' </summary>
    Private Sub CargarImagenesFormulario()
        btnLimpiar.Icono = New BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/Limpiar_32x32.png", UriKind.Relative))
        btnSalir.Icono = New BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/Cerrar_32x32.png", UriKind.Relative))
        btnGuardar.Icono = New BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/Guardar_32x32.png", UriKind.Relative))
        btnRefrescar.Icono = New BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/Refrescar_32x32.png", UriKind.Relative))
        btnImprimir.Icono = New BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/Imprimir_32x32.png", UriKind.Relative))
    End Sub

    ''' <summary>
    ''' Builds the fixed obligation columns first and then appends whatever columns the grid already
    ''' declares, so the fixed columns come first. The Id column is present but hidden, so rows keep
    ''' it without showing it.
    ''' </summary>
    Private Sub CrearGrillaObligacionesExt()
        Dim Columnas As New ListaColumnaGrilla
        Columnas.Add(New ColumnaGrilla With {.Dato = "IdObligacionExtrajudicial", .Visible = False, .Titulo = "Id", .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Left, .AutoAncho = True})
        Columnas.Add(New ColumnaGrilla With {.Dato = "NumObligacion", .Titulo = "Número", .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Left})
        Columnas.Add(New ColumnaGrilla With {.Dato = "Oficina", .Titulo = "Oficina", .TipoDato = TipoDatoGrilla.Numero, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Left})
        Columnas.Add(New ColumnaGrilla With {.Dato = "NombreTercero", .Titulo = "Tercero", .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Left})
        Columnas.Add(New ColumnaGrilla With {.Dato = "NombreTipoObligacion", .Titulo = "Tipo obligación", .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Left, .AutoAncho = True})
        Columnas.Add(New ColumnaGrilla With {.Dato = "ValorObligacion", .Titulo = "Valor Obligación", .TipoDato = TipoDatoGrilla.Moneda, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Left, .AutoAncho = True})
        Columnas.Add(New ColumnaGrilla With {.Dato = "TotalPagado", .Titulo = "Total pagado", .TipoDato = TipoDatoGrilla.Moneda, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Left, .AutoAncho = True})
        Columnas.Add(New ColumnaGrilla With {.Dato = "SaldoPendiente", .Titulo = "Saldo pendiente", .TipoDato = TipoDatoGrilla.Moneda, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Left, .AutoAncho = True})
        Columnas.Add(New ColumnaGrilla With {.Dato = "EstadoNombre", .Titulo = "Estado", .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Left, .AutoAncho = True})
        Columnas.Add(New ColumnaGrilla With {.Dato = "FechaAcuerdo", .Titulo = "Fecha Acuerdo", .TipoDato = TipoDatoGrilla.Fecha, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Left, .AutoAncho = True})
        Columnas.Add(New ColumnaGrilla With {.Dato = "FechaVencimiento", .Titulo = "Fecha Vencimiento", .TipoDato = TipoDatoGrilla.Fecha, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Left, .AutoAncho = True})

        For Each item In gridListaObligacionesExt.Columnas
            Columnas.Add(item)
        Next
        gridListaObligacionesExt.Columnas = Columnas
    End Sub

    ''' <summary>
    ''' Loads the selected row into the edit area and switches the add button to its update
    ''' appearance and behaviour. A cleared selection changes nothing.
    ''' </summary>
    Private Sub gridListaObligacionesExt_SeleccionaItem(sender As Object, e As EventArgs)
        If Not IsNothing(gridListaObligacionesExt.ItemSeleccionado) Then
            ObligacionExtActual = DirectCast(gridListaObligacionesExt.ItemSeleccionado, ObligacionExtrajudicial)
            SetObligacionExtActual(ObligacionExtActual)
            btnAgregarObl.Content = "ACTUALIZAR"
            btnAgregarObl.Background = Brushes.Gray
            editando = True
        End If
    End Sub

    ''' <summary>
    ''' Copies the control values into ObligacionExtActual rather than into a new object, and
    ''' returns that same object; btnAgregarObl ignores the return value and reads the field.
    ''' Oficina and both third-party fields go through CInt, so those controls need values
    ''' convertible to Integer. DocumentoAdjunto is not read from any control and keeps what the
    ''' object already had. EnTramite is forced to True here, and ObtenerDatosSinId later sets it to
    ''' False.
    ''' </summary>
    Private Function GetObligacionExt()
        ObligacionExtActual.Oficina = CInt(txbOficina.ValordelControl)
        ObligacionExtActual.Tercero = CInt(txbTercero.ValordelControl)
        ObligacionExtActual.CodTipoObligacion = txbTipoObligacion.ValordelControl
        ObligacionExtActual.NumObligacion = txbNumObligacion.ValordelControl
        ObligacionExtActual.FechaAcuerdo = txbFechaAcuerdo.ValordelControl
        ObligacionExtActual.FechaVencimiento = txbFechaVencimiento.ValordelControl
        ObligacionExtActual.ValorObligacion = txbValorObligacion.ValordelControl
        ObligacionExtActual.TotalPagado = txbTotalPagado.ValordelControl
        ObligacionExtActual.SaldoPendiente = txbSaldoPendiente.ValordelControl
        ObligacionExtActual.Descripcion = txbDescripcion.ValordelControl
        ObligacionExtActual.Observaciones = txbObservaciones.ValordelControl
        ObligacionExtActual.UsuarioCrea = Parametros.UsuarioIngreso.Login
        ObligacionExtActual.CodConceptoTesoreria = txbConceptoTesoreria.ValordelControl
        ObligacionExtActual.UsuarioCrea = Parametros.UsuarioIngreso.Login
        ObligacionExtActual.EstadoCodigo = cbxEstadoObligacion.ValordelControl
        ObligacionExtActual.TerceroBeneficiario = CInt(txbTerceroBeneficiario.ValordelControl)
        ObligacionExtActual.EnTramite = True

        Return ObligacionExtActual
    End Function

    ''' <summary>
    ''' Empties the edit area and sets both dates to today instead of leaving them blank.
    ''' txbTipoObligacion is not reset, so the last chosen type carries over to the next entry. It
    ''' then reapplies the single-office and single-default-concept preselection, restores the add
    ''' button styling and ends edit mode.
    ''' </summary>
    Private Sub Limpiar()
        txbOficina.ValordelControl = Nothing
        txbTercero.ValordelControl = Nothing
        txbTerceroBeneficiario.ValordelControl = Nothing
        txbNumObligacion.ValordelControl = Nothing
        txbFechaAcuerdo.ValordelControl = Date.Today
        txbFechaVencimiento.ValordelControl = Date.Today
        txbValorObligacion.ValordelControl = Nothing
        txbTotalPagado.ValordelControl = Nothing
        txbSaldoPendiente.ValordelControl = Nothing
        txbDescripcion.ValordelControl = Nothing
        txbObservaciones.ValordelControl = Nothing
        cbxEstadoObligacion.ValordelControl = Nothing
        txbConceptoTesoreria.ValordelControl = Nothing

        ' Replacing the object detaches the edit area from the last selected row, so later writes
        ' from GetObligacionExt no longer change that grid row.
        ObligacionExtActual = New ObligacionExtrajudicial()
        ' An office is preselected only when the company has exactly one. With two or more offices
        ' the field stays empty.
        If listaOficinas.Count = 1 Then
            Dim UnicaOficina = listaOficinas.First()
            txbOficina.ValordelControl = UnicaOficina.Codigo
        End If
        ' ListaConceptos is empty until loaded. Only concepts with Tipo "D" are default
        ' candidates, and one is pre-selected only when exactly one exists.
        Dim ListaConceptosDefault = ListaConceptos.Where(Function(c) c.Tipo = "D").ToList()
        If ListaConceptosDefault.Count = 1 Then
            Dim UnicoConcepto = ListaConceptosDefault.First()
            txbConceptoTesoreria.ValordelControl = UnicoConcepto.Codigo
        End If
        txbOficina.ListaDatos = listaOficinas
        btnAgregarObl.Content = "AGREGAR"
        btnAgregarObl.Background = New BrushConverter().ConvertFromString("#2196F3")
        editando = False
    End Sub

    ''' <summary>
    ''' Calls Limpiar first so that defaults and the button state are reset, and only then binds the
    ''' given object and fills the controls from it. The object is the grid row itself, not a copy.
    ''' </summary>
    Private Sub SetObligacionExtActual(Obligacion As ObligacionExtrajudicial)
        Limpiar()

        ObligacionExtActual = Obligacion
        txbOficina.ValordelControl = ObligacionExtActual.Oficina
        txbTercero.ValordelControl = ObligacionExtActual.Tercero
        txbTipoObligacion.ValordelControl = ObligacionExtActual.CodTipoObligacion
        txbNumObligacion.ValordelControl = ObligacionExtActual.NumObligacion
        cbxEstadoObligacion.ValordelControl = ObligacionExtActual.EstadoCodigo
        txbFechaAcuerdo.ValordelControl = ObligacionExtActual.FechaAcuerdo
        txbFechaVencimiento.ValordelControl = ObligacionExtActual.FechaVencimiento
        cargandoDatos = True
        txbValorObligacion.ValordelControl = ObligacionExtActual.ValorObligacion
        txbTotalPagado.ValordelControl = ObligacionExtActual.TotalPagado
        txbSaldoPendiente.ValordelControl = ObligacionExtActual.SaldoPendiente
        cargandoDatos = False
        txbDescripcion.ValordelControl = ObligacionExtActual.Descripcion
        txbObservaciones.ValordelControl = ObligacionExtActual.Observaciones
        txbConceptoTesoreria.ValordelControl = ObligacionExtActual.CodConceptoTesoreria
        txbTerceroBeneficiario.ValordelControl = ObligacionExtActual.TerceroBeneficiario

        ' Third parties are matched by Identificacion against the numeric Tercero code. When
        ' ListaTerceros has no match, for example because loading it failed, the row keeps
        ' whatever name it already had.
        Dim terceroDeObligacion = ListaTerceros.FirstOrDefault(Function(t) t.Identificacion = ObligacionExtActual.Tercero)
        Dim terceroBeneficiarioDeObligacion = ListaTerceros.FirstOrDefault(Function(t) t.Identificacion = ObligacionExtActual.TerceroBeneficiario)

        If terceroDeObligacion IsNot Nothing Then
            ObligacionExtActual.NombreTercero = terceroDeObligacion.Nombre
        End If
        If terceroBeneficiarioDeObligacion IsNot Nothing Then
            ObligacionExtActual.NombreTerceroBeneficiario = terceroBeneficiarioDeObligacion.Nombre
        End If
    End Sub

    ''' <summary>
    ''' Walks the whole visual tree under grid and marks every empty mandatory PeldenixTexto or
    ''' PeldenixBusq instead of stopping at the first one, so all missing fields are highlighted at
    ''' once. Returns True only when none is empty.
    ''' </summary>
    Private Function ValidarControles(grid As DependencyObject) As Boolean
        Dim TieneError = False
        For i = 0 To VisualTreeHelper.GetChildrenCount(grid) - 1
            Dim child = VisualTreeHelper.GetChild(grid, i)
            If TypeOf child Is PeldenixTexto Then
                Dim c = CType(child, PeldenixTexto)
                If c.EsObligatorio Then
                    ' A value made only of whitespace counts as empty.
                    If String.IsNullOrWhiteSpace(c.ValordelControl) Then
                        c.TieneErrorControl = True
                        TieneError = True
                    End If
                End If
            ElseIf TypeOf child Is PeldenixBusq Then
                Dim c = CType(child, PeldenixBusq)
                If c.EsObligatorio Then
                    If String.IsNullOrWhiteSpace(c.ValordelControl) Then
                        c.TieneErrorControl = True
                        TieneError = True
                    End If
                End If
            ElseIf TypeOf child Is PeldenixTexto AndAlso CType(child, PeldenixTexto).ModoComboBox Then
                Dim c = CType(child, PeldenixTexto)
                If c.EsObligatorio Then
                    If String.IsNullOrWhiteSpace(c.ValordelControl) Then
                        c.TieneErrorControl = True
                        TieneError = True
                    End If
                End If
            End If

            ' Recurses into any child that has children of its own, including controls already
            ' checked, so nested inputs are reached. A failure in a subtree sets TieneError but
            ' does not stop the loop.
            If VisualTreeHelper.GetChildrenCount(child) > 0 Then
                If Not ValidarControles(child) Then
                    TieneError = True
                End If
            End If
        Next
        Return Not TieneError
    End Function

    Private Sub btnEliminar_Click(sender As Object, e As RoutedEventArgs)

    End Sub

    Private Sub btnLimpiar_Click(sender As Object, e As RoutedEventArgs)
        Limpiar()
    End Sub

    ''' <summary>
    ''' With pending rows the user must confirm before exiting; answering No keeps the form open.
    ''' Otherwise workflow mode is cleared and the hosting window is closed.
    ''' </summary>
    Private Sub btnSalir_Click(sender As Object, e As RoutedEventArgs)
        If obligacionesNuevas IsNot Nothing AndAlso obligacionesNuevas.Count > 0 Then
            Dim res = AlbeNor.PeldenixMensaje.Mostrar("Hay obligaciones que aún no han sido guardadas. ¿Desea continuar?", "Confirmación", MessageBoxButton.YesNo, MessageBoxImage.Question)
            If res = MessageBoxResult.No Then
                Return
            End If
        End If
        ModoTramite = False
        PeldenixVentana.Cerrar(Nothing, Me)
    End Sub

    Private Sub btnDefinirPlanCuotas_Click(sender As Object, e As RoutedEventArgs)

    End Sub

    ''' <summary>
    ''' Recomputes the outstanding balance whenever the paid amount changes, once both amounts are
    ''' present. For any type code other than "EM", a paid amount above the value is rejected.
    ''' Example: value 1000 and paid 1200 with a non-"EM" type gives a warning, paid reset to 0 and
    ''' balance 1000. With "EM" the same input gives a balance of -200. Paid 300 gives 700 whatever
    ''' the type.
    ''' </summary>
    Private Sub txbValorPagado_CambioTexto(sender As Object, e As DevExpress.Xpf.Editors.EditValueChangedEventArgs)
        Dim valorObligacion = txbValorObligacion.ValordelControl
        Dim valorPagado = txbTotalPagado.ValordelControl

        If valorObligacion IsNot Nothing AndAlso valorPagado IsNot Nothing Then
            If txbTipoObligacion.ValordelControl <> "EM" AndAlso valorPagado > valorObligacion Then
                AlbeNor.PeldenixMensaje.Mostrar("El total pagado no puede ser mayor al valor de la obligación.", "Validación", MessageBoxButton.OK, MessageBoxImage.Warning)
                txbTotalPagado.ValordelControl = 0
                txbSaldoPendiente.ValordelControl = valorObligacion
                Return
            End If

            txbSaldoPendiente.ValordelControl = valorObligacion - valorPagado
        End If
    End Sub

    Private Sub txbTipoObligacion_CambioValor(sender As Object, e As DevExpress.Xpf.Editors.EditValueChangedEventArgs)

    End Sub

    ''' <summary>
    ''' Entry point of the workflow step. It clears the grid and the pending rows first, so stale
    ''' rows disappear even when no context is given, and then turns on workflow mode.
    ''' </summary>
    Public Sub Inicializar(contexto As Object, NombrePaso As String) Implements IFormularioDinamico.Inicializar
        obligacionesNuevas.Clear()
        gridListaObligacionesExt.Datos = Nothing
        listaObligacionesExt.Clear()
        gridListaObligacionesExt.RefrescarDatos()

        ModoTramite = True
        If contexto IsNot Nothing Then
            ' The context can be a JSON array of obligations or a single JSON object. Any other
            ' type adds no rows, but the grid is still rebound to the empty list.
            Dim arregloJson As JArray = TryCast(contexto, JArray)
            If arregloJson Is Nothing Then
                Dim jObjecto As JObject = TryCast(contexto, JObject)
                If jObjecto IsNot Nothing Then
                    Dim ObligacionTramite = jObjecto.ToObject(Of ObligacionExtrajudicial)()
                    listaObligacionesExt.Add(ObligacionTramite)
                End If
            Else
                Dim listaObligaciones = arregloJson.ToObject(Of List(Of ObligacionExtrajudicial))
                If listaObligaciones IsNot Nothing Then
                    For Each obl In listaObligaciones
                        listaObligacionesExt.Add(obl)
                    Next
                End If
            End If

            gridListaObligacionesExt.Datos = listaObligacionesExt
            gridListaObligacionesExt.RefrescarDatos()
            obligacionesNuevas = New List(Of ObligacionExtrajudicial)

            ' Only rows flagged Nuevo in the context count as unsaved, so they trigger the exit
            ' prompt and are sent on save.
            For Each obl In listaObligacionesExt
                If obl.Nuevo Then
                    obligacionesNuevas.Add(obl)
                End If
            Next
        End If
    End Sub

    ''' <summary>
    ''' Recibe una lista de ObligacionExtrajudicial desde el contexto.
    ''' </summary>
    Public Sub CargarObligacionesTramite(lista As List(Of ObligacionExtrajudicial))
        ' Takes the caller's list as the backing list by reference, without copying it. Later adds
        ' and deletes in the grid change that same list.
        listaObligacionesExt = lista
        gridListaObligacionesExt.Datos = listaObligacionesExt
        gridListaObligacionesExt.RefrescarDatos()
    End Sub

    ''' <summary>
    ''' Always reports the step as valid. Field checks happen only when a row is added, through
    ''' ValidarControles.
    ''' </summary>
    Public Function EsValido() As Boolean Implements IFormularioDinamico.EsValido
        Return True
    End Function

    Private Sub IFormularioDinamico_Limpiar() Implements IFormularioDinamico.Limpiar
        Limpiar()
    End Sub

    ''' <summary>
    ''' Returns the grid's own row list after clearing Nuevo on every row, or Nothing when the grid
    ''' is empty. Once Nuevo is cleared, deleting such a row no longer discards its attachments, and
    ''' btnGuardar no longer treats it as new.
    ''' </summary>
    Public Function ObtenerDatos() As Object Implements IFormularioDinamico.ObtenerDatos
        Dim Lista = gridListaObligacionesExt.Datos

        If Lista IsNot Nothing AndAlso Lista.Count > 0 Then
            For Each item In Lista
                If item.Nuevo Then
                    item.Nuevo = False
                End If
            Next
            Return Lista
        End If
        Return Nothing
    End Function

    ''' <summary>
    ''' Used by the workflow save. Every grid row has its Id cleared, is marked EnTramite = False,
    ''' and is appended to obligacionesNuevas unless it is already there.
    ''' </summary>
    Private Function ObtenerDatosSinId() As Object
        Dim Lista = gridListaObligacionesExt.Datos

        If Lista IsNot Nothing AndAlso Lista.Count > 0 Then
            For Each item In Lista
                ' Ids and EnTramite are changed on the grid rows themselves, so after this call
                ' the visible rows no longer carry their Ids either.
                item.IdObligacionExtrajudicial = Nothing
                item.EnTramite = False
                ' Rows are matched by reference because every Id was just cleared, and comparing
                ' Ids would make all rows look like duplicates.
                If Not obligacionesNuevas.Any(Function(o) o Is item) Then
                    obligacionesNuevas.Add(item)
                End If
            Next
            Return obligacionesNuevas
        End If
        Return Nothing
    End Function

    ''' <summary>
    ''' Hides the standalone action buttons for workflow use, where saving goes through
    ''' IFormularioDinamico.Guardar, and pins the remaining action panel to the top.
    ''' </summary>
    Public Sub DeshabilitarControles() Implements IFormularioDinamico.DeshabilitarControles
        btnGuardar.Visibility = Visibility.Collapsed
        btnSalir.Visibility = Visibility.Collapsed
        btnRefrescar.Visibility = Visibility.Collapsed
        btnImprimir.Visibility = Visibility.Collapsed
        StackPanelAccionesFormulario.VerticalAlignment = VerticalAlignment.Top
    End Sub

    ''' <summary>
    ''' Checks the order of conditions: mandatory fields first, then the paid-versus-value rule, and
    ''' only then copies the form into ObligacionExtActual. Because of that order, a rejected entry
    ''' leaves the current object unchanged.
    ''' </summary>
    Private Sub btnAgregarObl_Click(sender As Object, e As RoutedEventArgs)
        If Not ValidarControles(gridParamsObligacion) Then
            AlbeNor.PeldenixMensaje.Mostrar("Complete los campos obligatorios.", "Validación", MessageBoxButton.OK, MessageBoxImage.Exclamation)
            Return
        End If

        ' This check resets the obligation value, not the paid amount, unlike the paid-amount
        ' change handler. Example: value 500 and paid 600 with a non-"EM" type gives a warning,
        ' value 0 and an empty balance, and nothing is added.
        If txbTipoObligacion.ValordelControl <> "EM" AndAlso txbTotalPagado.ValordelControl > txbValorObligacion.ValordelControl Then
            AlbeNor.PeldenixMensaje.Mostrar("El valor pagado no puede ser mayor al valor de la obligación.", "Validación", MessageBoxButton.OK, MessageBoxImage.Warning)
            txbValorObligacion.ValordelControl = 0
            txbSaldoPendiente.ValordelControl = Nothing
            Return
        End If

        GetObligacionExt()
        If editando Then
            ' Actualizar obligación existente
            ActualizarObligacion()
        Else
            ' Agregar obligación nueva
            AgregarNuevaObligacion()
        End If
    End Sub

    ''' <summary>
    ''' Gives the new row a GUID as a temporary Id, so later edits, deletes and attachment cleanup
    ''' can find it before it is saved. It then resolves every display name from the loaded lookups
    ''' and appends the row to both the backing list and the pending list. Finally it clears the
    ''' form for the next entry.
    ''' </summary>
    Private Sub AgregarNuevaObligacion()
        ' An existing Id means the current object already came from the grid. It is reported as
        ' already added instead of being added a second time.
        If ObligacionExtActual.IdObligacionExtrajudicial Is Nothing Then
            With ObligacionExtActual
                .Nuevo = True
                .IdObligacionExtrajudicial = Guid.NewGuid.ToString

                Dim terceroDeObligacion = ListaTerceros.FirstOrDefault(Function(t) t.Identificacion = ObligacionExtActual.Tercero)
                Dim terceroBeneficiarioDeObligacion = ListaTerceros.FirstOrDefault(Function(t) t.Identificacion = ObligacionExtActual.TerceroBeneficiario)
                Dim tipoOblicacionDeObligacion = ListaTipoObligacion.FirstOrDefault(Function(t) t.Codigo = ObligacionExtActual.CodTipoObligacion)
                Dim estadoDeObligacion = ListaEstadosObl.FirstOrDefault(Function(t) t.Codigo = ObligacionExtActual.EstadoCodigo)
                Dim conceptoTesoreriaDeObligacion = ListaConceptos.FirstOrDefault(Function(t) t.Codigo = ObligacionExtActual.CodConceptoTesoreria)

                If terceroDeObligacion IsNot Nothing Then
                    .NombreTercero = terceroDeObligacion.Nombre
                End If
                If terceroBeneficiarioDeObligacion IsNot Nothing Then
                    .NombreTerceroBeneficiario = terceroBeneficiarioDeObligacion.Nombre
                End If
                If tipoOblicacionDeObligacion IsNot Nothing Then
                    .NombreTipoObligacion = tipoOblicacionDeObligacion.Nombre
                End If
                If estadoDeObligacion IsNot Nothing Then
                    .EstadoNombre = estadoDeObligacion.Nombre
                End If
                If conceptoTesoreriaDeObligacion IsNot Nothing Then
                    .NombreConceptoTesoreria = conceptoTesoreriaDeObligacion.Nombre
                End If

                listaObligacionesExt.Add(ObligacionExtActual)
                gridListaObligacionesExt.Datos = listaObligacionesExt
                gridListaObligacionesExt.RefrescarDatos()
                obligacionesNuevas.Add(ObligacionExtActual)
                Limpiar()

                If listaOficinas.Count = 1 Then
                    Dim UnicaOficina = listaOficinas.First()
                    txbOficina.ValordelControl = UnicaOficina.Codigo
                End If
                txbOficina.ListaDatos = listaOficinas

            End With
        Else
            AlbeNor.PeldenixNotificacion.Mostrar("La obligación ya está agregada", "Obligaciones extrajudiciales")
        End If
    End Sub

    ''' <summary>
    ''' Looks for the row by Id in the pending list first, so a row edited twice is not queued
    ''' twice. Example: a saved row with Id 17 that is not yet pending is found in the backing list,
    ''' updated and appended to the pending list. Editing it again finds it among the pending rows
    ''' and only updates it. If the Id is in neither list, nothing is copied, but the form is still
    ''' cleared.
    ''' </summary>
    Private Sub ActualizarObligacion()
        Dim obligacionNueva = obligacionesNuevas.FirstOrDefault(Function(o) o.IdObligacionExtrajudicial = ObligacionExtActual.IdObligacionExtrajudicial)

        If obligacionNueva IsNot Nothing Then
            ActualizarPropiedadesObligacion(obligacionNueva)
            gridListaObligacionesExt.RefrescarDatos()
        Else
            Dim obligacionExistente = listaObligacionesExt.FirstOrDefault(Function(o) o.IdObligacionExtrajudicial = ObligacionExtActual.IdObligacionExtrajudicial)

            If obligacionExistente IsNot Nothing Then
                ActualizarPropiedadesObligacion(obligacionExistente)
                gridListaObligacionesExt.RefrescarDatos()

                obligacionesNuevas.Add(obligacionExistente)
            End If
        End If
        editando = False
        Limpiar()
    End Sub

    ''' <summary>
    ''' Copies the editable fields and the attachment reference from ObligacionExtActual. Id, Nuevo
    ''' and EnTramite are left alone, so the destination keeps its identity and status. When the
    ''' destination is the same instance as ObligacionExtActual, as after a grid selection, the copy
    ''' changes nothing and only the name refresh has an effect.
    ''' </summary>
    Private Sub ActualizarPropiedadesObligacion(obligacionDestino As ObligacionExtrajudicial)
        If obligacionDestino IsNot Nothing Then
            obligacionDestino.NumObligacion = ObligacionExtActual.NumObligacion
            obligacionDestino.Oficina = ObligacionExtActual.Oficina
            obligacionDestino.Tercero = ObligacionExtActual.Tercero
            obligacionDestino.CodTipoObligacion = ObligacionExtActual.CodTipoObligacion
            obligacionDestino.ValorObligacion = ObligacionExtActual.ValorObligacion
            obligacionDestino.EstadoCodigo = ObligacionExtActual.EstadoCodigo
            obligacionDestino.TotalPagado = ObligacionExtActual.TotalPagado
            obligacionDestino.SaldoPendiente = ObligacionExtActual.SaldoPendiente
            obligacionDestino.FechaAcuerdo = ObligacionExtActual.FechaAcuerdo
            obligacionDestino.FechaVencimiento = ObligacionExtActual.FechaVencimiento
            obligacionDestino.CodConceptoTesoreria = ObligacionExtActual.CodConceptoTesoreria
            obligacionDestino.Descripcion = ObligacionExtActual.Descripcion
            obligacionDestino.Observaciones = ObligacionExtActual.Observaciones
            obligacionDestino.TerceroBeneficiario = ObligacionExtActual.TerceroBeneficiario
            obligacionDestino.DocumentoAdjunto = ObligacionExtActual.DocumentoAdjunto

            ActualizarNombresDescriptivos(obligacionDestino)
        End If
    End Sub

    ''' <summary>
    ''' Turns the state, concept, both third parties and the type code into display names. A code
    ''' with no match in its lookup leaves the previous name in place.
    ''' </summary>
    Private Sub ActualizarNombresDescriptivos(obligacion As ObligacionExtrajudicial)
        Dim estadoDeObligacion = ListaEstadosObl.FirstOrDefault(Function(t) t.Codigo = obligacion.EstadoCodigo)
        Dim conceptoTesoreriaDeObligacion = ListaConceptos.FirstOrDefault(Function(t) t.Codigo = obligacion.CodConceptoTesoreria)
        Dim terceroDeObligacion = ListaTerceros.FirstOrDefault(Function(t) t.Identificacion = obligacion.Tercero)
        Dim terceroBeneficiarioDeObligacion = ListaTerceros.FirstOrDefault(Function(t) t.Identificacion = obligacion.TerceroBeneficiario)
        Dim tipoOblicacionDeObligacion = ListaTipoObligacion.FirstOrDefault(Function(t) t.Codigo = obligacion.CodTipoObligacion)

        If estadoDeObligacion IsNot Nothing Then
            obligacion.EstadoNombre = estadoDeObligacion.Nombre
        End If
        If conceptoTesoreriaDeObligacion IsNot Nothing Then
            obligacion.NombreConceptoTesoreria = conceptoTesoreriaDeObligacion.Nombre
        End If
        If terceroDeObligacion IsNot Nothing Then
            obligacion.NombreTercero = terceroDeObligacion.Nombre
        End If
        If terceroBeneficiarioDeObligacion IsNot Nothing Then
            obligacion.NombreTerceroBeneficiario = terceroBeneficiarioDeObligacion.Nombre
        End If
        If tipoOblicacionDeObligacion IsNot Nothing Then
            obligacion.NombreTipoObligacion = tipoOblicacionDeObligacion.Nombre
        End If
    End Sub

    ''' <summary>
    ''' Deletes the selected row only after confirmation, and only if it is still in the grid
    ''' source. It is removed from the grid source and the pending list. The removal is local and
    ''' makes no API call.
    ''' </summary>
    Private Sub btnEliminarObl_Click(sender As Object, e As RoutedEventArgs)
        ObligacionExtActual = gridListaObligacionesExt.ItemSeleccionado
        Dim result = PeldenixMensaje.Mostrar($"¿Está seguro de eliminar esta obligación?{vbCrLf} Al eliminarla, no será incluida cuando se guarden los datos.", "Confirmar eliminación", MessageBoxButton.YesNo, MessageBoxImage.Question)

        If result = MessageBoxResult.Yes Then
            Dim gridSource = gridListaObligacionesExt.Datos
            If gridSource IsNot Nothing AndAlso gridSource.Contains(ObligacionExtActual) Then
                gridSource.Remove(ObligacionExtActual)
                obligacionesNuevas.Remove(ObligacionExtActual)

                ' Only rows that have never been saved discard their attachments, which
                ' AdjuntosManager keys by the temporary GUID Id.
                If ObligacionExtActual.Nuevo Then
                    AdjuntosManager.Instance.Eliminar(ObligacionExtActual.IdObligacionExtrajudicial)
                End If

                gridListaObligacionesExt.Datos = gridSource
                gridListaObligacionesExt.RefrescarDatos()

                If listaOficinas.Count = 1 Then
                    Dim UnicaOficina = listaOficinas.First()
                    txbOficina.ValordelControl = UnicaOficina.Codigo
                End If
                txbOficina.ListaDatos = listaOficinas
            End If
        End If
        Limpiar()
    End Sub

    Public Sub ModoLectura() Implements IFormularioDinamico.ModoLectura

    End Sub

    ''' <summary>
    ''' Recomputes the balance when the value changes, without the paid-over-value check done in the
    ''' paid-amount handler. Example: value 1000 and paid 250 gives 750. An empty value leaves the
    ''' balance untouched.
    ''' </summary>
    Private Sub txbValorObligacion_CambioTexto(sender As Object, e As DevExpress.Xpf.Editors.EditValueChangedEventArgs)
        Dim valorObligacion = txbValorObligacion.ValordelControl
        Dim valorPagado = txbTotalPagado.ValordelControl

        If valorObligacion IsNot Nothing Then
            txbSaldoPendiente.ValordelControl = valorObligacion - valorPagado
        End If
    End Sub

    ''' <summary>
    ''' Closes the attachment window if it is still open when the control leaves the visual tree.
    ''' </summary>
    Private Sub UserControl_UnLoaded(sender As Object, e As RoutedEventArgs) Handles Me.Unloaded
        If frmEmbargo IsNot Nothing Then
            PeldenixVentana.Cerrar(Nothing, frmEmbargo)
        End If
    End Sub


    ''' <summary>
    ''' Sets a fixed keyboard path: leaving the due date moves focus to the state combo, and leaving
    ''' the state combo moves it to the description.
    ''' </summary>
    Private Sub txbFechaVencimiento_SaleControl(sender As Object, e As EventArgs)
        cbxEstadoObligacion.Enfocar()
    End Sub

    Private Sub cbxEstadoObligacion_SaleControl(sender As Object, e As EventArgs)
        txbDescripcion.Enfocar()
    End Sub

    ''' <summary>
    ''' The logger is set on every load; the rest runs only once. The loads are awaited one at a
    ''' time on the UI thread. Third parties must come before obligations, because
    ''' CargarObligacionesExt fills NombreTercero from ListaTerceros. Each loader reports its own
    ''' API error and returns True, so a failed status does not stop the sequence.
    ''' </summary>
    Private Async Sub UserControl_Loaded(sender As Object, e As RoutedEventArgs)
        SetLogger()
        If CargoForm Then Return

        CargarImagenesFormulario()
        CrearGrillaObligacionesExt()

        AlbeNor.PeldenixCargando.SetCargando(Me, "Cargando terceros...")
        Await CargarTerceros()

        AlbeNor.PeldenixCargando.SetText("Cargando oficinas...", Me)
        Await CargarOficinas()

        AlbeNor.PeldenixCargando.SetText("Cargando tipos de obligaciones...", Me)
        Await CargarTiposObligaciones()

        AlbeNor.PeldenixCargando.SetText("Cargando estados...", Me)
        Await CargarEstados()

        AlbeNor.PeldenixCargando.SetText("Cargando obligaciones extrajudiciales...", Me)
        Await CargarObligacionesExt()

        AlbeNor.PeldenixCargando.SetText("Cargando conceptos...", Me)
        Await CargarConceptos()

        AlbeNor.PeldenixCargando.RemoveCargando(Me)

        CargoForm = True

        ' Raised only after every lookup has loaded, so a host can wait for it before calling
        ' Inicializar or filling data.
        RaiseEvent FormularioCargado(Me, EventArgs.Empty)

        txbOficina.Enfocar()
    End Sub

    ''' <summary>
    ''' Queries the offices of the logged-in company on a worker thread. An OK status with an empty
    ''' list keeps the previous office list. An error status shows DetalleTexto. The result is
    ''' always True.
    ''' </summary>
    Private Async Function CargarOficinas() As Task(Of Boolean)
        Dim consultaOficinas = Await Task.Run(Function() GetOficinasPorEmpresa(Parametros.EmpresaIngreso.Codigo, Parametros.EmpresaIngreso.Guid))
        If consultaOficinas.Item1.Resultado = ApiEstado.OK Then
            Dim ListaOfi = consultaOficinas.Item2
            If ListaOfi IsNot Nothing AndAlso ListaOfi.Count > 0 Then
                listaOficinas = ListaOfi

                If listaOficinas.Count = 1 Then
                    Dim UnicaOficina = listaOficinas.First()
                    txbOficina.ValordelControl = UnicaOficina.Codigo
                End If
                txbOficina.ListaDatos = listaOficinas
            End If
        Else
            PeldenixMensaje.Mostrar(consultaOficinas.Item1.DetalleTexto, "Error consultando las oficinas", MessageBoxButton.OK, MessageBoxImage.Error)
        End If
        Return True
    End Function

    Private Async Function CargarTiposObligaciones() As Task(Of Boolean)
        Dim consultaTiposObligaciones = Await Task.Run(Function() ApiTesoreria.CargarTiposObligacion)
        If consultaTiposObligaciones.Item1.Resultado = ApiEstado.OK Then
            txbTipoObligacion.ListaDatos = consultaTiposObligaciones.Item2
            Me.ListaTipoObligacion = consultaTiposObligaciones.Item2

            ' Preselects the type whose code is "EM", the same code that lifts the paid-over-value
            ' limit in the amount checks.
            txbTipoObligacion.ValordelControl = Me.ListaTipoObligacion.FirstOrDefault(Function(x) x.Codigo = "EM").Codigo
        Else
            PeldenixMensaje.Mostrar(consultaTiposObligaciones.Item1.DetalleTexto, "Error consultando los tipos de obligaciones", MessageBoxButton.OK, MessageBoxImage.Error)
        End If

        Return True
    End Function
    ''' <summary>
    ''' On an OK status with a list, the server list becomes the backing list and the grid source.
    ''' Only NombreTercero is resolved here; other names stay as the API returned them. A Nothing
    ''' list shows a notification and keeps the current grid.
    ''' </summary>
    Private Async Function CargarObligacionesExt() As Task(Of Boolean)
        Dim consultaObligacionesExt = Await Task.Run(Function() ApiTesoreria.CargarObligacionesExtrajudiciales)
        If consultaObligacionesExt.Item1.Resultado = ApiEstado.OK Then
            Dim ListaObl = consultaObligacionesExt.Item2
            If ListaObl IsNot Nothing Then
                listaObligacionesExt = ListaObl

                If ListaObl IsNot Nothing Then
                    For Each oblExt In ListaObl
                        Dim terceroDeObligacion = ListaTerceros.FirstOrDefault(Function(t) t.Identificacion = oblExt.Tercero)
                        If terceroDeObligacion IsNot Nothing Then
                            oblExt.NombreTercero = terceroDeObligacion.Nombre
                        End If
                    Next
                End If

                gridListaObligacionesExt.Datos = consultaObligacionesExt.Item2
            Else
                PeldenixNotificacion.Mostrar("No hay obligaciones extrajudiciales", "Obligaciones extrajudiciales")
            End If
        Else
            PeldenixMensaje.Mostrar(consultaObligacionesExt.Item1.DetalleTexto, "Error consultando los obligaciones extrajudiciales", MessageBoxButton.OK, MessageBoxImage.Error)
        End If
        Return True
    End Function

    Public Async Function CargarTerceros() As Task(Of Boolean)
        Try
            Dim ListaTer As List(Of ClientesEstabConsulta)
            ' Failures here arrive as exceptions rather than as a status tuple. On failure
            ' ListaTerceros stays empty, and the name lookups elsewhere read it.
            ListaTer = Await Task.Run(Function() ApiGeneral.GetTercerosConEstabLiteBD())

            Me.ListaTerceros = ListaTer
            txbTercero.ListaDatos = ListaTer
            txbTerceroBeneficiario.ListaDatos = ListaTer
        Catch ex As Exception
            PeldenixMensaje.Mostrar(ex.Message, "Error cargando Terceros", MessageBoxButton.OK, MessageBoxImage.Error)
        End Try
        Return True
    End Function

    ''' <summary>
    ''' The states feed both the combo and ListaEstadosObl, which the name lookups read.
    ''' </summary>
    Private Async Function CargarEstados() As Task(Of Boolean)
        Dim consultaEstados = Await Task.Run(Function() ApiTesoreria.CargarEstadosObligacion)
        If consultaEstados.Item1.Resultado = ApiEstado.OK Then
            cbxEstadoObligacion.ItemsSource = consultaEstados.Item2

            Me.ListaEstadosObl = consultaEstados.Item2
        Else
            PeldenixMensaje.Mostrar(consultaEstados.Item1.DetalleTexto, "Error consultando los estados de la obligación", MessageBoxButton.OK, MessageBoxImage.Error)
        End If
        Return True
    End Function

    ''' <summary>
    ''' Keeps the full concept list in ListaConceptos for name lookups, but offers only concepts
    ''' with Tipo "D" in the control. Example: three concepts with one Tipo "D" preselect that
    ''' concept as the only choice. Two of Tipo "D" offer both with no preselection. Zero concepts
    ''' shows a red notification.
    ''' </summary>
    Private Async Function CargarConceptos() As Task(Of Boolean)
        Dim consultaConceptos = Await Task.Run(Function() ApiTesoreria.GetConceptos)
        If consultaConceptos.Item1.Resultado = ApiEstado.OK Then
            ListaConceptos = consultaConceptos.Item2
            txbConceptoTesoreria.ListaDatos = ListaConceptos

            Dim ListaConceptosDefault = ListaConceptos.Where(Function(c) c.Tipo = "D").ToList()

            If ListaConceptosDefault.Count = 1 Then
                Dim UnicoConcepto = ListaConceptosDefault.First()
                txbConceptoTesoreria.ValordelControl = UnicoConcepto.Codigo
            End If

            ' Replaces the full list assigned above, so users cannot pick concepts of other types.
            txbConceptoTesoreria.ListaDatos = ListaConceptosDefault

            If consultaConceptos.Item2.Count = 0 Then
                PeldenixNotificacion.Mostrar("No hay Conceptos.", "Tesoreria", 3, Nothing, Brushes.Red)
            End If
        Else
            PeldenixMensaje.Mostrar(consultaConceptos.Item1.DetalleTexto, "Error consultando los conceptos", MessageBoxButton.OK, MessageBoxImage.Error)
        End If
        Return True
    End Function

    ''' <summary>
    ''' Discards pending rows after confirmation and reloads only the obligations. Offices, third
    ''' parties, types, states and concepts are not fetched again.
    ''' </summary>
    Private Async Sub btnRefrescar_Click(sender As Object, e As RoutedEventArgs)
        If obligacionesNuevas IsNot Nothing AndAlso obligacionesNuevas.Count > 0 Then
            Dim res = AlbeNor.PeldenixMensaje.Mostrar("Hay obligaciones que aún no han sido guardadas. ¿Desea continuar?", "Confirmación", MessageBoxButton.YesNo, MessageBoxImage.Question)
            If res = MessageBoxResult.No Then
                Return
            End If
        End If

        Limpiar()
        obligacionesNuevas.Clear()
        AlbeNor.PeldenixCargando.SetCargando(Me, "Cargando...")
        Await CargarObligacionesExt()
        AlbeNor.PeldenixCargando.RemoveCargando(Me)
    End Sub

    ''' <summary>
    ''' Only obligacionesNuevas is sent, not the whole grid. On success the pending list and the
    ''' form are cleared and the obligations are reloaded from the server, so saved rows come back
    ''' with server data.
    ''' </summary>
    Private Async Sub btnGuardar_Click(sender As Object, e As RoutedEventArgs)
        ' New rows lose their temporary GUID here, before the request. If the save fails it is
        ' put back.
        Dim lstCast = gridListaObligacionesExt.Datos

        If lstCast IsNot Nothing AndAlso lstCast.Count > 0 Then
            ' Remembers each new row with its GUID. Example: rows with GUIDs g1 and g2 go out with
            ' empty Ids, and if the save fails they get g1 and g2 back so edits and attachments
            ' can still find them.
            Dim idsTemporales As New List(Of KeyValuePair(Of ObligacionExtrajudicial, Object))
            For Each item In lstCast
                If item.Nuevo Then
                    idsTemporales.Add(New KeyValuePair(Of ObligacionExtrajudicial, Object)(item, item.IdObligacionExtrajudicial))
                    item.IdObligacionExtrajudicial = Nothing
                End If
            Next


            If obligacionesNuevas.Count > 0 Then
                AlbeNor.PeldenixCargando.SetCargando(Me, "Guardando obligación...")
                Dim ResApi = Await Task.Run(Function() ApiTesoreria.GuardarObligacionExt(obligacionesNuevas))

                AlbeNor.PeldenixCargando.RemoveCargando(Me)

                If ResApi.Resultado = ApiEstado.OK Then
                    obligacionesNuevas.Clear()
                    Limpiar()
                    Await CargarObligacionesExt()

                    AlbeNor.PeldenixNotificacion.Mostrar($"Obligación guardada correctamente", "Obligaciones extrajudiciales ", 3, Nothing, Brushes.Green)
                Else
                    For Each par In idsTemporales
                        par.Key.IdObligacionExtrajudicial = par.Value
                    Next
                    AlbeNor.PeldenixMensaje.Mostrar(ResApi.DetalleTexto, "Error", MessageBoxButton.OK, MessageBoxImage.Error)
                End If
            Else
                AlbeNor.PeldenixNotificacion.Mostrar("No hay obligaciones para guardar", "Obligaciones extrajudiciales ")
            End If

            'Limpiamos
            ObligacionExtActual = New ObligacionExtrajudicial
        Else
            AlbeNor.PeldenixNotificacion.Mostrar("No hay obligaciones para guardar", "Obligaciones extrajudiciales ")
        End If
    End Sub

    ''' <summary>
    ''' Opens the attachment window for the selected row and passes it the row object. Outside
    ''' workflow mode, a row that is already saved triggers a reload from the server. New rows and
    ''' workflow rows stay as they are in memory.
    ''' </summary>
    Private Async Sub btnAdjuntar_Click(sender As Object, e As RoutedEventArgs)
        ObligacionExtActual = gridListaObligacionesExt.ItemSeleccionado

        frmEmbargo = New frmAdjuntarEmbargo With {.ObligacionExtActual = ObligacionExtActual}
        PeldenixVentana.Mostrar(frmEmbargo, "Embargo", Me, 200, 800)

        If Not ModoTramite Then
            If Not ObligacionExtActual.Nuevo Then
                Await CargarObligacionesExt()
            End If
        End If
        Limpiar()
    End Sub

    ''' <summary>
    ''' Prints the whole backing list and builds the report on a worker thread. An empty list does
    ''' nothing.
    ''' </summary>
    Private Async Sub btnImprimir_Click(sender As Object, e As RoutedEventArgs)
        If listaObligacionesExt IsNot Nothing AndAlso listaObligacionesExt.Count > 0 Then
            SetCargando(Me, "Preparando el reporte de obligaciones...")
            Dim rptObligaciones As XtraReport = Await Task.Run(Function() ReportControllerTesoreria.ImprimirObligacionesExt(Parametros.GetReportSesion, listaObligacionesExt))
            RemoveCargando(Me)
            PeldenixRptVisualizar.PrevisualizarReporte(rptObligaciones)
        End If
    End Sub

    ''' <summary>
    ''' Fetches the payment history for the selected row's Id. Only the first returned entry decides
    ''' whether there are payments, but the report receives the whole list. An OK status with an
    ''' empty list shows nothing.
    ''' </summary>
    Private Async Sub btnHistorialPagos_Click(sender As Object, e As RoutedEventArgs)
        ObligacionExtActual = gridListaObligacionesExt.ItemSeleccionado

        Dim consultaPago = Await Task.Run(Function() ApiTesoreria.CargarHistorialPagosObligacion(ObligacionExtActual.IdObligacionExtrajudicial))

        If consultaPago.Item1.Resultado = ApiEstado.OK Then
            Dim ListaHist = consultaPago.Item2
            If ListaHist IsNot Nothing AndAlso ListaHist.Count > 0 Then
                Dim ObligacionConPagos = ListaHist.First()
                If ObligacionConPagos.Pagos IsNot Nothing AndAlso ObligacionConPagos.Pagos.Count > 0 Then
                    SetCargando(Me, "Preparando el historial de pagos de la obligación...")
                    listaHistorialPagos = ListaHist
                    Dim rptObligaciones As XtraReport = Await Task.Run(Function() ReportControllerTesoreria.ImprimirHistorialPagosObligacion(Parametros.GetReportSesion, listaHistorialPagos))
                    RemoveCargando(Me)
                    PeldenixRptVisualizar.PrevisualizarReporte(rptObligaciones)
                Else
                    PeldenixNotificacion.Mostrar("La obligación no tiene pagos registrados", "Obligaciones extrajudiciales ")
                End If
            End If
        Else
            PeldenixMensaje.Mostrar(consultaPago.Item1.DetalleTexto, "Error el historial de pagos de la obligación", MessageBoxButton.OK, MessageBoxImage.Error)
        End If
        ' Detaches the edit area from the row that was looked up.
        ObligacionExtActual = New ObligacionExtrajudicial()
    End Sub

    ''' <summary>
    ''' Uses the third party of whatever ObligacionExtActual holds, usually the row last selected,
    ''' not a separate selection. Every returned payment gets that same name because all of them
    ''' belong to one third party. An empty result shows nothing.
    ''' </summary>
    Private Async Sub btnPagosPorTercero_Click(sender As Object, e As RoutedEventArgs)
        Dim consultaPagosPorTercero = Await Task.Run(Function() ApiTesoreria.CargarPagosPorTercero(ObligacionExtActual.Tercero))

        If consultaPagosPorTercero.Item1.Resultado = ApiEstado.OK Then
            Dim Listapagosterc = consultaPagosPorTercero.Item2
            If Listapagosterc IsNot Nothing AndAlso Listapagosterc.Count > 0 Then
                Dim terceroDeObligacion = ListaTerceros.FirstOrDefault(Function(t) t.Identificacion = ObligacionExtActual.Tercero)

                If terceroDeObligacion IsNot Nothing Then
                    For Each oblExt In Listapagosterc
                        oblExt.NombreTercero = terceroDeObligacion.Nombre
                    Next
                End If
                listaPagosPorTercero = Listapagosterc
                SetCargando(Me, "Preparando los pagos por tercero...")
                Dim rptPagosPorTercero As XtraReport = Await Task.Run(Function() ReportControllerTesoreria.ImprimirPagosPorTercero(Parametros.GetReportSesion, listaPagosPorTercero))
                RemoveCargando(Me)
                PeldenixRptVisualizar.PrevisualizarReporte(rptPagosPorTercero)
                Exit Sub
            End If
        Else
            PeldenixMensaje.Mostrar(consultaPagosPorTercero.Item1.DetalleTexto, "Error los pagos por tercero", MessageBoxButton.OK, MessageBoxImage.Error)
        End If
    End Sub

    ''' <summary>
    ''' Takes no filter and fills each row's third-party name from ListaTerceros before building the
    ''' report.
    ''' </summary>
    Private Async Sub btnObligacionesAVencer_Click(sender As Object, e As RoutedEventArgs)
        Dim consultaObligacionesVencer = Await Task.Run(Function() ApiTesoreria.CargarObligacionesAVencer())

        If consultaObligacionesVencer.Item1.Resultado = ApiEstado.OK Then
            Dim ListaOblVen = consultaObligacionesVencer.Item2
            If ListaOblVen IsNot Nothing AndAlso ListaOblVen.Count > 0 Then
                For Each oblExt In ListaOblVen
                    Dim terceroDeObligacion = ListaTerceros.FirstOrDefault(Function(t) t.Identificacion = oblExt.Tercero)
                    If terceroDeObligacion IsNot Nothing Then
                        oblExt.NombreTercero = terceroDeObligacion.Nombre
                    End If
                Next
                listaObligacionesVencer = ListaOblVen
                SetCargando(Me, "Preparando las obligaciones a vencer...")
                Dim rptObVencer As XtraReport = Await Task.Run(Function() ReportControllerTesoreria.ImprimirObligacionesVencer(Parametros.GetReportSesion, listaObligacionesVencer))
                RemoveCargando(Me)
                PeldenixRptVisualizar.PrevisualizarReporte(rptObVencer)
                Exit Sub
            End If
        Else
            PeldenixMensaje.Mostrar(consultaObligacionesVencer.Item1.DetalleTexto, "Error consultando las obligaciones a vencer", MessageBoxButton.OK, MessageBoxImage.Error)
        End If
    End Sub

    ''' <summary>
    ''' Workflow save. ObtenerDatosSinId clears Ids and EnTramite on every grid row and gathers them
    ''' with the pending rows. Returns False when there is nothing to save or the API reports an
    ''' error, and True on success.
    ''' </summary>
    Public Async Function Guardar() As Task(Of Boolean) Implements IFormularioDinamico.Guardar
        Dim lObl = ObtenerDatosSinId()

        If lObl IsNot Nothing AndAlso lObl.Count > 0 Then
            SetCargando(Me, "guardando obligaciones...")
            Dim respuesta = Await Task.Run(Function() ApiTesoreria.GuardarObligacionExt(lObl))

            RemoveCargando(Me)

            If respuesta.Resultado = ApiEstado.OK Then
                Limpiar()
                ' Rebinds the grid to the same in-memory rows instead of reloading them from the
                ' server.
                CargarObligacionesTramite(listaObligacionesExt)
                obligacionesNuevas.Clear()

                PeldenixNotificacion.Mostrar($"Obligación guardada correctamente", "Obligaciones extrajudiciales ", 3, Nothing, Brushes.Green)
            Else
                PeldenixMensaje.Mostrar(respuesta.DetalleTexto, "Error", MessageBoxButton.OK, MessageBoxImage.Error)
                Return False
            End If
        Else
            PeldenixNotificacion.Mostrar("No hay obligaciones para guardar", "Obligaciones extrajudiciales ")
            Return False
        End If
        Return True
    End Function

End Class
