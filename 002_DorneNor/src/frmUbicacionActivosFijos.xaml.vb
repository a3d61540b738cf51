' Maintains a two-level catalogue of fixed-asset locations: principal locations tied to an office,
' each carrying a list of specific locations that can be flagged as a warehouse. On load the form
' builds both grids, fetches principals and offices through background API calls, and proposes the
' next codes. Selecting a principal copies it into the upper edit boxes and shows its nested
' specific locations, and selecting a specific one fills the lower boxes. Saves reload the
' principal list whatever the outcome, confirmed deletes reload it only on success, and both then
' reset the form through Limpiar.
Imports System.Threading.Tasks
Imports System.Windows
Imports System.Windows.Input
Imports PrireNor
Imports VelraRo
Imports AlbeNor
Public Class frmUbicacionActivosFijos
#Region "VARIABLES"
    ''' <summary>
    ''' Record being edited in the upper boxes; after a grid selection it is the same object held in
    ''' listaUbicacionPrincipal, so GetlistaUbiPrincipal writes the box values into that shared
    ''' item.
    ''' </summary>
    Dim ubiPrincipalActual As New ActivoUbicaciones
    ''' <summary>
    ''' Record being edited in the lower boxes; like the principal one, it is the grid's own item
    ''' after a selection and a fresh object after Limpiar.
    ''' </summary>
    Dim ubiEspecificaActual As New ActivoUbicacionEspecifica
    Dim listaUbicacionPrincipal As New List(Of ActivoUbicaciones)
    ''' <summary>
    ''' Specific locations of the focused principal, taken from its UbicacionesEspecificas;
    ''' GenerarCodigoEspecifico reads it to suggest the next code.
    ''' </summary>
    Dim listadoUbicacionEspecifica As New List(Of ActivoUbicacionEspecifica)
    ''' <summary>
    ''' Set once the first Loaded run finishes, so that grids, data and codes are not built again if
    ''' Loaded fires again.
    ''' </summary>
    Dim cargoForm As Boolean
#End Region

    ''' <summary>
    ''' Icons come from pack URIs into the AlbeNor assembly's resources, so the images must be
    ''' compiled into that assembly.
    ''' </summary>
    Private Sub CargarImagenesFormulario()
        ImgBtnLimpiar.Source = New System.Windows.Media.Imaging.BitmapImage(New System.Uri("/AlbeNor;component/Recursos/Iconos/Acciones/Limpiar_32x32.png", System.UriKind.Relative))
        ImgBtnSalir.Source = New System.Windows.Media.Imaging.BitmapImage(New System.Uri("/AlbeNor;component/Recursos/Iconos/Acciones/Cerrar_32x32.png", System.UriKind.Relative))
    End Sub

#Region "DECLARAR COLUMNAS"

    ''' <summary>
    ''' Each Dato names the ActivoUbicaciones property the column shows; only the description column
    ''' stretches to fill the width.
    ''' </summary>
    Private Sub CrearGridUbicacionPrincipal()
        Dim columnas As New ListaColumnaGrilla
        columnas.Add(New ColumnaGrilla With {.Dato = "CodUbicacion", .Titulo = "Codigo", .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Center})
        columnas.Add(New ColumnaGrilla With {.Dato = "Sucursal", .Titulo = "Oficina", .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Center})
        columnas.Add(New ColumnaGrilla With {.Dato = "NomUbPrin", .Titulo = "Descripción", .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Left, .AutoAncho = True})
        gridListaUbiPrincipal.Columnas = columnas
    End Sub

    ''' <summary>
    ''' Same pattern for specific locations, with EsAlmacen shown as a boolean column.
    ''' </summary>
    Private Sub CrearGridUbicacionEsp()
        Dim columnas As New ListaColumnaGrilla
        columnas.Add(New ColumnaGrilla With {.Dato = "Ub_Especifica", .Titulo = "Codigo", .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = HorizontalAlignment.Center})
        columnas.Add(New ColumnaGrilla With {.Dato = "NomUbEsp", .Titulo = "Descripción", .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Left, .AutoAncho = True})
        columnas.Add(New ColumnaGrilla With {.Dato = "EsAlmacen", .Titulo = "Es almacen", .TipoDato = TipoDatoGrilla.Booleano, .AlineacionHeader = HorizontalAlignment.Center})

        gridListaUbicacionEsp.Columnas = columnas
    End Sub

