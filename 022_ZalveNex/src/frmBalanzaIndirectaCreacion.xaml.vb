' Code-behind for a WPF form that lists, creates, edits and deletes indirect scale definitions.
' Each definition is a code layout: a total width, a flag value and width, and start positions and
' widths for the product and the weight. On load the form builds the grid, fetches the list from
' ApiPos on a background task and proposes the next code. Picking a grid row copies it into
' BalanzaActual and the text boxes. Saving reads the boxes back into that same object, sends it to
' ApiPos, then Limpiar resets the form and reloads the list.
Imports System.Windows
Imports System.Windows.Input
Imports System.Windows.Media.Imaging
Imports VelraRo
Imports DradeNo
Imports AlbeNor

Partial Public Class frmBalanzaIndirectaCreacion

    ''' <summary>
    ''' The list from the last successful load; it feeds the grid and the next-code calculation in
    ''' GenerarCodBalanza.
    ''' </summary>
    Private ListaBalanzasIndirectas As New List(Of BalanzaIndirecta)
    ''' <summary>
    ''' After a grid selection this is the selected list item itself, so GetBalanza writes edits
    ''' into that item; Limpiar replaces it with a fresh object.
    ''' </summary>
    Private BalanzaActual As New BalanzaIndirecta
    ''' <summary>
    ''' Set after the first load so a later Loaded event does not rebuild the grid or add the Quitar
    ''' menu item a second time.
    ''' </summary>
    Private cargoForm As Boolean

    Private Sub CrearGrillaBalanzas()
        Dim Cols As New ListaColumnaGrilla
        Cols.Add(New ColumnaGrilla With {.Dato = "Sec", .Titulo = "Codigo", .TipoDato = TipoDatoGrilla.Texto, .Alineacion = HorizontalAlignment.Center, .AlineacionHeader = HorizontalAlignment.Center})
        Cols.Add(New ColumnaGrilla With {.Dato = "Descripcion", .Titulo = "Descripcion Balanza", .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = HorizontalAlignment.Center, .AutoAncho = True})
        gridBalanzas.Columnas = Cols
        'Menu de opcion de la grilla

        Dim opc As New DevExpress.Xpf.Bars.BarButtonItem
        opc.Content = "Quitar"
        opc.Glyph = New BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/Eliminar_32x32.png", UriKind.Relative))
        ' The grid's context menu gets one Quitar entry that deletes the selected row.
        AddHandler opc.ItemClick, AddressOf menuQuitarBalanza_ItemClick
        gridBalanzas.AccionesMenu.Add(opc)

    End Sub

    ''' <summary>
    ''' Fills the code box only when it is blank: the highest Sec plus one, so loaded codes 1, 2 and
    ''' 5 give 6, and an empty list gives 1; focus then moves to the name.
    ''' </summary>
    Private Sub GenerarCodBalanza()
        If String.IsNullOrWhiteSpace(txbCodBalanza.ValordelControl) Then
            If ListaBalanzasIndirectas.Count > 0 Then
                Dim num = ListaBalanzasIndirectas.Max(Function(x) x.Sec) + 1
                txbCodBalanza.ValordelControl = num
                txbNombre.Enfocar()
            Else
                txbCodBalanza.ValordelControl = 1
                txbNombre.Enfocar()
            End If
        End If

    End Sub


    Private Sub CargarImagenesFormulario()

        ImgBtnGuardar.Source = New BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/Guardar_32x32.png", UriKind.Relative))
        ImgBtnLimpiar.Source = New BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/Limpiar_32x32.png", UriKind.Relative))
        ImgBtnSalir.Source = New BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/Cerrar_32x32.png", UriKind.Relative))

    End Sub

    ''' <summary>
    ''' Copies the text boxes into BalanzaActual and returns that same instance. A failed TryParse
    ''' stores 0, so a blank width or "300", which is beyond Byte's 0–255 range, becomes 0.
    ''' </summary>
    Private Function GetBalanza() As BalanzaIndirecta
        Dim cod = CStr(txbCodBalanza.ValordelControl)
        Integer.TryParse(cod, BalanzaActual.Sec)


        BalanzaActual.Descripcion = CStr(txbNombre.ValordelControl)

        Byte.TryParse(CStr(txbAnchoTotalCodigo.ValordelControl), BalanzaActual.AnchoTotal)

        Byte.TryParse(CStr(txbAnchoBandera.ValordelControl), BalanzaActual.AnchoBandera)

        BalanzaActual.Bandera = CStr(txbCodigoBandera.ValordelControl)


        Byte.TryParse(CStr(txbAnchoCodigoP.ValordelControl), BalanzaActual.AnchoProducto)

        Byte.TryParse(CStr(txbPosicionCodigoP.ValordelControl), BalanzaActual.InicioProducto)

        Byte.TryParse(CStr(txbAnchoPesoPro.ValordelControl), BalanzaActual.AnchoPeso)

        Byte.TryParse(CStr(txbPosicionPesoP.ValordelControl), BalanzaActual.InicioPeso)

        Return BalanzaActual

    End Function

    ''' <summary>
    ''' Only Sec is read from the argument; the other values come from BalanzaActual, which the only
    ''' caller passes in.
    ''' </summary>
    Private Sub SetBalanza(balanza As BalanzaIndirecta)
        txbCodBalanza.ValordelControl = balanza.Sec
        txbNombre.ValordelControl = BalanzaActual.Descripcion
        txbAnchoTotalCodigo.ValordelControl = BalanzaActual.AnchoTotal
        txbCodigoBandera.ValordelControl = BalanzaActual.Bandera
        txbAnchoBandera.ValordelControl = BalanzaActual.AnchoBandera
        txbAnchoCodigoP.ValordelControl = BalanzaActual.AnchoProducto
        txbPosicionCodigoP.ValordelControl = BalanzaActual.InicioProducto
        txbAnchoPesoPro.ValordelControl = BalanzaActual.AnchoPeso
        txbPosicionPesoP.ValordelControl = BalanzaActual.InicioPeso
    End Sub


    Private Sub btnSalir_Click(sender As Object, e As RoutedEventArgs)
        PeldenixVentana.Cerrar(Nothing, Me)
    End Sub

    ''' <summary>
    ''' A key press in the last field sends focus to the Save button.
    ''' </summary>
    Private Sub txbPosicionPesoP_PresionaTecla(sender As Object, e As KeyEventArgs)

        Helpers.EnfocarControlAsync(btnGuardar)

    End Sub

    Private Sub gridBalanzas_SeleccionaItem(sender As Object, e As EventArgs)
        Dim Detalle As BalanzaIndirecta = gridBalanzas.ItemSeleccionado
        ' Nothing is selected when the grid clears or loses its selection, and then the form is
        ' left unchanged.
        If Not IsNothing(Detalle) Then
            BalanzaActual = Detalle
            SetBalanza(BalanzaActual)
        End If
    End Sub


#Region "Procesos asincronicos"

    ''' <summary>
    ''' The boxes are cleared first because GenerarCodBalanza only writes into an empty code box.
    ''' The code is generated after the reload so the maximum uses fresh data. It always returns
    ''' True.
    ''' </summary>
    Private Async Function Limpiar() As Task(Of Boolean)

        txbCodBalanza.ValordelControl = Nothing
        txbNombre.ValordelControl = Nothing
        txbAnchoTotalCodigo.ValordelControl = Nothing
        txbCodigoBandera.ValordelControl = Nothing
        txbAnchoBandera.ValordelControl = Nothing
        txbAnchoCodigoP.ValordelControl = Nothing
        txbPosicionCodigoP.ValordelControl = Nothing
        txbAnchoPesoPro.ValordelControl = Nothing
        txbPosicionPesoP.ValordelControl = Nothing
        ' A new object keeps the next save from overwriting the previously selected list item.
        BalanzaActual = New BalanzaIndirecta
        ListaBalanzasIndirectas = New List(Of BalanzaIndirecta)

        PeldenixCargando.SetCargando(Me, "Cargando Lista Balanzas...")

        Await CargarListaBalanzas()

        PeldenixCargando.RemoveCargando(Me)

        GenerarCodBalanza()

        Return True

    End Function

    ''' <summary>
    ''' The code and the name are required; a missing one is flagged on its control and nothing is
    ''' sent. Numeric fields may stay blank and are saved as 0.
    ''' </summary>
    Private Async Sub btnGuardar_Click(sender As Object, e As RoutedEventArgs)

        Dim hayErrores As Boolean = False

        If String.IsNullOrWhiteSpace(txbCodBalanza.ValordelControl) Then
            hayErrores = True
            txbCodBalanza.TieneErrorControl = True
        End If

        If String.IsNullOrWhiteSpace(txbNombre.ValordelControl) Then
            hayErrores = True
            txbNombre.TieneErrorControl = True
        End If

        If hayErrores Then Exit Sub

        Dim balanza = GetBalanza()

        PeldenixCargando.SetCargando(Me, "Guardando Balanza...")

        ' The API call runs on a background task while the loading overlay is shown, so the UI
        ' thread stays free.
        Dim resp = Await Task.Run(Function() ApiPos.GuardarBalanzaIndirecta(balanza))

        PeldenixCargando.RemoveCargando(Me)


        If resp.Resultado = ApiEstado.Ok Then
            PeldenixMensaje.Mostrar("Balanza Guardada Correctamente", "Guardado correcto", MessageBoxButton.OK, MessageBoxImage.Information)
            ' On success the form is reset and the list reloaded, so the grid shows the saved row
            ' and a new code is proposed.
            Await Limpiar()

        Else
            PeldenixMensaje.Mostrar(resp.DetalleTexto, "No se Pudo Guardar la Balanza", MessageBoxButton.OK, MessageBoxImage.Error)
        End If

    End Sub


    Private Async Sub btnLimpiar_Click(sender As Object, e As RoutedEventArgs)
        Await Limpiar()
    End Sub


    Private Async Sub UserControl_Loaded(sender As Object, e As RoutedEventArgs)

        If cargoForm Then Exit Sub

        CargarImagenesFormulario()
        CrearGrillaBalanzas()
        PeldenixCargando.SetCargando(Me, "Cargando Balanzas...")
        Await CargarListaBalanzas()
        PeldenixCargando.RemoveCargando(Me)
        cargoForm = True
        ' This runs after the list loads, so the proposed code accounts for the existing codes.
        GenerarCodBalanza()

    End Sub

    ''' <summary>
    ''' The delete needs a selected row and a Yes answer; it is keyed only by the row's Sec.
    ''' </summary>
    Private Async Sub menuQuitarBalanza_ItemClick(sender As Object, e As DevExpress.Xpf.Bars.ItemClickEventArgs)
        Dim balanza As BalanzaIndirecta = gridBalanzas.ItemSeleccionado
        Dim respuesta As ApiResponse
        If Not IsNothing(balanza) Then

            Dim result = PeldenixMensaje.Mostrar("Desea eliminar la balanza?", "Mensaje", MessageBoxButton.YesNo, MessageBoxImage.Information)

            If result = MessageBoxResult.Yes Then

                PeldenixCargando.SetCargando(Me, "Eliminando...")

                respuesta = ApiPos.EliminarBalanzaIndirecta(balanza.Sec)
                PeldenixCargando.RemoveCargando(Me)

                If respuesta.Resultado = ApiEstado.Ok Then

                    PeldenixMensaje.Mostrar("Datos Eliminados Correctamente", "Eliminado", MessageBoxButton.OK, MessageBoxImage.Information)
                    ' On success the form is reset and the list reloaded, so the removed row
                    ' leaves the grid.
                    Await Limpiar()
                Else
                    PeldenixMensaje.Mostrar(respuesta.DetalleTexto, "Error", MessageBoxButton.OK, MessageBoxImage.Error)
                End If
            End If

        End If
    End Sub

    ''' <summary>
    ''' Item1 of the response carries the status and Item2 the list. On failure an error is shown
    ''' and the current list and grid are kept. It always returns True, so callers cannot tell a
    ''' failed load.
    ''' </summary>
    Private Async Function CargarListaBalanzas() As Task(Of Boolean)

        Dim resp = Await Task.Run(Function() ApiPos.GetBalanzaIndirecta(0))

        If resp.Item1.Resultado = ApiEstado.Ok Then

            ListaBalanzasIndirectas = resp.Item2
            gridBalanzas.Datos = Nothing
            gridBalanzas.Datos = ListaBalanzasIndirectas
        Else
            PeldenixMensaje.Mostrar(resp.Item1.DetalleTexto, "Error consultando las oficinas", MessageBoxButton.OK, MessageBoxImage.Error)

        End If

        Return True
    End Function

#End Region

End Class
