' Lets the user browse, create and edit sales zones in a grid and a set of editors, with the
' country, department and municipality editors linked in a cascade. On its first load it fetches
' zones, countries, departments and municipalities one after another on background threads. It
' keeps the full department and municipality lists in memory and filters them each time the
' country or department changes. Choosing a grid row, or typing a number that already exists,
' loads that zone into the editors through SetZonas. The add button saves a zone built from the
' editors, then clears the form, reloads the grid and notifies other observers. As an observer,
' the control reloads its department or municipality list when those change elsewhere.
Imports System.ComponentModel
Imports System.Threading.Tasks
Imports System.Windows
Imports System.Windows.Controls
Imports System.Windows.Media.Imaging
Imports VelraRo
Imports ZalvaBex
Imports BelneLio
Imports MelnoLia
Imports AlbeNor

Public Class frmZonasVentas
    Inherits UserControl
    Implements IObserver
    ''' <summary>
    ''' Holds the zone whose department and municipality the cascade handlers restore. GetZona,
    ''' SetZonas and Limpiar replace it with another object rather than changing it.
    ''' </summary>
    Private ZonaActual As New ZalvaBex.ZonaVentas
    ''' <summary>
    ''' The flags start as True. ValidarTransacciones copies three of them onto controls, while
    ''' PuedeModificar is checked only at save time in BtnAgregar_Click.
    ''' </summary>
    <PermisoSistema(PermisosVentana.ZonasVentas_Consultar)> Private PuedeConsultar As Boolean = True
    <PermisoSistema(PermisosVentana.ZonasVentas_Crear)> Private PuedeCrear As Boolean = True
    <PermisoSistema(PermisosVentana.ZonasVentas_Modificar)> Private PuedeModificar As Boolean = True
    <PermisoSistema(PermisosVentana.ZonasVentas_Imprimir)> Private PuedeImprimir As Boolean = True
    ''' <summary>
    ''' Set at the end of UserControl_Loaded, so later Loaded events, which WPF raises each time the
    ''' control re-enters the visual tree, skip the whole setup.
    ''' </summary>
    Private cargoForm As Boolean
    ''' <summary>
    ''' These stay unfiltered and are never bound directly; the change handlers build per-country
    ''' and per-department subsets from them.
    ''' </summary>
    Private ListaDepartamentos As New List(Of BelneLio.Departamentos)
    Private ListaMunicipios As New List(Of BelneLio.Municipios)
    ''' <summary>
    ''' Holds the last zone list returned by the server, which the code uses to look up zones by
    ''' number and to decide whether a save is an edit.
    ''' </summary>
    Private ListaZonas As New List(Of ZalvaBex.ZonaVentas)

