' A window for creating and editing price lists, with the existing lists in one grid and the
' offices assigned to the list being edited in another. On load it sets up both grids, fetches the
' price lists and the office catalog from the API in the background, and then registers as an
' observer. Picking a row copies that list into the controls through SetListaPrecioActual and
' remembers it. On save, GetListaActual rebuilds a ListaPrecios from the controls and
' validarTieneError checks it. After a successful save, the form clears itself, reloads the lists
' and notifies other observers.
Imports System.ComponentModel
Imports System.Windows
Imports System.Windows.Input
Imports System.Windows.Media.Imaging

Imports VelraRo
Imports ZalvaBex

Imports DevExpress.Xpf.Grid
Imports AlbeNor
Imports MelnoLia
Imports DevExpress.XtraPrinting
Imports DevExpress.XtraReports.UI

Public Class frmListaPreciosCreacion
    Implements IObserver
    ''' <summary>
    ''' Office catalog from the last successful CargarlistaOficinas; SetOficinas looks up names here
    ''' and the office code box offers these entries.
    ''' </summary>
    Dim listaOficinas As New List(Of Oficina)

    ''' <summary>
    ''' List last picked in the existing-lists grid; only its NumeroLista is reused by
    ''' GetListaActual, so a save targets that list until Limpiar replaces it with a new
    ''' ListaPrecios.
    ''' </summary>
    Dim listaPrecioActual As New ListaPrecios
    ''' <summary>
    ''' Working set of offices for the list being edited, bound to the offices grid;
    ''' GetOficinasTexto serializes it and ValidarListaPredeterminada reads it.
    ''' </summary>
    Dim OficinasAsigEnListaActual As New List(Of Oficina)

    ''' <summary>
    ''' Both permission flags start True; transacciones applies them to buttons, and
    ''' validarTieneError checks PuedeModificar again before a save.
    ''' </summary>
    <PermisoSistema(3103)> Private PuedeImprimirExportar As Boolean = True
    <PermisoSistema(3101)> Private PuedeModificar As Boolean = True
    ''' <summary>
    ''' Set once the first Loaded pass finishes, so a later Loaded event does not add columns, menu
    ''' items or the observer registration a second time.
    ''' </summary>
    Private cargoForm As Boolean

    Public Sub New()
        ' Llamada necesaria para el diseñador.
        InitializeComponent()
    End Sub

#Region " Creacion/Carga Objetos en Memoria y Controles "

    ''' <summary>
    ''' Applies the permission flags to the export and add-office buttons; UserControl_Loaded calls
    ''' it only after both loads finish.
    ''' </summary>
    Private Sub transacciones()
        btnExportar.IsEnabled = PuedeImprimirExportar
        btnAgregarOficina.IsEnabled = PuedeModificar
    End Sub
    ''' <summary>
    ''' Loads button icons as relative pack URIs from the AlbeNor assembly's resources.
    ''' </summary>
    Private Sub CargarImagenes()
        ImgBtnLimpiar.Source = New BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/" + "Acciones/Limpiar_32x32.png", UriKind.Relative))
        ImgBtnGuardar.Source = New BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/" + "Acciones/Guardar_32x32.png", UriKind.Relative))
        ImgBtnImprimir.Source = New BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/" + "Acciones/Imprimir_32x32.png", UriKind.Relative))
        ImgBtnExportar.Source = New BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/" + "Acciones/ExportExcel_32x32.png", UriKind.Relative))
        ImgBtnEliminar.Source = New BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/" + "Acciones/Eliminar_32x32.png", UriKind.Relative))
        ImgBtnSalir.Source = New BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/" + "Acciones/Cerrar_32x32.png", UriKind.Relative))
    End Sub

    ''' <summary>
    ''' Each Dato names a ListaPrecios property the column binds to; the Oficinas column shows
    ''' OficinasAsignadas as its raw comma-separated codes.
    ''' </summary>
    Private Sub CrearGridListaPrecios()
        Dim ListaDeColumnas As New ListaColumnaGrilla()
        ListaDeColumnas.Add(New ColumnaGrilla With {.Dato = "NumeroLista", .Titulo = "Codigo", .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Center})
        ListaDeColumnas.Add(New ColumnaGrilla With {.Dato = "Nombre", .Titulo = "Nombre", .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = HorizontalAlignment.Center, .AutoAncho = True})
        ListaDeColumnas.Add(New ColumnaGrilla With {.Dato = "Determina", .Titulo = "Determina", .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Center})
        ListaDeColumnas.Add(New ColumnaGrilla With {.Dato = "TextoFormaCalculo", .Titulo = "Forma de Calculo", .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Center})
        ListaDeColumnas.Add(New ColumnaGrilla With {.Dato = "Porcentaje", .Titulo = "Porc", .TipoDato = TipoDatoGrilla.Numero, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Center})
        ListaDeColumnas.Add(New ColumnaGrilla With {.Dato = "TextoAplicaSobre", .Titulo = "Aplica Sobre", .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Center})
        ListaDeColumnas.Add(New ColumnaGrilla With {.Dato = "Predeterminada", .Titulo = "Predeterminada", .TipoDato = TipoDatoGrilla.Booleano, .AlineacionHeader = HorizontalAlignment.Center})
        ListaDeColumnas.Add(New ColumnaGrilla With {.Dato = "OficinasAsignadas", .Titulo = "Oficinas", .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = HorizontalAlignment.Center})
        ListaDeColumnas.Add(New ColumnaGrilla With {.Dato = "Estado", .Titulo = "Estado", .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Center})
        gridListaPreciosExistentes.Columnas = ListaDeColumnas
    End Sub
    Private Sub CrearGridOficinas()
        Dim ListaDeColumnas As New ListaColumnaGrilla()
        ListaDeColumnas.Add(New ColumnaGrilla With {.Dato = "Codigo", .Titulo = "Codigo", .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = HorizontalAlignment.Center})
        ListaDeColumnas.Add(New ColumnaGrilla With {.Dato = "Nombre", .Titulo = "Nombre", .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = HorizontalAlignment.Center, .AutoAncho = True})

        gridListaPrecioOficinas.Columnas = ListaDeColumnas
    End Sub
    ''' <summary>
    ''' Adds a context-menu action to the offices grid that runs the same removal as pressing
    ''' Delete.
    ''' </summary>
    Private Sub CrearMenuGrid()
        Dim MenuQuitar = New DevExpress.Xpf.Bars.BarButtonItem With {.Content = "Quitar Oficina", .Glyph = New BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/" + "Acciones/Eliminar_32x32.png", UriKind.Relative))}
        AddHandler MenuQuitar.ItemClick, AddressOf MenuQuitar_ItemClick
        gridListaPrecioOficinas.AccionesMenu.Add(MenuQuitar)
    End Sub
    Private Sub MenuQuitar_ItemClick(sender As Object, e As DevExpress.Xpf.Bars.ItemClickEventArgs)
        QuitarOficinaSeleccionada()
    End Sub

    ''' <summary>
    ''' Calculated prices enable the formula and base panels and preselect AsignarValor and
    ''' CostoPromedio; individually set prices disable both panels and leave every option in them
    ''' unchecked.
    ''' </summary>
    Private Sub FormaDeterminaPrecios()
        Try
            If rbtPreciosCalculados.IsChecked Then
                pnlFormadeCalculo.IsEnabled = True
                pnlAplicaSobre.IsEnabled = True

                rbtAsignarValor.IsChecked = True
                rbtCostoPromedio.IsChecked = True

            ElseIf rbtPreciosIndividualmente.IsChecked Then
                pnlFormadeCalculo.IsEnabled = False
                pnlAplicaSobre.IsEnabled = False

                rbtAsignarValor.IsChecked = False
                rbtCostoPromedio.IsChecked = False
            End If

        Catch ex As Exception

        End Try
    End Sub
    ''' <summary>
    ''' All offices disables code entry and empties the working set, so nothing stale is saved; only
    ''' the following enables entry and focuses the code box.
    ''' </summary>
    Private Sub AsignacionOficinas()
        Try
            If rbtTodasLasOficinas.IsChecked Then
                pnlCodigoOficinas.IsEnabled = False
                txbCodigoOficina.ValordelControl = Nothing
                OficinasAsigEnListaActual.Clear()
                gridListaPrecioOficinas.Datos = Nothing
                ' Datos is set to Nothing first, so this assignment gives the grid a value
                ' different from the one it holds rather than the same list instance again.
                gridListaPrecioOficinas.Datos = OficinasAsigEnListaActual
            ElseIf rbtSoloLasSiguientes.IsChecked Then
                pnlCodigoOficinas.IsEnabled = True
                txbCodigoOficina.Enfocar()
            End If
        Catch ex As Exception

        End Try
    End Sub
    ''' <summary>
    ''' Percentages can be edited only when increasing by percentage; assigning a value zeroes all
    ''' three, so a list saved that way stores 0 percentages.
    ''' </summary>
    Private Sub FormaCalculo()
        Try
            If rbtAumentandoPorcentaje.IsChecked Then
                pnlPorcentajes.IsEnabled = True

            ElseIf rbtAsignarValor.IsChecked Then
                pnlPorcentajes.IsEnabled = False
                txbPorcentajeMinimo.ValordelControl = 0
                txbPorcentajeMedio.ValordelControl = 0
                txbPorcentajeMaximo.ValordelControl = 0
            End If
        Catch ex As Exception

        End Try
    End Sub

    Private Sub btnAgregarOficina_Click(sender As Object, e As RoutedEventArgs)
        ' Code and name come from the code box's selected value and its description.
        Dim OficinaAAgregar As Oficina = New Oficina With {.Codigo = txbCodigoOficina.ValordelControl, .Nombre = txbCodigoOficina.DescripciondelControl}

        ' A code of 0 or less means nothing valid was chosen, so the click does nothing.
        If OficinaAAgregar.Codigo > 0 Then
            ' Duplicates are skipped by code, but the grid is still refreshed and the box cleared,
            ' so adding an existing office only resets the input.
            If (OficinasAsigEnListaActual.Where(Function(o) o.Codigo = OficinaAAgregar.Codigo).Count = 0) Then OficinasAsigEnListaActual.Add(OficinaAAgregar)

            gridListaPrecioOficinas.Datos = Nothing
            gridListaPrecioOficinas.Datos = OficinasAsigEnListaActual

            txbCodigoOficina.ValordelControl = Nothing
            txbCodigoOficina.Enfocar()
        End If
    End Sub
    ''' <summary>
    ''' Matches by Codigo and removes the first working-set entry with that code, which need not be
    ''' the same instance as the selected row.
    ''' </summary>
    Private Sub QuitarOficinaSeleccionada()
        Dim oficinaSeleccionada As Oficina = gridListaPrecioOficinas.ItemSeleccionado
        If Not IsNothing(oficinaSeleccionada) Then
            If OficinasAsigEnListaActual.Any(Function(o) o.Codigo = oficinaSeleccionada.Codigo) Then
                Dim exfactura As Oficina = OficinasAsigEnListaActual.FirstOrDefault(Function(o) o.Codigo = oficinaSeleccionada.Codigo)

                OficinasAsigEnListaActual.Remove(exfactura)

                gridListaPrecioOficinas.Datos = Nothing
                gridListaPrecioOficinas.Datos = OficinasAsigEnListaActual
            End If
        End If
    End Sub

    ''' <summary>
    ''' Joins assigned office codes with commas: offices 3 and 7 give "3,7," and Trim removes the
    ''' trailing comma, leaving "3,7". An empty set gives "".
    ''' </summary>
    Private Function GetOficinasTexto() As String
        Dim OficinasTexto As String = ""
        For Each o As Oficina In OficinasAsigEnListaActual
            OficinasTexto += o.Codigo.ToString + ","
        Next

        If Not String.IsNullOrWhiteSpace(OficinasTexto) Then
            OficinasTexto = OficinasTexto.Trim(",")
        End If

        Return OficinasTexto
    End Function

#End Region

#Region " Lectura Objetos de PeldenixApi y Objetos de Controles "

    ''' <summary>
    ''' Delete in the offices grid removes the selected office, as the context menu does.
    ''' </summary>
    Private Sub gridListaPrecioOficinas_PresionaTecla(sender As Object, e As KeyEventArgs)
        If e.Key = Key.Delete Then
            QuitarOficinaSeleccionada()
        End If
    End Sub
    ''' <summary>
    ''' Rebuilds the working set from a stored code string, for example "3,7" gives two offices. A
    ''' code missing from the catalog still gets an Oficina with only Codigo set, so no assignment
    ''' is lost on screen.
    ''' </summary>
    Private Sub SetOficinas(listaActual As ListaPrecios)
        ' When OficinasAsignadas is blank, the working set and grid are not touched here and keep
        ' their previous contents.
        If Not String.IsNullOrWhiteSpace(listaActual.OficinasAsignadas) Then
            Dim oficinasasignadas As String() = listaActual.OficinasAsignadas.Split(",")
            OficinasAsigEnListaActual.Clear()

            For Each oficinacod In oficinasasignadas
                Dim oficinaEncontrada As Oficina = listaOficinas.FirstOrDefault(Function(o) o.Codigo = oficinacod)
                If IsNothing(oficinaEncontrada) Then oficinaEncontrada = New Oficina With {.Codigo = oficinacod}
                OficinasAsigEnListaActual.Add(oficinaEncontrada)
            Next

            gridListaPrecioOficinas.Datos = Nothing
            gridListaPrecioOficinas.Datos = OficinasAsigEnListaActual
        End If
    End Sub

    ''' <summary>
    ''' Copies a stored list into the controls; the setters run in this order, so later ones
    ''' override earlier ones.
    ''' </summary>
    Private Sub SetListaPrecioActual(ListaActual As ListaPrecios)
        txbNombre.ValordelControl = ListaActual.Nombre
        txbObservaciones.ValordelControl = ListaActual.Observaciones
        chbListaPredeterminada.IsChecked = ListaActual.Predeterminada
        chbPrecioConIva.IsChecked = ListaActual.PrecioIncluyeIva

        ' FormaCalculo 0 means calculated prices; any other value means individually set prices,
        ' and the formula and base options are cleared first.
        If ListaActual.FormaCalculo = 0 Then
            rbtPreciosCalculados.IsChecked = True
        Else
            rbtPreciosIndividualmente.IsChecked = True

            rbtAsignarValor.IsChecked = False
            rbtAumentandoPorcentaje.IsChecked = False

            rbtCostoPromedio.IsChecked = False
            rbtUltimoValorCompra.IsChecked = False
        End If

        ' Runs for both calculation modes. A list saved as individual stores TipoLista "0" and
        ' FormaAplica "1", so after the clearing above rbtAsignarValor and rbtUltimoValorCompra
        ' end up checked.
        If Not String.IsNullOrWhiteSpace(ListaActual.TipoLista) Then
            If ListaActual.TipoLista = "0" Then
                rbtAsignarValor.IsChecked = True
            Else
                rbtAumentandoPorcentaje.IsChecked = True
            End If
        End If

        If Not String.IsNullOrWhiteSpace(ListaActual.FormaAplica) Then
            If ListaActual.FormaAplica = "0" Then
                rbtCostoPromedio.IsChecked = True
            Else
                rbtUltimoValorCompra.IsChecked = True
            End If
        End If

        txbPorcentajeMinimo.ValordelControl = ListaActual.Porcentaje
        txbPorcentajeMedio.ValordelControl = ListaActual.PorcentajeMedio
        txbPorcentajeMaximo.ValordelControl = ListaActual.PorcentajeMaximo

        If ListaActual.ControlOficina = 0 Then
            rbtTodasLasOficinas.IsChecked = True
        Else
            rbtSoloLasSiguientes.IsChecked = True
        End If

        ' Any status other than "A" is shown as inactive.
        If ListaActual.Estado = "A" Then
            rbtActiva.IsChecked = True
        Else
            rbtInactiva.IsChecked = True
        End If

        ' Offices are loaded last, after the ControlOficina choice above is set.
        SetOficinas(ListaActual)
    End Sub

    ''' <summary>
    ''' Builds an Oficina from the code box the same way btnAgregarOficina_Click does.
    ''' </summary>
    Private Function GetOficina() As Oficina
        Dim ofc As New Oficina With {.Codigo = txbCodigoOficina.ValordelControl, .Nombre = txbCodigoOficina.DescripciondelControl}
        Return ofc
    End Function

    ''' <summary>
    ''' Builds a new ListaPrecios from the controls instead of editing the selected grid item, so
    ''' grid rows change only when the data is reloaded.
    ''' </summary>
    Private Function GetListaActual() As ListaPrecios
        Dim lactual As New ListaPrecios With {.NumeroLista = listaPrecioActual.NumeroLista, .Nombre = txbNombre.ValordelControl,
                                          .Observaciones = txbObservaciones.ValordelControl}

        lactual.Predeterminada = chbListaPredeterminada.IsChecked
        lactual.PrecioIncluyeIva = chbPrecioConIva.IsChecked
        lactual.Porcentaje = txbPorcentajeMinimo.ValordelControl
        lactual.PorcentajeMedio = txbPorcentajeMedio.ValordelControl
        lactual.PorcentajeMaximo = txbPorcentajeMaximo.ValordelControl

        lactual.Estado = If(rbtActiva.IsChecked, "A", "I")

        ' Calculated mode maps the radio buttons to codes: AsignarValor gives TipoLista "0",
        ' otherwise "1"; CostoPromedio gives FormaAplica "0", otherwise "1".
        If rbtPreciosCalculados.IsChecked Then
            lactual.FormaCalculo = 0
            If rbtAsignarValor.IsChecked Then
                lactual.TipoLista = "0"
            Else
                lactual.TipoLista = "1"
            End If
            If rbtCostoPromedio.IsChecked Then
                lactual.FormaAplica = "0"
            Else
                lactual.FormaAplica = "1"
            End If
        End If
        ' Individual mode always stores FormaCalculo 1, TipoLista "0" and FormaAplica "1",
        ' whatever the disabled option panels hold.
        If rbtPreciosIndividualmente.IsChecked Then
            lactual.FormaCalculo = 1
            lactual.TipoLista = "0"
            lactual.FormaAplica = "1"
        End If
        ' All offices stores ControlOficina 0 and an empty code string, whatever the offices grid
        ' still lists.
        If rbtTodasLasOficinas.IsChecked Then
            lactual.ControlOficina = 0

            lactual.OficinasAsignadas = ""
        Else
            lactual.ControlOficina = 1

            lactual.OficinasAsignadas = GetOficinasTexto()
        End If
        Return lactual
    End Function

    ''' <summary>
    ''' Fills the controls before storing the reference, and ignores a cleared selection so the
    ''' previous list stays current.
    ''' </summary>
    Private Sub gridListaPreciosExistentes_SeleccionaItem(sender As Object, e As EventArgs)
        Dim listaActual As ListaPrecios = gridListaPreciosExistentes.ItemSeleccionado
        If Not IsNothing(listaActual) Then
            SetListaPrecioActual(listaActual)
            listaPrecioActual = listaActual
        End If
    End Sub

    ''' <summary>
    ''' Returns True when another default list, one with a different NumeroLista, already covers an
    ''' office this list covers. With specific offices, list 5 with {3} conflicts with a default
    ''' list holding "1,3". With all offices, it conflicts only with another default list that also
    ''' covers all offices, so the two kinds never conflict with each other.
    ''' </summary>
    Private Function ValidarListaPredeterminada(listaActual As ListaPrecios) As Boolean
        Dim listaActualOficinas As List(Of ListaPrecios) = gridListaPreciosExistentes.Datos
        If listaActual.ControlOficina = 1 Then
            For Each oficinaAsignada In OficinasAsigEnListaActual
                For Each lista In listaActualOficinas.Where(Function(l) l.Predeterminada And l.NumeroLista <> listaActual.NumeroLista)
                    If Not IsNothing(lista.OficinasAsignadas) Then
                        ' Codes are compared as strings after splitting on commas, so "3" matches
                        ' only the exact entry "3" and not "13".
                        If lista.OficinasAsignadas.Split(","c).Contains(CStr(oficinaAsignada.Codigo)) Then
                            Return True
                        End If
                    End If
                Next
            Next
        Else
            If listaActualOficinas.Exists(Function(l) l.Predeterminada And l.ControlOficina = 0 And l.NumeroLista <> listaActual.NumeroLista) Then
                Return True
            End If
        End If

        Return False
    End Function

    ''' <summary>
    ''' Checks the freshly reloaded grid data and warns when no default list covers all offices;
    ''' this is a warning only and does not block anything.
    ''' </summary>
    Private Sub MostrarAdvertencia()
        Dim listaActualOficinas As List(Of ListaPrecios) = gridListaPreciosExistentes.Datos

        If Not listaActualOficinas.Exists(Function(l) l.Predeterminada And l.ControlOficina = 0) Then
            PeldenixMensaje.Mostrar("No hay una oficina que controle Todas las oficinas marcada como Predeterminada." + "Asegurese de marcar una para evitar problemas en los precios.", "Información", MessageBoxButton.OK, MessageBoxImage.Warning)
        End If
    End Sub

    ''' <summary>
    ''' Returns "" when the list may be saved, otherwise a message. Each failing check overwrites
    ''' msg, so when several checks fail, only the last one's message is returned.
    ''' </summary>
    Private Function validarTieneError(listaActual As ListaPrecios) As String
        Dim msg = ""

        If Not IsNothing(listaActual) Then
            ' NumeroLista greater than 0 means an existing list is being changed, which needs
            ' permission 3101; new lists skip this check.
            If listaActual.NumeroLista > 0 Then
                If Not PuedeModificar Then msg = "Transaccion no autorizada (3101) no se puede modificar la Lista de Precio."
            End If
            ' Checks the serialized codes that GetListaActual produced, so specific-offices mode
            ' with an empty grid fails here.
            If listaActual.ControlOficina = 1 Then
                If String.IsNullOrWhiteSpace(listaActual.OficinasAsignadas) Then
                    msg = "la lista está marcada como controla oficina y no tiene oficinas asignadas"
                End If
            End If

            If listaActual.Predeterminada Then
                Dim existe = ValidarListaPredeterminada(listaActual)
                If existe Then
                    msg = "Ya existe una lista predeterminada para la oficina"
                End If
            End If
        End If
        Return msg
    End Function

    ''' <summary>
    ''' Resets the controls to the defaults for a new list and replaces listaPrecioActual, so the
    ''' next save creates a list instead of overwriting the last one selected.
    ''' </summary>
    Private Sub Limpiar()
        listaPrecioActual = New ListaPrecios

        txbNombre.ValordelControl = Nothing
        txbObservaciones.ValordelControl = Nothing
        chbListaPredeterminada.IsChecked = False
        chbPrecioConIva.IsChecked = False
        rbtPreciosCalculados.IsChecked = True
        rbtAsignarValor.IsChecked = True
        txbPorcentajeMinimo.ValordelControl = 0
        txbPorcentajeMedio.ValordelControl = 0
        txbPorcentajeMaximo.ValordelControl = 0
        rbtCostoPromedio.IsChecked = True
        rbtActiva.IsChecked = True
        rbtTodasLasOficinas.IsChecked = True
        txbCodigoOficina.ValordelControl = Nothing

        ' Only unbinds the grid; the OficinasAsigEnListaActual collection itself is not cleared
        ' here.
        gridListaPrecioOficinas.Datos = Nothing
    End Sub

#End Region

#Region " Eventos de Usuario "

    Private Sub btnLimpiar_Click(sender As Object, e As RoutedEventArgs)
        Limpiar()
    End Sub

    ''' <summary>
    ''' Exports the existing-lists grid to Excel, with the arguments passed as empty string and
    ''' Nothing.
    ''' </summary>
    Private Sub btnExportar_Click(sender As Object, e As RoutedEventArgs)
        gridListaPreciosExistentes.ExportarExcel("", Nothing)
    End Sub
    Private Sub btnSalir_Click(sender As Object, e As RoutedEventArgs)
        PeldenixVentana.Cerrar(Nothing, Me)
    End Sub

#End Region

#Region " Llamados a Api Peldenix o Web Api "

    ''' <summary>
    ''' Runs the API call on the thread pool and receives a tuple of response and data. On failure
    ''' it shows the error detail and the grid keeps its previous data. Always returns True, so
    ''' callers cannot tell whether it failed.
    ''' </summary>
    Private Async Function CargarlistaPrecios() As Task(Of Boolean)
        Dim respRespuesta As ApiResponse
        Dim listaDatos As List(Of ListaPrecios)

        Dim carga = Await Task.Run(Function() ApiFacturacion.GetListaPrecios(0, Nothing, Nothing, 0, Nothing))
        respRespuesta = carga.Item1
        listaDatos = carga.Item2

        If respRespuesta.Resultado = ApiEstado.OK Then
            gridListaPreciosExistentes.Datos = listaDatos
        Else
            PeldenixMensaje.Mostrar(respRespuesta.DetalleTexto, "Error consultando listas de Precios", MessageBoxButton.OK, MessageBoxImage.Error)
        End If
        Return True
    End Function

    ''' <summary>
    ''' On success this replaces the catalog used by SetOficinas and the code box's list; on failure
    ''' both keep their previous contents.
    ''' </summary>
    Private Async Function CargarlistaOficinas() As Task(Of Boolean)
        Dim respRespuesta As ApiResponse
        Dim listaOficinasRemoto As List(Of Oficina)

        Dim carga = Await Task.Run(Function() BelneLio.ApiGeneral.GetOficinas(0, True, 0L, Nothing))
        respRespuesta = carga.Item1
        listaOficinasRemoto = carga.Item2

        If respRespuesta.Resultado = ApiEstado.OK Then
            listaOficinas = listaOficinasRemoto
            txbCodigoOficina.ListaDatos = listaOficinas
        Else
            PeldenixMensaje.Mostrar(respRespuesta.DetalleTexto, "Error cargando Oficinas", MessageBoxButton.OK, MessageBoxImage.Error)
        End If
        Return True
    End Function

    ''' <summary>
    ''' Validation runs before anything is sent, so an invalid or unauthorized list never reaches
    ''' the API.
    ''' </summary>
    Private Async Sub btnGuardarLista_Click(sender As Object, e As RoutedEventArgs)
        Dim listaActual As ListaPrecios = GetListaActual()
        Dim tieneerror As String = validarTieneError(listaActual)

        If String.IsNullOrWhiteSpace(tieneerror) Then
            PeldenixCargando.SetCargando(Me, "Guardando...")

            ' The save runs off the UI thread while the loading overlay blocks the form; the
            ' overlay is removed before the result is checked, for both outcomes.
            Dim resp = Await Task.Run(Function() ApiFacturacion.GuardarListaPrecios(listaActual))

            PeldenixCargando.RemoveCargando(Me)

            If resp.Item1.Resultado = ApiEstado.OK Then

                ' Clears the form first, so the saved list is no longer the current one.
                Limpiar()
                ' Replaces the shared ApiFacturacion.ListaListaPrecios with an empty list, so that
                ' cached copy of the price lists is dropped.
                ApiFacturacion.ListaListaPrecios = New List(Of ListaPrecios)

                ' Reloads the grid before the warning check below, since MostrarAdvertencia reads
                ' the grid's data.
                Await CargarlistaPrecios()

                ' Tells registered observers that price lists changed; this form is registered as
                ' well.
                Observable.Notify(TiposEventosObservables.ActualizarListasPrecios)

                PeldenixMensaje.Mostrar("Datos guardados Correctamente", "Guardado correcto", MessageBoxButton.OK, MessageBoxImage.Information)

                MostrarAdvertencia()
            Else
                PeldenixMensaje.Mostrar(resp.Item1.DetalleTexto, "Error al guardar Lista de Precios", MessageBoxButton.OK, MessageBoxImage.Error)
            End If
        Else
            PeldenixMensaje.Mostrar(tieneerror, "Acción Invalida", MessageBoxButton.OK, MessageBoxImage.Error)
        End If
    End Sub

    ''' <summary>
    ''' Builds a report from the existing-lists grid while the overlay is shown, then opens it in
    ''' the preview.
    ''' </summary>
    Private Async Sub btnImprimir_Click(sender As Object, e As RoutedEventArgs)
        Dim report As XtraReport
        PeldenixCargando.SetCargando(Me, "Preparando La Impresión del Documento...")
        report = Await ReportHelper.GetReporteFromGrilla(gridListaPreciosExistentes, "Lista de Precios Existentes", Nothing, False, "", Nothing, Nothing)
        PeldenixCargando.RemoveCargando(Me)
        PeldenixRptVisualizar.PrevisualizarReporte(report, Nothing, True)

    End Sub

#End Region

#Region " Observable "

    ''' <summary>
    ''' Order matters: columns and the menu are set up before data arrives, price lists load before
    ''' offices, permissions are applied after both loads, and the form registers for notifications
    ''' only once loading is done.
    ''' </summary>
    Private Async Sub UserControl_Loaded(sender As Object, e As RoutedEventArgs)
        If Not cargoForm Then
            CargarImagenes()

            CrearGridListaPrecios()
            CrearGridOficinas()

            CrearMenuGrid()

            PeldenixCargando.SetCargando(Me, "Cargando Lista de Precios...")
            Await CargarlistaPrecios()

            PeldenixCargando.SetText("Cargando Oficinas...", Me)
            Await CargarlistaOficinas()

            PeldenixCargando.RemoveCargando(Me)

            transacciones()

            Observable.Attach(Me)

            Me.cargoForm = True
        End If
    End Sub
    ''' <summary>
    ''' Async Sub, so the notifier does not wait for the reload. Price-list events reload the grid,
    ''' office events reload the catalog, and other event types are ignored.
    ''' </summary>
    Public Async Sub UpdateFromObservable(tipoEvento As TiposEventosObservables) Implements IObserver.UpdateFromObservable
        Select Case tipoEvento
            Case TiposEventosObservables.ActualizarListasPrecios
                Await CargarlistaPrecios()

            Case TiposEventosObservables.ActualizarOficinas
                Await CargarlistaOficinas()
        End Select
    End Sub

#End Region
End Class
