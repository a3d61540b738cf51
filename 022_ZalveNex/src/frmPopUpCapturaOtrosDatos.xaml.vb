' Captures either a lot number with its expiry date or a list of serial numbers for one product of
' an inventory movement, with the mode chosen by Tipo ("LOTE" or "SERIAL"). On load it fills the
' product fields. In SERIAL mode it also fetches the product's registered serials from the API and
' preloads serials from the movement's comma-separated text. Serials come in through the Enter key
' or a text-file import, are checked case-insensitively against registered and already-added
' serials, and are capped at Cantidad. Accept cleans the list and closes with a ProductoBodegaLote
' or the serial list; cancel closes with Nothing.
Imports System.Windows
Imports System.Windows.Input
Imports VelraRo
Imports ZalvaBex
Imports AlbeNor

Public Class frmPopUpCapturaOtrosDatos
    Public Property Tipo As String
    Public Property Cantidad As Decimal
    Public Property Producto As Producto
    Public Property Movimiento As MovimientoInventario

    ''' <summary>
    ''' Serials already registered for the product, filled on load from the API; used only to reject
    ''' duplicates.
    ''' </summary>
    Private ListaSerialesExistentes As New List(Of Seriales)
    ''' <summary>
    ''' Serials captured in this popup and returned on accept in SERIAL mode; RevisarSerialesPegados
    ''' replaces the instance, so the grid is rebound after it.
    ''' </summary>
    Private ListaSerialesAgregados As New List(Of Seriales)
    ''' <summary>
    ''' Makes RevisarSerialesPegados skip its work if it is already running.
    ''' </summary>
    Private ocupado As Boolean

    ''' <summary>
    ''' Used in LOTE mode, where the grid and serial controls are collapsed, to shrink the window to
    ''' 170 and recenter it.
    ''' </summary>
    Private Sub OcultarCampos()
        PeldenixVentana.SetAltoVentana(Me, 170)
        PeldenixVentana.CentrarVentana(Me)
    End Sub
    Private Sub CrearGrillaSeriales()
        gridSeriales.Columns.Add(New DevExpress.Xpf.Grid.GridColumn With {.FieldName = "Serial", .Width = New DevExpress.Xpf.Grid.GridColumnWidth(1, DevExpress.Xpf.Grid.GridColumnUnitType.Star), .AllowEditing = DevExpress.Utils.DefaultBoolean.False})
    End Sub
    ''' <summary>
    ''' Takes the product code and expiry from the form; with an empty date field FechaVence stays
    ''' at the default Date value. A non-blank serie wins over the textbox, so GetSerial("A1")
    ''' yields "A1" even when the textbox holds "B2".
    ''' </summary>
    Private Function GetSerial(Optional serie As String = Nothing) As Seriales
        Dim FechaVence As Date = New Date
        If Not IsNothing(txbFechaVence.ValordelControl) Then FechaVence = Convert.ToDateTime(txbFechaVence.ValordelControl)
        Return New Seriales With {.Producto = txbCodigoProducto.ValordelControl, .FechaVence = FechaVence,
            .Serial = IIf(String.IsNullOrWhiteSpace(serie), txbNumero.ValordelControl, serie)}
    End Function
    ''' <summary>
    ''' Rejects the typed serial if it matches, ignoring case, a registered one (for example "abc"
    ''' against "ABC") or one already added. There is no Cantidad check here;
    ''' ValidarCantidadNumeros, called afterwards, disables input once the count is reached.
    ''' </summary>
    Private Sub AgregarNumeroSerie()
        If Not String.IsNullOrWhiteSpace(txbNumero.ValordelControl) Then
            Dim Numero As String = txbNumero.ValordelControl
            If Not ListaSerialesExistentes.Exists(Function(s) s.Serial.ToLower = Numero.ToLower) Then
                Dim Serial = GetSerial()
                If ListaSerialesAgregados.Where(Function(s) s.Serial.ToLower = Serial.Serial.ToLower).Count = 0 Then
                    ListaSerialesAgregados.Add(Serial)
                    ' Clearing ItemsSource before assigning the same list instance makes the grid
                    ' rebind and show the new row.
                    gridSeriales.ItemsSource = Nothing
                    gridSeriales.ItemsSource = ListaSerialesAgregados
                    txbNumero.ValordelControl = Nothing
                Else
                    PeldenixMensaje.Mostrar("El Serial " & Serial.Serial & " ya existe en la lista de entrada", "Invalido", MessageBoxButton.OK, MessageBoxImage.Error)
                End If
            Else
                PeldenixMensaje.Mostrar("El Serial " & Numero & " ya existe en el Producto", "Invalido", MessageBoxButton.OK, MessageBoxImage.Error)
            End If
        End If
        txbNumero.Enfocar()
    End Sub
    ''' <summary>
    ''' With Cantidad 3, two added serials keep input enabled; the third disables the textbox and
    ''' button, clears its error flag and moves focus to Accept.
    ''' </summary>
    Private Sub ValidarCantidadNumeros()
        If ListaSerialesAgregados.Count < Cantidad Then
            txbNumero.IsEnabled = True
            btnAgregar.IsEnabled = True
            txbNumero.Enfocar()
        Else
            txbNumero.IsEnabled = False
            txbNumero.TieneErrorControl = False
            btnAgregar.IsEnabled = False
            Helpers.EnfocarControlAsync(btnAceptar)
        End If
    End Sub
    Private Sub BtnAgregar_Click(ByVal sender As System.Object, ByVal e As System.Windows.RoutedEventArgs)
        If Not String.IsNullOrWhiteSpace(txbNumero.ValordelControl) Then
            AgregarNumeroSerie()
            ValidarCantidadNumeros()
        Else
            txbNumero.TieneErrorControl = True
        End If
    End Sub
    ''' <summary>
    ''' FechaVence is passed straight from the control value, without the conversion GetSerial
    ''' applies.
    ''' </summary>
    Private Function GetLote() As ProductoBodegaLote
        Return New ProductoBodegaLote With {.Lote = txbNumero.ValordelControl, .FechaVence = txbFechaVence.ValordelControl, .CodProducto = txbCodigoProducto.ValordelControl}
    End Function
    Private Sub BtnAceptar_Click(ByVal sender As System.Object, ByVal e As System.Windows.RoutedEventArgs)
        ' The serial cleanup runs for every Tipo, before the LOTE branch. "SERIAL" falls through
        ' to the count check, and any other Tipo returns without closing.
        RevisarSerialesPegados()
        Select Case Tipo
            Case "LOTE"
                If Not String.IsNullOrWhiteSpace(txbNumero.ValordelControl) Then
                    Dim Lote = GetLote()
                    PeldenixVentana.Cerrar(Lote, Me)
                Else
                    PeldenixMensaje.Mostrar("Debe ingresar el numero de Lote", "Invalido", MessageBoxButton.OK, MessageBoxImage.Error)
                    txbNumero.TieneErrorControl = True
                End If
                Return
            Case "SERIAL"
            Case Else
                Return
        End Select
        ' RevisarSerialesPegados has already cut the list to Cantidad, so passing this check means
        ' the returned list is full.
        If ListaSerialesAgregados.Count < Cantidad Then
            PeldenixMensaje.Mostrar("Debe ingresar " & Cantidad & " Numeros de Serie", "Invalido", MessageBoxButton.OK, MessageBoxImage.Error)
            Return
        End If
        PeldenixVentana.Cerrar(ListaSerialesAgregados, Me)
    End Sub
    ''' <summary>
    ''' Each non-blank line is taken untrimmed as one serial, so " A1" and "A1" differ. Lines
    ''' matching a registered or added serial, or arriving once Cantidad is reached, are silently
    ''' skipped.
    ''' </summary>
    Private Sub BtnImportar_Click(ByVal sender As System.Object, ByVal e As System.Windows.RoutedEventArgs)
        Dim Seriales As New List(Of String)
        Dim OpenFileDialog As New Microsoft.Win32.OpenFileDialog With {.Filter = "Documento de texto (*.txt)|*.txt;"}
        ' ShowDialog returns a nullable Boolean; a Nothing result is treated as False here.
        If OpenFileDialog.ShowDialog Then
            Seriales = System.IO.File.ReadAllLines(OpenFileDialog.FileName).Where(Function(l) Not String.IsNullOrWhiteSpace(l)).ToList
            For Each Numero In Seriales
                If Not ListaSerialesExistentes.Exists(Function(s) s.Serial.ToLower = Numero.ToLower) Then
                    If Not ListaSerialesAgregados.Exists(Function(s) s.Serial.ToLower = Numero.ToLower) Then
                        If ListaSerialesAgregados.Count < Cantidad Then
                            Dim Serial = GetSerial(Numero)
                            ListaSerialesAgregados.Add(Serial)
                        End If
                    End If
                End If
            Next
            gridSeriales.ItemsSource = ListaSerialesAgregados
            gridSeriales.RefreshData()
        End If
    End Sub
    Private Sub BtnCancelar_Click(ByVal sender As System.Object, ByVal e As System.Windows.RoutedEventArgs)
        PeldenixVentana.Cerrar(Nothing, Me)
    End Sub
    ''' <summary>
    ''' Indexes come from IndexOf on ListaSerialesAgregados, so each selected row must be found in
    ''' that list. Afterwards ValidarCantidadNumeros re-enables input once the count drops below
    ''' Cantidad.
    ''' </summary>
    Private Sub SeleccionOrEliminaItem()
        Dim ListaSeleccionados = gridSeriales.SelectedItems.Cast(Of Seriales).ToList
        For Each Element In ListaSeleccionados
            Dim Index = ListaSerialesAgregados.IndexOf(Element)
            ListaSerialesAgregados.RemoveAt(Index)
            gridSeriales.ItemsSource = ListaSerialesAgregados
            gridSeriales.RefreshData()
        Next
        ValidarCantidadNumeros()
    End Sub
    ''' <summary>
    ''' Drops registered serials, removes case-insensitive duplicates keeping the first, and cuts
    ''' the list to Cantidad. For example, with Cantidad 2, ["A","a","B","C"] and "B" registered,
    ''' the result is ["A","C"].
    ''' </summary>
    Private Sub RevisarSerialesPegados()
        If Not ocupado Then
            ocupado = True
            ListaSerialesAgregados = ListaSerialesAgregados.Where(Function(s) Not ListaSerialesExistentes.Any(Function(x) x.Serial.ToLower = s.Serial.ToLower)).ToList
            ListaSerialesAgregados = ListaSerialesAgregados.GroupBy(Function(s) s.Serial.ToLower).Select(Function(s) s.First).Take(Cantidad).ToList
            ListaSerialesAgregados = ListaSerialesAgregados.Select(Function(s)
                                                                       ' Every serial is rebuilt from the form, so
                                                                       ' preloaded expiry dates are replaced by the current
                                                                       ' date field.
                                                                       s = GetSerial(s.Serial)
                                                                       Return s
                                                                   End Function).ToList
            gridSeriales.ItemsSource = ListaSerialesAgregados.Take(Cantidad).ToList
            gridSeriales.RefreshData()
            ValidarCantidadNumeros()
            ocupado = False
        End If
    End Sub
    ''' <summary>
    ''' Rebinding after the select-all or unselect-all keeps the grid showing the current list
    ''' instance.
    ''' </summary>
    Private Sub chbSeleccionado_Checked(ByVal sender As System.Object, ByVal e As System.Windows.RoutedEventArgs)
        If chbSeleccionado.IsChecked Then
            gridSeriales.SelectAll()
        Else
            gridSeriales.UnselectAll()
        End If
        gridSeriales.ItemsSource = ListaSerialesAgregados
        gridSeriales.RefreshData()
    End Sub
    ''' <summary>
    ''' Clears the list in place, so the grid stays bound to the same instance, and re-enables
    ''' input.
    ''' </summary>
    Private Sub btnLimpiar_Click(ByVal sender As System.Object, ByVal e As System.Windows.RoutedEventArgs)
        ListaSerialesAgregados.Clear()
        gridSeriales.ItemsSource = ListaSerialesAgregados
        gridSeriales.RefreshData()
        ValidarCantidadNumeros()
    End Sub
    Private Sub btnEliminarSeleccionados_Click(ByVal sender As System.Object, ByVal e As System.Windows.RoutedEventArgs)
        SeleccionOrEliminaItem()
    End Sub
    ''' <summary>
    ''' Producto and Movimiento are dereferenced here, so the caller must set them along with Tipo
    ''' and Cantidad before the control loads. The expiry field defaults to the working date.
    ''' </summary>
    Private Async Sub UserControl_Loaded(ByVal sender As System.Object, ByVal e As System.Windows.RoutedEventArgs)
        txbFechaVence.ValordelControl = Parametros.FechaTrabajo

        txbCodigoProducto.ValordelControl = Me.Producto.Codigo
        txbNombreProducto.ValordelControl = Me.Producto.Nombre

        If Tipo = "SERIAL" Then
            txbNumero.Titulo = "Numero de Serie:"
            txbCantidadSeriales.ValordelControl = Me.Cantidad
            CrearGrillaSeriales()
            ' The call runs off the UI thread. If the result is not OK, ListaSerialesExistentes
            ' stays empty and no serial is rejected as registered.
            Dim RespuestaSeriales = Await Task.Run(Function() ApiFacturacion.GetSeriales(Nothing, Producto.Codigo, 0, Nothing))
            If RespuestaSeriales.Item1.Resultado = ApiEstado.OK Then ListaSerialesExistentes = RespuestaSeriales.Item2
            ' Pieces from the comma split are added untrimmed and unchecked; duplicates and
            ' registered serials are removed only by RevisarSerialesPegados on accept.
            If Not String.IsNullOrWhiteSpace(Movimiento.TextoSeriales) Then
                Dim SerialesPosibles As New List(Of String)
                For Each Serial In Movimiento.TextoSeriales.Split(",")
                    SerialesPosibles.Add(Serial)
                Next
                For Each Serial In SerialesPosibles
                    Dim Fecha As Date = Date.Now
                    ' The date falls back to Date.Now when FechaVence is blank or fails to
                    ' convert.
                    If Not String.IsNullOrWhiteSpace(Movimiento.FechaVence) Then
                        Try
                            Fecha = Convert.ToDateTime(Movimiento.FechaVence)
                        Catch ex As Exception

                        End Try
                    End If
                    Dim Numero As New Seriales With {.Serial = Serial, .FechaVence = Fecha, .Producto = Movimiento.Producto}
                    ListaSerialesAgregados.Add(Numero)
                    gridSeriales.ItemsSource = ListaSerialesAgregados
                Next
                ValidarCantidadNumeros()

            End If
            ' The Add button is collapsed in both modes, so manual entry goes through the Enter
            ' key handler.
            btnAgregar.Visibility = Visibility.Collapsed
        End If

        If Tipo = "LOTE" Then
            txbNumero.Titulo = "Numero de Lote:"
            txbCantidadSeriales.Visibility = Visibility.Collapsed
            gridSeriales.Visibility = Visibility.Collapsed
            btnAgregar.Visibility = Visibility.Collapsed
            btnImportar.Visibility = Visibility.Collapsed
            pnlBotonesAccion.Visibility = Visibility.Collapsed
            OcultarCampos()
            ' Prefills the lot and its expiry when the movement already carries one.
            If Not String.IsNullOrWhiteSpace(Movimiento.Lote) Then
                txbNumero.ValordelControl = Movimiento.Lote
                txbFechaVence.ValordelControl = Movimiento.FechaVence
            End If
        End If
        gridSeriales.ItemsSource = ListaSerialesAgregados
        txbNumero.Enfocar()
    End Sub
    ''' <summary>
    ''' Only in SERIAL mode does Enter add the typed serial; a blank entry just flags the field as
    ''' in error.
    ''' </summary>
    Private Sub txbNumero_PresionaTecla(sender As Object, e As KeyEventArgs)
        If Tipo = "SERIAL" Then
            If e.Key = Key.Enter Then
                If Not String.IsNullOrWhiteSpace(txbNumero.ValordelControl) Then
                    AgregarNumeroSerie()
                    ValidarCantidadNumeros()
                Else
                    txbNumero.TieneErrorControl = True
                End If
            End If
        End If
    End Sub

End Class