#Region "Metodos"

    ''' <summary>
    ''' The add button both creates and modifies zones, so it depends on PuedeCrear alone here; the
    ''' modify permission is enforced per save.
    ''' </summary>
    Private Sub ValidarTransacciones()
        btnAgregar.IsEnabled = PuedeCrear
        btnBuscar.IsEnabled = PuedeConsultar
        gridZonas.MostrarBotonImprimir = PuedeImprimir
    End Sub
    Private Sub CargarImagenesFormulario()
        ImgBtnLimpiar.Source = New BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/Limpiar_32x32.png", UriKind.Relative))
        ImgBtnAgregar.Source = New BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/Agregar_32x32.png", UriKind.Relative))
        ImgBtnBuscar.Source = New BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/Buscar_32x32.png", UriKind.Relative))
        ImgBtnSalir.Source = New BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/Cerrar_32x32.png", UriKind.Relative))
    End Sub

    ''' <summary>
    ''' Each Dato names a property on the bound ZonaVentas items, so renaming a property on that
    ''' type requires the same change here.
    ''' </summary>
    Private Sub CrearGrillaZonas()
        Dim ListaColumnas As New ListaColumnaGrilla From {
            New ColumnaGrilla With {.Dato = "Codigo", .Titulo = "Numero", .TipoDato = TipoDatoGrilla.Numero, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Center},
            New ColumnaGrilla With {.Dato = "Nombre", .Titulo = "Nombre", .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = HorizontalAlignment.Center, .AutoAncho = True},
            New ColumnaGrilla With {.Dato = "NombrePais", .Titulo = "Pais", .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = HorizontalAlignment.Center},
            New ColumnaGrilla With {.Dato = "NombreDepartamento", .Titulo = "Departamento", .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = HorizontalAlignment.Center},
            New ColumnaGrilla With {.Dato = "NombreMunicipio", .Titulo = "Municipio", .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = HorizontalAlignment.Center},
            New ColumnaGrilla With {.Dato = "Comentario", .Titulo = "Comentario", .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = HorizontalAlignment.Center},
            New ColumnaGrilla With {.Dato = "Estado", .Titulo = "Estado", .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Center}
        }
        gridZonas.Columnas = ListaColumnas
    End Sub

    ''' <summary>
    ''' This fills a new ZonaVentas, keeps it as ZonaActual and returns it, so the item held by
    ''' ListaZonas and the grid keeps its saved values until a save succeeds and the list reloads.
    ''' </summary>
    Private Function GetZona() As ZalvaBex.ZonaVentas
        ZonaActual = New ZalvaBex.ZonaVentas
        ZonaActual.Codigo = txbNumero.ValordelControl
        ZonaActual.Nombre = txbNombre.ValordelControl
        ZonaActual.Pais = txbPais.ValordelControl
        ZonaActual.Departamento = txbDepartamento.ValordelControl
        ZonaActual.Municipio = txbMunicipio.ValordelControl
        ZonaActual.Comentario = txbComentario.ValordelControl
        ZonaActual.Estado = cbxEstado.ValordelControl
        Return ZonaActual
    End Function

    Private Sub SetZonas(Zona As ZalvaBex.ZonaVentas)
        ' ZonaActual must be assigned before the country is set. TxbPais_CambioValor restores
        ' ZonaActual.Departamento and TxbDepartamento_CambioValor restores ZonaActual.Municipio.
        ' A country or department equal to the one shown fires no change event, so both are
        ' also run here.
        ZonaActual = Zona
        txbNumero.ValordelControl = ZonaActual.Codigo
        txbNombre.ValordelControl = ZonaActual.Nombre
        txbPais.ValordelControl = ZonaActual.Pais
        ' Order matters: the country handler must first select the restored department, because
        ' the department handler reads that selection to build the municipality list.
        TxbPais_CambioValor(Nothing, Nothing)
        TxbDepartamento_CambioValor(Nothing, Nothing)
        txbComentario.ValordelControl = ZonaActual.Comentario
        cbxEstado.ValordelControl = ZonaActual.Estado
    End Sub

    Private Sub GridZonas_SeleccionaItem(sender As Object, e As EventArgs)
        ' The selection can be empty, for example after the grid's data is replaced, and that case
        ' leaves the editors untouched.
        If Not IsNothing(gridZonas.ItemSeleccionado) Then
            ZonaActual = gridZonas.ItemSeleccionado
            SetZonas(ZonaActual)
        End If

    End Sub

    Private Sub TxbPais_CambioValor(sender As Object, e As DevExpress.Xpf.Editors.EditValueChangedEventArgs)
        ' Keeps only departments whose CodigoPais equals the chosen country's Codigo; for example,
        ' country 1 keeps just the departments with CodigoPais 1.
        Dim pis As BelneLio.Pais = txbPais.ItemSeleccionado
        If Not IsNothing(pis) Then
            Dim ListaDeps = ListaDepartamentos.Where(Function(d) d.CodigoPais = pis.Codigo).ToList
            txbDepartamento.ListaDatos = ListaDeps
            txbDepartamento.ValordelControl = ZonaActual.Departamento
            ' If the stored department does not belong to this country, no item matches, so the
            ' value is cleared rather than left as a code outside the list.
            If IsNothing(txbDepartamento.ItemSeleccionado) Then txbDepartamento.ValordelControl = Nothing
        Else
            ' Without a country the department is cleared. The municipality list is not rebuilt in
            ' this branch.
            txbDepartamento.ValordelControl = Nothing
        End If
    End Sub

    Private Sub TxbDepartamento_CambioValor(sender As Object, e As DevExpress.Xpf.Editors.EditValueChangedEventArgs)
        Dim depto As BelneLio.Departamentos = txbDepartamento.ItemSeleccionado
        If Not IsNothing(depto) Then
            ' Works like the country step one level down: it filters by CodigoDepartamento and
            ' then restores ZonaActual.Municipio only if it appears in the filtered list.
            Dim ListaMunis = ListaMunicipios.Where(Function(m) m.CodigoDepartamento = depto.CodigoDepartamento).ToList
            txbMunicipio.ListaDatos = ListaMunis
            txbMunicipio.ValordelControl = ZonaActual.Municipio
            If IsNothing(txbMunicipio.ItemSeleccionado) Then txbMunicipio.ValordelControl = Nothing
        Else
            txbMunicipio.ValordelControl = Nothing
        End If
    End Sub

    ''' <summary>
    ''' A positive number that matches a loaded zone loads it. A positive number with no match
    ''' leaves the typed values for entering a new zone. Text that is not a number, or that is zero
    ''' or negative, clears the field; for example "7" loads zone 7 if it exists, while "0" or "abc"
    ''' is erased.
    ''' </summary>
    Private Sub TxbNumero_SaleControl(sender As Object, e As EventArgs)
        Dim rtn As Integer = 0
        If Integer.TryParse(txbNumero.ValordelControl, rtn) AndAlso rtn > 0 Then
            ' If the zone load failed or has not run, no lookup happens and the number stays as
            ' typed.
            If ListaZonas.Count > 0 Then
                Dim Zon = ListaZonas.Find(Function(z) z.Codigo = rtn)
                If Not IsNothing(Zon) Then
                    ZonaActual = Zon
                    SetZonas(ZonaActual)
                End If
            End If
        Else
            txbNumero.ValordelControl = Nothing
        End If
    End Sub
    Private Sub Limpiar()
        ' Replaced first, so any cascade handler that fires while the editors clear reads an empty
        ' zone.
        ZonaActual = New ZalvaBex.ZonaVentas
        txbNumero.ValordelControl = Nothing
        txbNombre.ValordelControl = Nothing
        txbPais.ValordelControl = Nothing
        txbDepartamento.ValordelControl = Nothing
        txbMunicipio.ValordelControl = Nothing
        txbComentario.ValordelControl = Nothing
        ' "V" matches the default state set in UserControl_Loaded.
        cbxEstado.ValordelControl = "V"
        txbNumero.Enfocar()
    End Sub

