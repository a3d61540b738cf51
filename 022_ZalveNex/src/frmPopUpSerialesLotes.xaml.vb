' Lets the user pick serial numbers or a lot for one inventory movement by moving items between an
' available grid (gridListaNumeros) and a selected grid (gridNumerosSeleccionados). The caller
' must set Tipo ("SERIAL" or "LOTE"), TipoDoc, Cantidad and Movimiento before the Loaded event. On
' load, the candidates are fetched from ApiFacturacion, the serials or lot already recorded on
' Movimiento are preselected, and both grids are copied into the *Original lists. Items move by
' selecting a row, dragging, typing a serial or importing a text file, and ValidarCantidadNumeros
' locks input once Cantidad is reached. Aceptar either closes the window and returns the
' selection, or, when ModificandoMovDocGuardado is set, sends the differences to the API and
' restores the grids from the copies when they are rejected.
Imports VelraRo
Imports BelneLio
Imports ZalvaBex
Imports AlbeNor
Imports System.IO
Imports System.Windows
Imports System.Windows.Input
Imports Microsoft.Win32

Public Class frmPopUpSerialesLotes

    Public Property ModificandoMovDocGuardado As Boolean
    Public Property Tipo As String
    Public Property TipoDoc As String
    Public Property Documento As String
    Public Property Cantidad As Decimal
    Public Property Movimiento As MovimientoInventario
    Public Property TextoLoteSerieDevolver As String

    ''' <summary>
    ''' State code passed to the serial query in CargarSeriales. Because VB's Or and And evaluate
    ''' both sides, Movimiento.DC is read for every TipoDoc, so Movimiento must be set before this
    ''' is used.
    ''' </summary>
    Public ReadOnly Property EstadoSerial As String
        Get
            Dim nombreSerial As String = ""
            ' "DC", "CO", "VE", "TB", and "NA" with DC "C" give "A", and "DV" gives "F". Any other
            ' type leaves an empty string.
            If (TipoDoc = "DC" Or TipoDoc = "CO" Or TipoDoc = "VE" Or (TipoDoc = "NA" And Movimiento.DC = "C")) Or (TipoDoc = "TB") Then
                nombreSerial = "A"
            ElseIf (TipoDoc = "DV") Then
                nombreSerial = "F"
            End If
            ' Editing a saved document overrides the code above for every type except "TB". For
            ' example, "VE" while modifying yields "E", while "TB" while modifying stays "A".
            If ModificandoMovDocGuardado = True And TipoDoc <> "TB" Then nombreSerial = "E"

            Return nombreSerial
        End Get

    End Property
    ''' <summary>
    ''' Catalogue returned by CargarSeriales. It is the lookup source for typed, imported and
    ''' preselected serials, and on load it can be replaced by a subset with Estado "A".
    ''' </summary>
    Private ListaSerialesRegistrados As List(Of Seriales)
    Private ListaLotesRegistrados As List(Of ProductoBodegaLote)

    ''' <summary>
    ''' The hint text depends on TipoDoc and Tipo. For any TipoDoc other than "DV" or "DC", the
    ''' label is collapsed and its content set to an empty string.
    ''' </summary>
    Private Sub CargoInfoLabelDev()
        Dim devolucion As String = ""
        If (TipoDoc = "DV") Then
            If (Tipo = "SERIAL") Then
                devolucion = "Todos los seriales que se muestran ya están Facturados"
            Else
                devolucion = "Los lotes que se muestran incluyen los de cantidad Cero(0)"
            End If
        ElseIf (TipoDoc = "DC") Then
            If (Tipo = "SERIAL") Then
                devolucion = "Todos los seriales que se muestran están Activos"
            Else
                devolucion = "Los lotes que se muestran excluyen los de cantidad Cero(0)"
            End If
        Else
            lbInfoDevolucion.Visibility = Visibility.Collapsed
        End If
        lbInfoDevolucion.Content = devolucion
    End Sub

    ''' <summary>
    ''' Both grids receive the same column list, so they always show identical columns. A Tipo other
    ''' than "SERIAL" or "LOTE" produces no columns.
    ''' </summary>
    Private Sub CrearGrillaListaNumeros()
        Dim listaColumnas As New ListaColumnaGrilla

        If Tipo = "SERIAL" Then
            listaColumnas.Add(New ColumnaGrilla() With {.Dato = "Serial", .Titulo = "Seriales", .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Left, .AutoAncho = True})
        End If
        If Tipo = "LOTE" Then
            listaColumnas.Add(New ColumnaGrilla() With {.Dato = "Lote", .Titulo = "Lote", .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = HorizontalAlignment.Center, .AutoAncho = True})

            listaColumnas.Add(New ColumnaGrilla() With {.Dato = "FechaVence", .Titulo = "Fecha Vence", .TipoDato = TipoDatoGrilla.Fecha, .AlineacionHeader = HorizontalAlignment.Center})

            listaColumnas.Add(New ColumnaGrilla() With {.Dato = "CantidadFinal", .Titulo = "Existencia", .TipoDato = TipoDatoGrilla.DecimalCondicionado, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Center})
        End If

        ' The same ListaColumnaGrilla instance is shared, so a change made to it through one grid
        ' affects the other.
        gridListaNumeros.Columnas = listaColumnas
        gridNumerosSeleccionados.Columnas = listaColumnas
    End Sub
#Region "Eventos Grillas"
#Region "Arrastre Grilla"
    ''' <summary>
    ''' Both drag-over handlers allow a copy drop and mark the event handled, so rows can be dragged
    ''' between the two grids.
    ''' </summary>
    Private Sub GridListaNumeros_ArrastroAfueraGrid(sender As Object, e As DevExpress.Xpf.Core.DragRecordOverEventArgs)
        e.Effects = DragDropEffects.Copy
        e.Handled = True
    End Sub

    Private Sub GridNumerosSeleccionados_ArrastroAfueraGrid(sender As Object, e As DevExpress.Xpf.Core.DragRecordOverEventArgs)
        e.Effects = DragDropEffects.Copy
        e.Handled = True
    End Sub

    ''' <summary>
    ''' Any data change in the selected grid and any finished row drop go through Actualizar, which
    ''' re-checks the count and refreshes both grids.
    ''' </summary>
    Private Sub GridNumerosSeleccionados_CambioDatosGrid(sender As Object, e As EventArgs)
        Actualizar()
    End Sub

    Private Sub GridNumerosSeleccionados_TerminaDeArrastrarFila(sender As Object, e As DevExpress.Xpf.Core.DropRecordEventArgs)
        Actualizar()
    End Sub

    ''' <summary>
    ''' Moves one item from the available grid to the selected grid. The item is the argument when
    ''' one is given (typed serial), otherwise the available grid's current selection (click,
    ''' import, preselection on load).
    ''' </summary>
    Private Sub AgregarNumero(Optional serial As Object = Nothing)
        Dim item As Object
        If (IsNothing(serial)) Then
            item = gridListaNumeros.ItemSeleccionado
        Else
            item = serial
        End If
        Dim validar As Boolean = True
        ' The stock check applies only to new picks of an outgoing lot ("LOTE" with DC "C"). For
        ' example, Movimiento.Cantidad 5 against a lot with CantidadFinal 3 is rejected, while 3
        ' against 3 passes. The item is late-bound, so CantidadFinal is resolved at run time.
        If (Not (ModificandoMovDocGuardado)) Then
            If Tipo = "LOTE" And Movimiento.DC = "C" Then
                If Movimiento.Cantidad > item.CantidadFinal Then
                    validar = False
                    PeldenixMensaje.Mostrar("El lote no tiene la existencia necesaria para hacer la salida", "ERROR", MessageBoxButton.OK, MessageBoxImage.Hand)
                End If
            End If
        End If
        If validar Then
            gridNumerosSeleccionados.Datos.Add(item)
            ' After the move, focus goes back to the first remaining row so the next pick can
            ' follow immediately.
            gridListaNumeros.Datos.remove(item)
            gridListaNumeros.SetItemEnfocado(0)
            Actualizar()
        End If
    End Sub

    ''' <summary>
    ''' Compares the selected count with the decimal Cantidad. With Cantidad 2.5, two items still
    ''' leave input enabled and three lock it; with Cantidad 0, input locks at once. When locked,
    ''' focus moves to Aceptar.
    ''' </summary>
    Private Sub ValidarCantidadNumeros()
        Dim lista = gridNumerosSeleccionados.Datos
        If lista.Count < Cantidad Then
            gridListaNumeros.IsEnabled = True
            txbTextoSerial.IsEnabled = True
            gridListaNumeros.EnfocarPrimerItem()
        Else
            gridListaNumeros.IsEnabled = False
            txbTextoSerial.IsEnabled = False
            Helpers.EnfocarControlAsync(btnAceptar)
        End If
    End Sub
#End Region

#Region "Seleccion Grilla"

    Private Sub GridListaNumeros_SeleccionaItem(sender As Object, e As EventArgs)
        AgregarNumero()
        ValidarCantidadNumeros()
    End Sub

    ''' <summary>
    ''' Reverse of AgregarNumero: returns the selected grid's current item to the available grid.
    ''' </summary>
    Private Sub RemoverItem()
        Dim item As Object = gridNumerosSeleccionados.ItemSeleccionado
        gridListaNumeros.Datos.Add(item)
        gridNumerosSeleccionados.Datos.Remove(item)
        gridNumerosSeleccionados.SetItemEnfocado(0)
        ' When a saved purchase-type movement is being edited, removing an item immediately opens
        ' the capture dialog to register a replacement.
        CambiarSerialLoteCompra()
        Actualizar()
    End Sub

    Private Sub GridNumerosSeleccionados_SeleccionaItem(sender As Object, e As EventArgs)
        RemoverItem()
        ValidarCantidadNumeros()
    End Sub