#End Region

#Region "SET GET"
    ''' <summary>
    ''' Enabling the add-specific button here means a specific location can only be added once a
    ''' principal has been selected.
    ''' </summary>
    Private Sub SetUbicacionPrincipal()
        txbCodigoUbiPrincipal.ValordelControl = ubiPrincipalActual.CodUbicacion
        txbNombreUbiPrincipal.ValordelControl = ubiPrincipalActual.NomUbPrin
        txbOficinaUbiPrincipal.ValordelControl = ubiPrincipalActual.Sucursal


        BtnEliminarUbiPrincipal.IsEnabled = True
        BtnAgregarUbiEsp.IsEnabled = True
        txbNombreUbiPrincipal.Enfocar()
    End Sub

    Private Sub SetUbicacionEspecifica()
        txbCodigoUbiEsp.ValordelControl = ubiEspecificaActual.Ub_Especifica
        txbNombreUbiEsp.ValordelControl = ubiEspecificaActual.NomUbEsp
        chbEsAlmacen.IsChecked = ubiEspecificaActual.EsAlmacen

        BtnEliminarUbiEsp.IsEnabled = True
        txbNombreUbiEsp.Enfocar()
    End Sub

    ''' <summary>
    ''' SetUbicacionPrincipal must run before GenerarCodigoEspecifico, because that method filters
    ''' by the code now in txbCodigoUbiPrincipal.
    ''' </summary>
    Private Sub gridListaUbiPrincipal_SeleccionaItem(sender As Object, e As EventArgs)
        Dim ubi = DirectCast(gridListaUbiPrincipal.ItemSeleccionado, ActivoUbicaciones)
        If ubi IsNot Nothing Then
            ubiPrincipalActual = ubi
            SetUbicacionPrincipal()


            GenerarCodigoEspecifico()
        End If
    End Sub
    Private Sub gridListaUbicacionEsp_SeleccionaItem(sender As Object, e As EventArgs)
        Dim ubi = DirectCast(gridListaUbicacionEsp.ItemSeleccionado, ActivoUbicacionEspecifica)
        If ubi IsNot Nothing Then
            ubiEspecificaActual = ubi
            SetUbicacionEspecifica()
        End If
    End Sub

    ''' <summary>
    ''' Only swaps the lower grid's data; the lower edit boxes keep whatever they held until a
    ''' specific item is selected.
    ''' </summary>
    Private Sub gridListaUbiPrincipal_EnfocaItem(sender As Object, e As EventArgs)
        Dim ubi = DirectCast(gridListaUbiPrincipal.ItemSeleccionado, ActivoUbicaciones)

        If ubi IsNot Nothing Then
            listadoUbicacionEspecifica = ubi.UbicacionesEspecificas
            gridListaUbicacionEsp.Datos = listadoUbicacionEspecifica
        End If
    End Sub

    ''' <summary>
    ''' Writes into ubiPrincipalActual rather than a copy, so the selected grid item changes in
    ''' memory before the API call; the next reload replaces it.
    ''' </summary>
    Private Function GetlistaUbiPrincipal()
        ubiPrincipalActual.CodUbicacion = txbCodigoUbiPrincipal.ValordelControl
        ubiPrincipalActual.NomUbPrin = txbNombreUbiPrincipal.ValordelControl
        ubiPrincipalActual.Sucursal = txbOficinaUbiPrincipal.ValordelControl
        Return ubiPrincipalActual
    End Function

    ''' <summary>
    ''' Ub_Principal comes from the upper code box, so the specific location is saved under whatever
    ''' principal code is shown there.
    ''' </summary>
    Private Function GetlistaUbiEspecifica()
        ubiEspecificaActual.Ub_Principal = txbCodigoUbiPrincipal.ValordelControl
        ubiEspecificaActual.Ub_Especifica = txbCodigoUbiEsp.ValordelControl
        ubiEspecificaActual.NomUbEsp = txbNombreUbiEsp.ValordelControl
        ubiEspecificaActual.EsAlmacen = chbEsAlmacen.IsChecked
        Return ubiEspecificaActual
    End Function
#End Region