#End Region

#Region "Transacciones"

    Private Sub BtnLimpiar_Click(sender As Object, e As RoutedEventArgs)
        Limpiar()
    End Sub

    Private Sub GridZonas_PresionaBotonExportar(sender As Object, e As CancelEventArgs)
        gridZonas.ExportarExcel("", Nothing)
    End Sub

    Private Sub BtnSalir_Click(sender As Object, e As RoutedEventArgs)
        AlbeNor.PeldenixVentana.Cerrar(Nothing, Me)
    End Sub

#End Region

#Region "Tareas Asincronicas"

    ''' <summary>
    ''' Each loader runs the API call off the UI thread and assigns the result after the await, back
    ''' on the UI thread. It returns True even on error, in which case it shows a message and keeps
    ''' the previous list.
    ''' </summary>
    Private Async Function CargarPaises() As Task(Of Boolean)
        Dim rta = Await Task.Run(Function() ApiGeneral.GetPaises(""))
        If rta.Item1.Resultado = ApiEstado.OK Then
            txbPais.ListaDatos = rta.Item2
        Else
            PeldenixMensaje.Mostrar(rta.Item1.DetalleTexto, "Error consultando Paises", MessageBoxButton.OK, MessageBoxImage.Error)
        End If
        Return True
    End Function
    Private Async Function CargarDepartamentos() As Task(Of Boolean)
        Dim rta = Await Task.Run(Function() ApiGeneral.GetDepartamentos("", ""))
        If rta.Item1.Resultado = ApiEstado.OK Then
            ListaDepartamentos = rta.Item2
        Else
            PeldenixMensaje.Mostrar(rta.Item1.DetalleTexto, "Error consultando Departamentos", MessageBoxButton.OK, MessageBoxImage.Error)
        End If
        Return True
    End Function
    Private Async Function CargarMunicipios() As Task(Of Boolean)
        Dim rta = Await Task.Run(Function() ApiGeneral.GetMunicipios("", "", ""))
        If rta.Item1.Resultado = ApiEstado.OK Then
            ListaMunicipios = rta.Item2
        Else
            PeldenixMensaje.Mostrar(rta.Item1.DetalleTexto, "Error consultando Municipios", MessageBoxButton.OK, MessageBoxImage.Error)
        End If
        Return True
    End Function

    ''' <summary>
    ''' On success it replaces both ListaZonas and the grid data, so later lookups and edit
    ''' detection use the fresh list.
    ''' </summary>
    Private Async Function CargarZonas() As Task(Of Boolean)
        Dim rta = Await Task.Run(Function() ApiFacturacion.GetZonaVentas(0, Nothing))
        If rta.Item1.Resultado = ApiEstado.OK Then
            ListaZonas = rta.Item2
            gridZonas.Datos = ListaZonas
        Else
            PeldenixMensaje.Mostrar(rta.Item1.DetalleTexto, "Error consultando Zonas", MessageBoxButton.OK, MessageBoxImage.Error)
        End If
        Return True
    End Function

    Private Async Sub BtnBuscar_Click(sender As Object, e As RoutedEventArgs)
        'Consultar las Zonas existentes
        PeldenixCargando.SetCargando(Me, "Cargando Zonas...")
        Await CargarZonas()
        PeldenixCargando.RemoveCargando(Me)
    End Sub

    Private Async Sub BtnAgregar_Click(sender As Object, e As RoutedEventArgs)
        Dim zon As ZalvaBex.ZonaVentas = GetZona()
        ' The save counts as an edit when the code is already in ListaZonas. For example, with
        ' zones 1, 2 and 3 loaded, number 2 is an edit that needs PuedeModificar, while number 4
        ' is a creation.
        Dim EditMode As Boolean = ListaZonas.Where(Function(Z) Z.Codigo = zon.Codigo).Count > 0
        If EditMode And PuedeModificar = False Then
            PeldenixMensaje.Mostrar("Transaccion no autorizada (3304) no se puede modificar Zona.", "Error", MessageBoxButton.OK, MessageBoxImage.Error)
            Exit Sub
        End If

        PeldenixCargando.SetCargando(Me, "Guardando...")
        Dim rta = Await Task.Run(Function() ApiFacturacion.GuardarZonasVentas(zon))
        ' The overlay is removed before the result is checked, so both the success message and the
        ' error message appear without it.
        PeldenixCargando.RemoveCargando(Me)
        If rta.Item1.Resultado = ApiEstado.OK Then
            ' The form is cleared before the grid reloads, and observers are notified only after
            ' the new list is in place.
            Limpiar()
            'Refrescamos la lista de las zonas
            Await CargarZonas()
            Observable.Notify(TiposEventosObservables.ActualizarZonasVenta)
            PeldenixMensaje.Mostrar("Datos guardados Correctamente", "Guardado correcto", MessageBoxButton.OK, MessageBoxImage.Information)
        Else
            PeldenixMensaje.Mostrar(rta.Item1.DetalleTexto, "Error al guardar", MessageBoxButton.OK, MessageBoxImage.Error)
        End If
    End Sub

    Private Async Sub GridZonas_PresionaBotonImprimir(sender As Object, e As CancelEventArgs)
        ' Datos stays Nothing until a zone load succeeds, and in that case printing does nothing.
        If Not IsNothing(gridZonas.Datos) Then
            PeldenixCargando.SetCargando(Me, "Preparando La Impresión del Documento...")
            Dim Xr = Await ReportHelper.GetReporteFromGrilla(gridZonas, "Listado de Zonas para Ventas", Nothing, False, "", Nothing, Nothing)
            PeldenixCargando.RemoveCargando(Me)
            PeldenixRptVisualizar.PrevisualizarReporte(Xr, Nothing, True)
        End If
    End Sub

#End Region

    ''' <summary>
    ''' Loads run one after another under a single overlay whose text changes at each step. The
    ''' control attaches as an observer only after all four loads have finished, and permissions are
    ''' applied last.
    ''' </summary>
    Private Async Sub UserControl_Loaded(sender As Object, e As RoutedEventArgs)
        If cargoForm Then Exit Sub
        ' Moving focus from the comment field to the add button lets keyboard entry end at the
        ' save action.
        txbComentario.ControlDestinoFoco = btnAgregar
        CargarImagenesFormulario()
        CrearGrillaZonas()
        'Cargar las Zonas
        PeldenixCargando.SetCargando(Me, "Cargando Zonas...")
        Await CargarZonas()
        'Cargar los Paises
        PeldenixCargando.SetText("Cargando Paises...", Me)
        Await CargarPaises()
        'Cargar los Departamentos
        PeldenixCargando.SetText("Cargando Departamentos...", Me)
        Await CargarDepartamentos()
        'Cargar los Municipios
        PeldenixCargando.SetText("Cargando Municipios...", Me)
        Await CargarMunicipios()
        PeldenixCargando.RemoveCargando(Me)
        'Inicializar valores y controles
        VelraRo.Observable.Attach(Me)
        txbNumero.Enfocar()
        cbxEstado.SelectedValue = "V"
        ValidarTransacciones()
        cargoForm = True
    End Sub

    'Recibe eventos reportados por el observable
    Public Async Sub UpdateFromObservable(tipoEvento As TiposEventosObservables) Implements IObserver.UpdateFromObservable
        Select Case tipoEvento
            Case TiposEventosObservables.ActualizarDepartamentos
                Await CargarDepartamentos()
            Case TiposEventosObservables.ActualizarMunicipios
                Await CargarMunicipios()
        End Select
    End Sub
End Class