#End Region
#End Region

    ''' <summary>
    ''' A lot selection must contain exactly one item, and a serial selection must contain exactly
    ''' Cantidad items. Only then does the window either close, returning the selected list, or
    ''' start the server update for a saved document.
    ''' </summary>
    Private Sub BtnAceptar_Click(sender As Object, e As RoutedEventArgs)
        Dim ListaNumeros = gridNumerosSeleccionados.Datos
        Select Case Tipo
            Case "LOTE"
                If Not (ListaNumeros.Count = 1) Then
                    PeldenixMensaje.Mostrar("Debe ingresar un Lote", "Invalido", MessageBoxButton.OK, MessageBoxImage.Error)
                Else
                    If ModificandoMovDocGuardado = True Then
                        ModificaLote()
                    Else
                        PeldenixVentana.Cerrar(ListaNumeros, Me)
                    End If
                End If
            Case "SERIAL"
                If Not (ListaNumeros.Count = Cantidad) Then
                    PeldenixMensaje.Mostrar("Debe ingresar " & Cantidad & " Numeros de Serie", "Invalido", MessageBoxButton.OK, MessageBoxImage.Error)
                Else
                    If ModificandoMovDocGuardado = True Then
                        ModificaSeriales()
                    Else
                        PeldenixVentana.Cerrar(ListaNumeros, Me)
                    End If
                End If
        End Select
    End Sub

    ''' <summary>
    ''' Runs only while editing a saved document of type "CO", or "NA" with DC "D". It clears the
    ''' serial text and lot on Movimiento, then adds whatever the capture dialog returns to the
    ''' selected grid. A cancelled dialog (Nothing) adds nothing.
    ''' </summary>
    Private Sub CambiarSerialLoteCompra()
        If ModificandoMovDocGuardado = False Then Exit Sub
        If TipoDoc = "CO" Or (TipoDoc = "NA" And Movimiento.DC = "D") Then
            With Movimiento
                .TextoSeriales = Nothing
                .Lote = Nothing
                If Tipo = "SERIAL" Then
                    ' The serial capture is always asked for a quantity of 1, so each removal
                    ' registers at most one replacement serial per dialog.
                    Dim ListaSeriales As List(Of Seriales) = PeldenixVentana.Mostrar(New frmPopUpCapturaOtrosDatos With {.Tipo = "SERIAL", .Producto = Movimiento.DatosProducto, .Cantidad = 1, .Movimiento = Movimiento}, "Registrar Seriales del Producto", Me)
                    If Not IsNothing(ListaSeriales) Then
                        ListaSeriales.ForEach(Sub(item)
                                                  gridNumerosSeleccionados.Datos.Add(item)
                                              End Sub)
                    End If
                ElseIf Tipo = "LOTE" Then
                    Dim ProductoBodegaLote As ProductoBodegaLote = PeldenixVentana.Mostrar(New frmPopUpCapturaOtrosDatos With {.Tipo = "LOTE", .Producto = Movimiento.DatosProducto, .Movimiento = Movimiento}, "Registrar Lote del Producto", Me)
                    If Not IsNothing(ProductoBodegaLote) Then
                        gridNumerosSeleccionados.Datos.Add(ProductoBodegaLote)
                    End If
                End If
            End With
        End If
    End Sub

    ''' <summary>
    ''' Copies of both grids taken at the end of loading, after any filtering. The modify routines
    ''' use them to find what changed and to restore the grids. They stay empty when the movement
    ''' had no recorded serials or lot.
    ''' </summary>
    Private listaLoteOriginal As New List(Of ProductoBodegaLote)
    Private listaLoteMovOriginal As New List(Of ProductoBodegaLote)
    Private listaSerialesOriginal As New List(Of Seriales)
    Private listaSerialesMovOriginal As New List(Of Seriales)

    ''' <summary>
    ''' Rebuilds both lot grids as new lists filled from the copies, so later edits to the grids do
    ''' not change the copy lists themselves.
    ''' </summary>
    Private Sub DevolverDatosLotesOriginales()
        gridListaNumeros.Datos = New List(Of ProductoBodegaLote)
        gridNumerosSeleccionados.Datos = New List(Of ProductoBodegaLote)
        listaLoteOriginal.ForEach(Sub(item)
                                      gridListaNumeros.Datos.add(item)
                                  End Sub)
        listaLoteMovOriginal.ForEach(Sub(item)
                                         gridNumerosSeleccionados.Datos.add(item)
                                     End Sub)
    End Sub

    Private Function ValidarLoteEntraSale(lista As List(Of LoteModificado)) As Boolean
        Dim resultado As Boolean = True
        ' The check applies only to outgoing movements (DC "C") of types other than "CO", and
        ' only when the list contains an entry with EntraSale "C".
        If (TipoDoc <> "CO") And Movimiento.DC = "C" Then
            Dim loteSale = lista.FirstOrDefault(Function(L) L.EntraSale = "C")
            ' Only the first "C" entry is checked. For example, a lot with CantidadFinal 2 against
            ' Movimiento.Cantidad 3 fails, while 3 against 3 passes.
            If (loteSale IsNot Nothing AndAlso loteSale.Lote.CantidadFinal < Movimiento.Cantidad) Then
                resultado = False
            End If
        End If
        Return resultado
    End Function

    ''' <summary>
    ''' Each line of the chosen .txt file is matched exactly, without trimming, against the loaded
    ''' serials. Lines that match no serial are skipped. The button is hidden for lots on load.
    ''' </summary>
    Private Sub BtnImportar_Click(sender As Object, e As RoutedEventArgs)
        Dim lineas As New List(Of String)
        Dim abrirDoc As New OpenFileDialog() With {
            .Filter = "Documento de texto (*.txt)|*.txt;"
        }
        If (abrirDoc.ShowDialog()) Then
            lineas = File.ReadAllLines(abrirDoc.FileName).ToList
            Dim serialesSeleccionados As List(Of Seriales) = gridNumerosSeleccionados.Datos
            For Each linea As String In lineas
                ' A matching serial is made the available grid's selection, so AgregarNumero picks
                ' it up through its no-argument path.
                Dim serial = ListaSerialesRegistrados.Where(Function(s) s.Serial = linea)
                If serial.Count > 0 Then
                    Dim RSerial = ListaSerialesRegistrados.First(Function(s) s.Serial = linea)
                    gridListaNumeros.ItemSeleccionado = RSerial
                    ' Picks stop being added once the selected count reaches Cantidad, even if the
                    ' file has more lines.
                    If serialesSeleccionados.Count < Cantidad Then
                        AgregarNumero()
                    End If
                End If
            Next
        End If
    End Sub

    Private Sub BtnCancelar_Click(sender As Object, e As RoutedEventArgs)
        PeldenixVentana.Cerrar(Nothing, Me)
    End Sub

    ''' <summary>
    ''' Enter adds the typed serial directly. Whitespace-only input is ignored, and any exception is
    ''' shown as a message instead of propagating.
    ''' </summary>
    Private Sub txbTextoSerial_PresionaTecla(sender As Object, e As KeyEventArgs)
        If e.Key = Key.Enter Then
            Try
                Dim nroSerialBuscar = txbTextoSerial.ValordelControl

                If (Not String.IsNullOrWhiteSpace(nroSerialBuscar)) Then
                    Dim infoSerial As Seriales = ListaSerialesRegistrados.Where(Function(s) s.Serial = nroSerialBuscar).FirstOrDefault
                    Dim serialesSeleccionados As List(Of Seriales) = gridNumerosSeleccionados.Datos
                    Dim serialSeleccionado As Seriales = Nothing
                    ' The duplicate check runs before the registration check, so a serial that is
                    ' already selected reports "already selected" rather than "not registered".
                    If Not IsNothing(serialesSeleccionados) Then serialSeleccionado = serialesSeleccionados.Where(Function(s) s.Serial = nroSerialBuscar).FirstOrDefault

                    If Not IsNothing(serialSeleccionado) Then
                        PeldenixMensaje.Mostrar("El serial que esta agregando ya se encuentra seleccionado", "Mensaje")
                        txbTextoSerial.Enfocar()
                        Exit Sub
                    End If

                    ' Only serials from the loaded catalogue can be added. After a successful add,
                    ' the box is cleared and refocused for the next scan.
                    If IsNothing(infoSerial) Then
                        PeldenixMensaje.Mostrar("El serial que esta buscando no se encuentra registrado", "Mensaje")
                        txbTextoSerial.Enfocar()
                        Exit Sub
                    End If

                    AgregarNumero(infoSerial)
                    ValidarCantidadNumeros()
                    txbTextoSerial.ValordelControl = Nothing
                    txbTextoSerial.Enfocar()

                End If
            Catch ex As Exception
                PeldenixMensaje.Mostrar(ex.Message, "ERROR")
            End Try

        End If
    End Sub

    ''' <summary>
    ''' Builds the comma-separated text that the load routine later splits. For example, serials A
    ''' and B give "A,B," and then "A,B" after the trim. An empty list returns an empty string.
    ''' </summary>
    Private Function GetTextoSeriales(listaSerial As List(Of Seriales)) As String
        Dim textoSeriales As String = ""
        For Each elementSerial In listaSerial
            textoSeriales = textoSeriales & elementSerial.Serial.ToString & ","
        Next
        ' Trim removes commas from both ends, not only the trailing one.
        If Not String.IsNullOrWhiteSpace(textoSeriales) Then textoSeriales = textoSeriales.Trim(",")
        Return textoSeriales
    End Function
    ''' <summary>
    ''' Async Sub event handler: exceptions thrown after an Await are caught by its own Try, which
    ''' also removes the loading overlay.
    ''' </summary>
    Private Async Sub UserControl_Loaded(sender As Object, e As RoutedEventArgs)
        Try
            CrearGrillaListaNumeros()
            txbSeleccionar.ValordelControl = Cantidad

            If Tipo = "SERIAL" Then
                txbSeleccionar.Titulo = "Seriales a Seleccionar:"
                gridNumerosSeleccionados.Titulo = "Seriales Seleccionados"
                gridListaNumeros.Titulo = "Seriales a Seleccionar"

                gridNumerosSeleccionados.Datos = New List(Of Seriales)
                ' The overlay covers the background fetch. The grid is set to an empty typed list
                ' first, so AgregarNumero has a list to add to.
                PeldenixCargando.SetCargando(Me, "Cargando...")
                Await CargarSeriales()
                PeldenixCargando.RemoveCargando(Me)


                If Not String.IsNullOrWhiteSpace(Movimiento.TextoSeriales) Then
                    Dim ListaSerialesValidaRegistrados As New List(Of String)
                    ' Split(",") keeps surrounding spaces, so "A, B" yields "A" and " B", and the
                    ' exact-match lookup below then sees " B".
                    For Each serial In Movimiento.TextoSeriales.Split(",")
                        ListaSerialesValidaRegistrados.Add(serial)
                    Next
                    For Each NumeroSerial As String In ListaSerialesValidaRegistrados
                        ' Every stored serial must be among the loaded ones. Otherwise First
                        ' throws, the Catch reports it, and the rest of the setup is
                        ' skipped.
                        Dim infoSerial As Seriales = ListaSerialesRegistrados.Where(Function(s) s.Serial = NumeroSerial).First
                        gridListaNumeros.ItemSeleccionado = infoSerial
                        AgregarNumero()
                    Next
                    ' Since TipoDoc cannot be both "CO" and "NA", the Xor here acts like Or. The
                    ' filter therefore applies when editing any saved type except "CO", "NA" with
                    ' DC "D", and "TB", and it keeps only available serials with Estado "A".
                    If ModificandoMovDocGuardado = True And Not (TipoDoc = "CO" Xor (TipoDoc = "NA" And Movimiento.DC = "D")) And TipoDoc <> "TB" Then
                        Dim listar = TryCast(gridListaNumeros.Datos, List(Of Seriales))
                        If Not listar Is Nothing Then
                            ListaSerialesRegistrados = listar.Where(Function(item) item.Estado = "A").ToList()
                            gridListaNumeros.Datos = ListaSerialesRegistrados
                        End If
                    End If

                    ' For purchase-type edits the available list is emptied, so the only way to
                    ' change serials is to remove one, which triggers the capture dialog in
                    ' CambiarSerialLoteCompra.
                    If (ModificandoMovDocGuardado = True And ((TipoDoc = "NA" And Movimiento.DC = "D") Or (TipoDoc = "CO" And ModificandoMovDocGuardado))) Then
                        gridListaNumeros.Datos = New List(Of Seriales)
                    End If

                    ' The copies are taken after the preselection and filtering above, so a revert
                    ' restores this exact post-load state.
                    Dim lista = TryCast(gridListaNumeros.Datos, List(Of Seriales))
                    Dim listaSeleccionados = TryCast(gridNumerosSeleccionados.Datos, List(Of Seriales))
                    lista.ForEach(Sub(item)
                                      listaSerialesOriginal.Add(item)
                                  End Sub)
                    listaSeleccionados.ForEach(Sub(item)
                                                   listaSerialesMovOriginal.Add(item)
                                               End Sub)
                End If
            End If

            If Tipo = "LOTE" Then

                txbSeleccionar.Titulo = "Lotes a Seleccionar:"
                gridNumerosSeleccionados.Titulo = "Lotes Seleccionados"
                gridListaNumeros.Titulo = "Lotes a Seleccionar"
                gridNumerosSeleccionados.Datos = New List(Of ProductoBodegaLote)
                btnImportar.Visibility = Visibility.Hidden
                PeldenixCargando.SetCargando(Me, "Cargando...")
                Await CargarLotes()
                PeldenixCargando.RemoveCargando(Me)

                ' Unlike serials, a recorded lot missing from the fetched list is silently left
                ' unselected instead of raising an error.
                If Not String.IsNullOrWhiteSpace(Movimiento.Lote) Then
                    If ListaLotesRegistrados.Where(Function(s) s.Lote = Movimiento.Lote).Count > 0 Then
                        Dim infoLote As ProductoBodegaLote = ListaLotesRegistrados.Where(Function(s) s.Lote = Movimiento.Lote).First
                        gridListaNumeros.ItemSeleccionado = infoLote
                        AgregarNumero()
                    End If

                    If (ModificandoMovDocGuardado = True And ((TipoDoc = "NA" And Movimiento.DC = "D") Or (TipoDoc = "CO" And ModificandoMovDocGuardado))) Then
                        gridListaNumeros.Datos = New List(Of ProductoBodegaLote)
                    End If

                    Dim lista = TryCast(gridListaNumeros.Datos, List(Of ProductoBodegaLote))
                    Dim listaSeleccionados = TryCast(gridNumerosSeleccionados.Datos, List(Of ProductoBodegaLote))
                    lista.ForEach(Sub(item)
                                      listaLoteOriginal.Add(item)
                                  End Sub)
                    listaSeleccionados.ForEach(Sub(item)
                                                   listaLoteMovOriginal.Add(item)
                                               End Sub)

                    ' The serial text box and info panel are hidden only when the movement already
                    ' carries a lot.
                    txbTextoSerial.Visibility = Visibility.Hidden
                    pnlMsgInformativo.Visibility = Visibility.Hidden
                End If

            End If

            CargoInfoLabelDev()

            If (Tipo = "SERIAL") Then
                txbTextoSerial.Enfocar()
            Else
                gridListaNumeros.Focus()
            End If

        Catch ex As Exception
            PeldenixCargando.RemoveCargando(Me)
            PeldenixMensaje.Mostrar(ex.Message, "ERROR")
        End Try
    End Sub

    ''' <summary>
    ''' The query runs on a pool thread. On failure the message is shown and
    ''' ListaSerialesRegistrados keeps its previous value. The result is always True, so callers
    ''' only await completion.
    ''' </summary>
    Private Async Function CargarSeriales() As Task(Of Boolean)
        Dim estadoConsulta As (respuesta As ApiResponse, ListaSeriales As List(Of Seriales))
        ' EstadoSerial chooses which serial state the server returns for this document type and
        ' edit mode.
        estadoConsulta = Await Task.Run(Function() ApiFacturacion.GetConsultaSerialesPorProducto(0, Movimiento.DatosProducto.Codigo, Movimiento.Bodega, Nothing, EstadoSerial))
        If estadoConsulta.respuesta.Resultado = ApiEstado.OK Then
            ListaSerialesRegistrados = estadoConsulta.ListaSeriales
            gridListaNumeros.Datos = ListaSerialesRegistrados
        Else
            PeldenixMensaje.Mostrar(estadoConsulta.respuesta.DetalleTexto(), "Error cargando Seriales")
        End If

        Return True
    End Function

    ''' <summary>
    ''' Fetches every lot of the product. Like CargarSeriales, it reports errors itself and always
    ''' returns True.
    ''' </summary>
    Private Async Function CargarLotes() As Task(Of Boolean)
        Dim estadoConsulta As (respuesta As ApiResponse, ListaLotes As List(Of ProductoBodegaLote))
        estadoConsulta = Await Task.Run(Function() ApiFacturacion.GetProductoBodegaLote(, Movimiento.DatosProducto.Codigo))
        If estadoConsulta.respuesta.Resultado = ApiEstado.OK Then
            ' "VE", "CO" and "DC" drop lots with CantidadFinal 0 or less. Other types such as "DV"
            ' keep them, which matches the hint text shown by CargoInfoLabelDev.
            If TipoDoc = "VE" Or TipoDoc = "CO" Or TipoDoc = "DC" Then
                ListaLotesRegistrados = estadoConsulta.ListaLotes.Where(Function(l) l.CantidadFinal > 0).ToList
            Else
                ListaLotesRegistrados = estadoConsulta.ListaLotes
            End If

            gridListaNumeros.Datos = ListaLotesRegistrados
        Else
            PeldenixMensaje.Mostrar(estadoConsulta.respuesta.DetalleTexto(), "Error cargando Lotes")
        End If

        Return True
    End Function
    ''' <summary>
    ''' Async Sub, so callers continue at once. The 100 ms wait runs on a pool thread, and the code
    ''' after the Await resumes on the UI thread to re-check the count and refresh both grids.
    ''' </summary>
    Private Async Sub Actualizar()
        Dim DatosActualizados As List(Of Object) = Nothing
        Await Task.Run(Sub()
                           System.Threading.Thread.Sleep(100)
                       End Sub)
        DatosActualizados = gridListaNumeros.GetDatosFiltrados(Of Object)()
        ValidarCantidadNumeros()
        gridListaNumeros.RefrescarDatos()
        gridNumerosSeleccionados.RefrescarDatos()
    End Sub
    ''' <summary>
    ''' Turns the edited selection into SerialesModificados entries, with "D" for available-grid
    ''' serials in the EstadoS state and "C" for selected serials in the EstadoE state or with a
    ''' blank state. The entries are sent in one DatosSerialActualizar call together with the
    ''' movement, the document type, today's date and the comma text of the selection.
    ''' </summary>
    Private Async Sub ModificaSeriales()
        Dim listaSeleccionadosTotGrid As List(Of Seriales) = gridListaNumeros.Datos
        Dim listaSeleccionados As List(Of Seriales) = gridNumerosSeleccionados.Datos
        Dim mensaje As String = ""
        Dim EstadoS As String = ""
        Dim EstadoE As String = ""
        Dim ListaSerialesMovimiento As New List(Of Seriales)

        listaSeleccionados.ForEach(Sub(item)
                                       ListaSerialesMovimiento.Add(item)
                                   End Sub)

        Dim aux As New DatosSerialActualizar
        aux.Movimiento = Movimiento
        aux.TipoDocumento = TipoDoc
        aux.FechaUltActualizacion = Date.Today
        aux.TextoSerialesMov = GetTextoSeriales(ListaSerialesMovimiento)
        aux.ListaSerialesModificados = New List(Of SerialesModificados)

        ' For sales-type movements, already invoiced ("F") serials left in the available grid
        ' become "D" entries, and selected "A" or blank-state serials become "C". For example, X
        ' with Estado "F" on the left and Y with Estado "A" on the right give D:X and C:Y.
        If (TipoDoc = "VE" Or (TipoDoc = "NA" And Movimiento.DC = "C")) Then
            EstadoS = "F"
            EstadoE = "A"
        ElseIf (TipoDoc = "CO" Or (TipoDoc = "NA" And Movimiento.DC = "D")) Then
            EstadoS = "A"
            listaSeleccionados = gridNumerosSeleccionados.Datos

            listaSeleccionados = listaSeleccionados.Except(listaSerialesMovOriginal).ToList()
        End If

        ' Other TipoDoc values leave both state codes empty, so only blank-state serials produce
        ' entries and no error text is collected.
        For Each item As Seriales In listaSeleccionadosTotGrid
            If item.Estado = EstadoS Then
                aux.ListaSerialesModificados.Add(New SerialesModificados With {.EntraSale = "D", .Serial = item})
            ElseIf (TipoDoc = "CO" Or (TipoDoc = "NA" And Movimiento.DC = "D")) Then
                mensaje = mensaje & String.Format("No se pudo ACTUALIZAR el Serial '{0}' del Producto  '{1}' No Existe o el Estado no Corresponde", item.Serial, Movimiento.Producto) & vbNewLine
            End If
        Next

        ' In the purchase case, each new selected serial with a non-blank state appends an error
        ' line, and any error line blocks the whole update.
        For Each item As Seriales In listaSeleccionados
            If item.Estado = EstadoE Or String.IsNullOrWhiteSpace(item.Estado) Then
                aux.ListaSerialesModificados.Add(New SerialesModificados With {.EntraSale = "C", .Serial = item})
            ElseIf (TipoDoc = "CO" Or (TipoDoc = "NA" And Movimiento.DC = "D")) Then
                mensaje = mensaje & String.Format("No se pudo ACTUALIZAR el Serial '{0}' del Producto  '{1}' No Existe o el Estado no Corresponde", item.Serial, Movimiento.Producto) & vbNewLine
            End If
        Next

        ' The update is sent only with at least one entry and no collected errors. On success the
        ' window closes, returning Nothing. On an API error the grids are kept as they are.
        If aux.ListaSerialesModificados.Count > 0 And String.IsNullOrWhiteSpace(mensaje) Then

            Dim estado As ApiResponse
            estado = Await Task.Run(Function()
                                        Return ApiFacturacion.ActualizaSerialesMovDocGuardado(aux)
                                    End Function)

            If estado.Resultado = ApiEstado.OK Then
                PeldenixMensaje.Mostrar("Seriales Actualizados correctamente", "Mensaje", MessageBoxButton.OK)
                PeldenixVentana.Cerrar(Nothing, Me)
            Else
                PeldenixMensaje.Mostrar(estado.DetalleTexto, "ERROR", MessageBoxButton.OK, MessageBoxImage.Hand)
            End If
        Else

            ' This branch also runs when there are no entries and no errors, showing only the
            ' revert notice. The grids are then rebuilt from the load-time copies.
            PeldenixMensaje.Mostrar(mensaje & vbNewLine & "Se reversaran los cambios", "ERROR", MessageBoxButton.OK, MessageBoxImage.Hand)

            gridListaNumeros.Datos = New List(Of Seriales)
            gridNumerosSeleccionados.Datos = New List(Of Seriales)
            listaSerialesOriginal.ForEach(Sub(item)
                                              gridListaNumeros.Datos.add(item)
                                          End Sub)
            listaSerialesMovOriginal.ForEach(Sub(item)
                                                 gridNumerosSeleccionados.Datos.add(item)
                                             End Sub)
        End If
    End Sub

    ''' <summary>
    ''' Compares both grids with the load-time copies. Lots now in the available grid that were not
    ''' there originally become "D", and newly selected lots become "C". The list is validated and
    ''' then sent in a single API call.
    ''' </summary>
    Private Async Sub ModificaLote()
        Dim ListaSerialesEntraSale As New List(Of LoteModificado)
        Dim ListaLotesEliminar As List(Of ProductoBodegaLote) = gridListaNumeros.Datos
        Dim ListaLotesAgregar As List(Of ProductoBodegaLote) = gridNumerosSeleccionados.Datos


        ' For example, if L1 was selected at load and L2 was available, swapping them gives
        ' lotesQuitados {L1} and lotesAsignados {L2}, which produce D:L1 and C:L2.
        Dim lotesQuitados = ListaLotesEliminar.Except(listaLoteOriginal)
        Dim lotesAsignados = ListaLotesAgregar.Except(listaLoteMovOriginal)


        For Each lot As ProductoBodegaLote In lotesQuitados
            Dim sc As New LoteModificado
            sc.EntraSale = "D"
            sc.Lote = lot
            sc.Movimiento = Movimiento
            sc.TipoDocumento = TipoDoc
            ListaSerialesEntraSale.Add(sc)
        Next

        For Each lot As ProductoBodegaLote In lotesAsignados
            Dim sc As New LoteModificado
            sc.EntraSale = "C"
            sc.Lote = lot
            sc.Movimiento = Movimiento
            sc.TipoDocumento = TipoDoc
            ListaSerialesEntraSale.Add(sc)
        Next

        ' No differences means there is nothing to send. Only the message is shown, and the grids
        ' are still restored below.
        If ListaSerialesEntraSale.Count > 0 Then
            Dim esta As Boolean = ValidarLoteEntraSale(ListaSerialesEntraSale)
            If Not (esta) Then
                PeldenixMensaje.Mostrar(String.Format("El Lote seleccionado no tiene la existencia suficiente, Cantidad necesaria '{0}'", Movimiento.Cantidad) & vbNewLine & "Se reversaran los cambios", "Mensaje", MessageBoxButton.OK)
            Else

                Dim estado As ApiResponse
                estado = Await Task.Run(Function()
                                            Return ApiFacturacion.ActualizaLoteMovDocGuardado(ListaSerialesEntraSale)
                                        End Function)

                If estado.Resultado = ApiEstado.OK Then
                    PeldenixMensaje.Mostrar("Lotes Actualizados correctamente", "Mensaje", MessageBoxButton.OK)
                    ' On success the window closes, returning True, instead of the Nothing
                    ' returned by the serial path.
                    PeldenixVentana.Cerrar(True, Me)
                Else
                    PeldenixMensaje.Mostrar(estado.DetalleTexto & vbNewLine & "Se reversaran los cambios", "ERROR", MessageBoxButton.OK, MessageBoxImage.Hand)
                End If

            End If
        Else
            PeldenixMensaje.Mostrar("No se han seleccionado Lotes para modificar", "Mensaje", MessageBoxButton.OK)
        End If

        ' Runs after every outcome, including success after Cerrar, because it follows the whole
        ' If block and executes once the awaited call has returned.
        DevolverDatosLotesOriginales()

    End Sub

End Class