#Region "FUNCIONES"

    Private Sub GenerarCodigoPrincipal()
        If listaUbicacionPrincipal.Count > 0 Then
            Dim items = listaUbicacionPrincipal
            Dim last As ActivoUbicaciones
            ' The list is sorted by code and the last item's code plus one is proposed; e.g. codes
            ' 1, 2 and 5 lead to "6". An empty list falls to the Else and proposes "1".
            last = items.OrderBy(Function(A) A.CodUbicacion).ToList.Last

            Dim codGenerado As String

            codGenerado = last.CodUbicacion + 1

            txbCodigoUbiPrincipal.ValordelControl = codGenerado
        Else
            txbCodigoUbiPrincipal.ValordelControl = "1"
        End If

    End Sub

    Private Sub GenerarCodigoEspecifico()
        If listadoUbicacionEspecifica.Count > 0 Then
            Dim items = listadoUbicacionEspecifica
            ' Takes the last matching item in list order, not the highest code; e.g. entries 1, 2,
            ' 3 under the shown principal give "4", and no match gives "1".
            Dim ultimaUbicacion = items.Where(Function(x) x.Ub_Principal = txbCodigoUbiPrincipal.ValordelControl).LastOrDefault
            Dim codGenerado As String

            If (ultimaUbicacion IsNot Nothing) Then

                codGenerado = ultimaUbicacion.Ub_Especifica + 1

                txbCodigoUbiEsp.ValordelControl = codGenerado
            Else
                txbCodigoUbiEsp.ValordelControl = "1"
            End If
        Else
            txbCodigoUbiEsp.ValordelControl = "1"
        End If
    End Sub

    ''' <summary>
    ''' Enter passes False and Escape passes True to the focus helper; any exception is swallowed so
    ''' a key press never escapes this handler.
    ''' </summary>
    Private Sub chbEsAlmacen_PreviewKeyDown(sender As Object, e As KeyEventArgs)
        Try
            If e.Key = Key.Enter Then
                Helpers.EnfocarControles(e, False)
            ElseIf e.Key = Key.Escape Then
                Helpers.EnfocarControles(e, True)
            End If
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' GenerarCodigoPrincipal runs before GenerarCodigoEspecifico, so the specific code is computed
    ''' against the newly proposed principal code. The current records are replaced afterwards, so
    ''' the next save starts from a fresh object instead of the last selected item.
    ''' </summary>
    Private Sub Limpiar()
        txbCodigoUbiPrincipal.ValordelControl = vbNullString
        txbNombreUbiPrincipal.ValordelControl = vbNullString
        txbOficinaUbiPrincipal.ValordelControl = Nothing
        txbNombreUbiEsp.ValordelControl = vbNullString
        txbCodigoUbiEsp.ValordelControl = vbNullString
        chbEsAlmacen.IsChecked = False

        BtnEliminarUbiPrincipal.IsEnabled = False
        BtnEliminarUbiEsp.IsEnabled = False
        BtnAgregarUbiEsp.IsEnabled = False

        GenerarCodigoPrincipal()
        GenerarCodigoEspecifico()

        ubiPrincipalActual = New ActivoUbicaciones
        ubiEspecificaActual = New ActivoUbicacionEspecifica
        txbNombreUbiPrincipal.Enfocar()

    End Sub

    ''' <summary>
    ''' Always returns True; callers await it only to keep the reload ahead of their next step. An
    ''' API error is shown in a message box instead of being thrown.
    ''' </summary>
    Private Async Function CargarUbicacionPrincipal() As Task(Of Boolean)


        Dim consulta = Await Task.Run(Function() ApiActivos.GetListaUbicacionActivo(0, True))

        If consulta.Item1.Resultado = ApiEstado.OK Then
            ' An empty result clears the list and grid as well.
            If consulta.Item2 IsNot Nothing Then
                listaUbicacionPrincipal = consulta.Item2
                gridListaUbiPrincipal.Datos = listaUbicacionPrincipal
            End If
        Else
            PeldenixMensaje.Mostrar(consulta.Item1.DetalleTexto, "Error Cargando ubicacion principal", MessageBoxButton.OK, MessageBoxImage.Error)
        End If

        Return True
    End Function

    Private Async Function CargarOficinas() As Task(Of Boolean)
        ' The office list feeds the office box's choices; on error the box keeps whatever list it
        ' had.
        Dim ofi = Await Task.Run(Function() BelneLio.ApiGeneral.GetOficinas(0, True, 0, Nothing))

        If ofi.Item1.Resultado = ApiEstado.OK Then
            txbOficinaUbiPrincipal.ListaDatos = ofi.Item2
        Else
            PeldenixMensaje.Mostrar(ofi.Item1.DetalleTexto, "Error Consultando Oficinas", MessageBoxButton.OK, MessageBoxImage.Error)
        End If

        Return True
    End Function


#End Region

    Private Sub btnLimpiar_Click(sender As Object, e As RoutedEventArgs)
        Limpiar()

    End Sub

    Private Sub btnSalir_Click(sender As Object, e As RoutedEventArgs)
        PeldenixVentana.Cerrar(Nothing, Me)
    End Sub


#Region "Guardar"

    ''' <summary>
    ''' Every empty required field is flagged before exiting, so the user sees all missing fields at
    ''' once.
    ''' </summary>
    Private Async Sub BtnAgregarUbiPrincipal_Click(sender As Object, e As RoutedEventArgs)

        Dim errores As Boolean = False

        If String.IsNullOrWhiteSpace(txbCodigoUbiPrincipal.ValordelControl) Then
            txbCodigoUbiPrincipal.TieneErrorControl = True
            errores = True
        End If

        If String.IsNullOrWhiteSpace(txbNombreUbiPrincipal.ValordelControl) Then
            txbNombreUbiPrincipal.TieneErrorControl = True
            errores = True
        End If

        If String.IsNullOrWhiteSpace(txbOficinaUbiPrincipal.ValordelControl) Then

            txbOficinaUbiPrincipal.TieneErrorControl = True
            errores = True
        End If

        If errores Then Exit Sub


        Dim listaP = GetlistaUbiPrincipal()

        ' The loading overlay is removed before any message box appears, so dialogs are not hidden
        ' behind it.
        PeldenixCargando.SetCargando(Me, "Guardando...")

        Dim guardar = Await Task.Run(Function() ApiActivos.GuardarUbicacionPrincipal(listaP))

        PeldenixCargando.RemoveCargando(Me)

        If guardar.Item1.Resultado = ApiEstado.OK Then
            PeldenixMensaje.Mostrar("Datos guardados Correctamente", "Guardado correcto", MessageBoxButton.OK, MessageBoxImage.Information)
            ' Reloading on both branches keeps the grid in step with the server even when the save
            ' failed partway.
            Await CargarUbicacionPrincipal()
        Else
            PeldenixMensaje.Mostrar(guardar.Item1.DetalleTexto, "No se pudo guardar la ubicacion principal", MessageBoxButton.OK, MessageBoxImage.Error)
            Await CargarUbicacionPrincipal()

        End If
        ' Limpiar runs after the reload so the proposed principal code is based on the refreshed
        ' list.
        Limpiar()
    End Sub

    ''' <summary>
    ''' Only code and name are required; the parent principal code is read from the upper box
    ''' without a check here.
    ''' </summary>
    Private Async Sub BtnAgregarUbiEsp_Click(sender As Object, e As RoutedEventArgs)
        Dim errores As Boolean = False

        If String.IsNullOrWhiteSpace(txbCodigoUbiEsp.ValordelControl) Then
            txbCodigoUbiEsp.TieneErrorControl = True
            errores = True
        End If

        If String.IsNullOrWhiteSpace(txbNombreUbiEsp.ValordelControl) Then
            txbNombreUbiEsp.TieneErrorControl = True
            errores = True
        End If

        If errores Then Exit Sub


        Dim ubEsp = GetlistaUbiEspecifica()
        PeldenixCargando.SetCargando(Me, "Guardando...")


        Dim guardarEsp = Await Task.Run(Function() ApiActivos.GuardarUbicacionEspecifica(ubEsp))
        PeldenixCargando.RemoveCargando(Me)
        If guardarEsp.Item1.Resultado = ApiEstado.OK Then
            PeldenixMensaje.Mostrar("Datos guardados Correctamente", "Guardado correcto", MessageBoxButton.OK, MessageBoxImage.Information)
            ' Reloads the principal list because the specific locations arrive nested inside each
            ' principal item.
            Await CargarUbicacionPrincipal()
        Else
            PeldenixMensaje.Mostrar(guardarEsp.Item1.DetalleTexto, "No se pudo guardar la ubicacion especifica", MessageBoxButton.OK, MessageBoxImage.Error)
            Await CargarUbicacionPrincipal()

        End If
        Limpiar()
    End Sub
#End Region

#Region "Eliminar"
    ''' <summary>
    ''' The confirmation shows code and name; deletion sends only CodUbicacion. On failure the list
    ''' is not reloaded, and Limpiar still runs once the user has confirmed.
    ''' </summary>
    Private Async Sub BtnEliminarUbiPrincipal_Click(sender As Object, e As RoutedEventArgs)

        If IsNothing(ubiPrincipalActual) Then Exit Sub

        If PeldenixMensaje.Mostrar($"¿Esta seguro que desea eliminar la ubicacion principal : {ubiPrincipalActual.CodUbicacion} {ubiPrincipalActual.NomUbPrin}?", "Confirmacion", MessageBoxButton.YesNo, MessageBoxImage.Question) = MessageBoxResult.Yes Then
            Dim eliminar = Await Task.Run(Function() ApiActivos.EliminarUbicacionPrincipal(ubiPrincipalActual.CodUbicacion))

            If eliminar.Item1.Resultado = ApiEstado.OK Then
                PeldenixMensaje.Mostrar("Datos Eliminados Correctamente", "Eliminado", MessageBoxButton.OK, MessageBoxImage.Information)
                Await CargarUbicacionPrincipal()

            Else
                PeldenixMensaje.Mostrar(eliminar.Item1.DetalleTexto, "Error al Eliminar la ubicacion Principal", MessageBoxButton.OK, MessageBoxImage.Error)
            End If

            Limpiar()
        End If
    End Sub

    Private Async Sub BtnEliminarUbiEsp_Click(sender As Object, e As RoutedEventArgs)
        If IsNothing(ubiEspecificaActual) Then Exit Sub

        If PeldenixMensaje.Mostrar($"¿Esta seguro que desea eliminar la ubicación especifica: {ubiEspecificaActual.Ub_Especifica} {ubiEspecificaActual.NomUbEsp}?", "Confirmacion", MessageBoxButton.YesNo, MessageBoxImage.Question) = MessageBoxResult.Yes Then
            ' Deletion is keyed by the item's Ubicacion property, not by the Ub_Especifica code
            ' shown in the prompt.
            Dim eliminar = Await Task.Run(Function() ApiActivos.EliminarUbicacionEspecifica(ubiEspecificaActual.Ubicacion))

            If eliminar.Item1.Resultado = ApiEstado.OK Then
                PeldenixMensaje.Mostrar("Datos Eliminados Correctamente", "Eliminado", MessageBoxButton.OK, MessageBoxImage.Information)
                Await CargarUbicacionPrincipal()

            Else
                PeldenixMensaje.Mostrar(eliminar.Item1.DetalleTexto, "Error al Eliminar la ubicacion especifica", MessageBoxButton.OK, MessageBoxImage.Error)
            End If

            Limpiar()
        End If
    End Sub


#End Region

    ''' <summary>
    ''' Grid columns are set before data arrives, and the principal list loads before
    ''' GenerarCodigoPrincipal, which depends on it. A single overlay covers both loads, with only
    ''' its text changing between steps.
    ''' </summary>
    Private Async Sub UserControl_Loaded(sender As Object, e As RoutedEventArgs)
        If cargoForm = False Then
            CargarImagenesFormulario()
            CrearGridUbicacionPrincipal()
            CrearGridUbicacionEsp()
            PeldenixCargando.SetCargando(Me, "Cargando Ubicaciones Principales...")
            Await CargarUbicacionPrincipal()
            PeldenixCargando.SetText("Cargando Oficinas...", Me)

            Await CargarOficinas()

            PeldenixCargando.RemoveCargando(Me)
            GenerarCodigoPrincipal()
            GenerarCodigoEspecifico()

            txbNombreUbiPrincipal.Enfocar()
            cargoForm = True
        End If

    End Sub
End Class
