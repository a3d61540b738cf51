' Maintains payment methods in a WPF screen: it lists every method in a grid, loads one into the
' editing controls, and saves or deletes it through the billing API. On load it fills the lookup
' controls from several APIs in sequence, then attaches to an observable so later change
' notifications reload the matching lists. The method being edited lives in a single shared object
' that selection or code entry replaces, SetMedioPago copies into the controls, and GetMediosPago
' writes back into before saving. Two side grids edit the method's assigned offices, stored as a
' comma-separated code string, and its per-office alternate accounts, stored as a list on the
' method.
Imports System.Windows
Imports System.Windows.Controls
Imports System.Windows.Input
Imports System.Windows.Media.Imaging
Imports VelraRo
Imports AlbeNor
Imports ZalvaBex

Public Class frmFormasPago

    Implements IObserver

#Region "Variables"

    ''' <summary>
    ''' Method being edited. Selecting or typing an existing code points it at the instance from
    ''' ListaMediosPagos, so GetMediosPago writes into that list item in place; LimpiarFormulario
    ''' replaces it with a new empty instance.
    ''' </summary>
    Private MedioPagoActual As New FormaPago
    ''' <summary>
    ''' Set at the end of the first load so a repeated Loaded event does not rebuild the grids, add
    ''' the menu items again or attach to the observable twice.
    ''' </summary>
    Private cargoForm As Boolean
    ''' <summary>
    ''' Every office returned by the API; it feeds both office pickers and is used to turn the
    ''' stored office code string back into Oficina objects.
    ''' </summary>
    Private ListadoOficinas As New List(Of Oficina)
    ''' <summary>
    ''' Catalog entries for the payment class picker; while empty, its search is cancelled with a
    ''' message.
    ''' </summary>
    Private ListaClasesPago As New List(Of BelneLio.Catalogo)
    ''' <summary>
    ''' Catalog entries for the payment medium picker; while empty, its search is cancelled with a
    ''' message.
    ''' </summary>
    Private ListaMediosPago As New List(Of BelneLio.Catalogo)
    ''' <summary>
    ''' Every payment method shown in the main grid, also used to look up a typed code.
    ''' </summary>
    Private ListaMediosPagos As New List(Of FormaPago)
    ''' <summary>
    ''' Offices assigned to the current method. It is read-only, and the code only clears it and
    ''' never replaces it, so the grid stays bound to the same instance.
    ''' </summary>
    Private ReadOnly ListaOficinasAsignadas As New List(Of Oficina)

#End Region

#Region "Grilla"

    ''' <summary>
    ''' Adds one remove action to each side grid's context menu; both point to the same remove logic
    ''' the Delete key uses.
    ''' </summary>
    Private Sub CrearBotonesGrilla()

        Dim MenuQuitar As New DevExpress.Xpf.Bars.BarButtonItem

        With MenuQuitar
            .Content = "Quitar Oficina"
            .Glyph = New BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/Eliminar_32x32.png", UriKind.Relative))
            AddHandler .ItemClick, AddressOf MenuQuitar_ItemClick
        End With

        gridOficinasdelMediodePago.AccionesMenu.Add(MenuQuitar)

        MenuQuitar = New DevExpress.Xpf.Bars.BarButtonItem

        With MenuQuitar
            .Content = "Quitar Oficina Distinta Cuenta"
            .Glyph = New BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/Eliminar_32x32.png", UriKind.Relative))
            AddHandler .ItemClick, AddressOf MenuQuitarDistinta_ItemClick
        End With

        gridOficinasDistintaCuenta.AccionesMenu.Add(MenuQuitar)

    End Sub

    Private Sub MenuQuitar_ItemClick(sender As Object, e As DevExpress.Xpf.Bars.ItemClickEventArgs)

        QuitarOficinaSeleccionada()

    End Sub

    ''' <summary>
    ''' Removes the selected office from the assigned list. The grid is set to Nothing before the
    ''' list is assigned again because it is the same instance that was already bound, and the reset
    ''' makes the grid take it again.
    ''' </summary>
    Private Sub QuitarOficinaSeleccionada()

        If IsNothing(gridOficinasdelMediodePago.ItemSeleccionado) Then Exit Sub
        Dim Oficina As Oficina = gridOficinasdelMediodePago.ItemSeleccionado
        ListaOficinasAsignadas.Remove(Oficina)

        gridOficinasdelMediodePago.Datos = Nothing
        gridOficinasdelMediodePago.Datos = ListaOficinasAsignadas

    End Sub

    Private Sub MenuQuitarDistinta_ItemClick(sender As Object, e As DevExpress.Xpf.Bars.ItemClickEventArgs)

        QuitarOficinaDistintaSeleccionada()

    End Sub

    ''' <summary>
    ''' Removes the selected alternate-account row from the current method's own list, so the change
    ''' goes to the server with the next save.
    ''' </summary>
    Private Sub QuitarOficinaDistintaSeleccionada()

        If IsNothing(MedioPagoActual) Then Exit Sub
        Dim Oficina As FormaPagoOficina = gridOficinasDistintaCuenta.ItemSeleccionado
        MedioPagoActual.ListaOficinasDistintaCuenta.Remove(Oficina)

        gridOficinasDistintaCuenta.Datos = Nothing
        gridOficinasDistintaCuenta.Datos = MedioPagoActual.ListaOficinasDistintaCuenta

    End Sub

    ''' <summary>
    ''' Only the Delete key removes; every other key is ignored.
    ''' </summary>
    Private Sub GridOficinasdelMediodePago_PresionaTecla(sender As Object, e As KeyEventArgs)

        If e.Key <> Key.Delete Then Exit Sub
        QuitarOficinaSeleccionada()

    End Sub

    Private Sub GridOficinasDistintaCuenta_PresionaTecla(sender As Object, e As KeyEventArgs)

        If e.Key <> Key.Delete Then Exit Sub
        QuitarOficinaDistintaSeleccionada()

    End Sub

    ''' <summary>
    ''' Loads toolbar icons from resources in the shared AlbeNor assembly.
    ''' </summary>
    Private Sub CargarImagenesFormulario()

        ImgBtnGuardar.Source = New BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/Guardar_32x32.png", UriKind.Relative))
        ImgBtnLimpiar.Source = New BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/Limpiar_32x32.png", UriKind.Relative))
        ImgBtnExportar.Source = New BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/ExportExcel_32x32.png", UriKind.Relative))
        ImgBtnImprimir.Source = New BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/Imprimir_32x32.png", UriKind.Relative))
        ImgBtnEliminar.Source = New BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/Eliminar_32x32.png", UriKind.Relative))
        ImgBtnSalir.Source = New BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/Cerrar_32x32.png", UriKind.Relative))

    End Sub

    ''' <summary>
    ''' Defines the columns of the main grid; each Dato names the FormaPago property the column
    ''' shows, and only the text columns are marked for reports.
    ''' </summary>
    Private Sub CrearGrillaMedioPago()

        Dim Columnas As New ListaColumnaGrilla

        Columnas.Add(New ColumnaGrilla With {
                     .Dato = "Codigo",
                     .Titulo = "Codigo",
                     .TipoDato = TipoDatoGrilla.Texto,
                     .AlineacionHeader = HorizontalAlignment.Center,
                     .Alineacion = HorizontalAlignment.Center,
                     .VisibleEnReporte = True})

        Columnas.Add(New ColumnaGrilla With {
                     .Dato = "Nombre",
                     .Titulo = "Nombre",
                     .TipoDato = TipoDatoGrilla.Texto,
                     .AlineacionHeader = HorizontalAlignment.Center,
                     .AutoAncho = True,
                     .VisibleEnReporte = True})

        Columnas.Add(New ColumnaGrilla With {
                     .Dato = "Cuenta",
                     .Titulo = "Cuenta",
                     .TipoDato = TipoDatoGrilla.Texto,
                     .AlineacionHeader = HorizontalAlignment.Center,
                     .VisibleEnReporte = True})

        Columnas.Add(New ColumnaGrilla With {
                     .Dato = "NombreCuenta",
                     .Titulo = "Nombre Cuenta",
                     .TipoDato = TipoDatoGrilla.Texto,
                     .AlineacionHeader = HorizontalAlignment.Center,
                     .AutoAncho = True,
                     .VisibleEnReporte = True})

        Columnas.Add(New ColumnaGrilla With {
                     .Dato = "Estado",
                     .Titulo = "Estado",
                     .TipoDato = TipoDatoGrilla.Texto,
                     .AlineacionHeader = HorizontalAlignment.Center,
                     .Alineacion = HorizontalAlignment.Center,
                     .VisibleEnReporte = True})

        Columnas.Add(New ColumnaGrilla With {
                     .Dato = "Ventas_FP",
                     .Titulo = "Usa en Ventas",
                     .TipoDato = TipoDatoGrilla.Booleano,
                     .AlineacionHeader = HorizontalAlignment.Center})

        Columnas.Add(New ColumnaGrilla With {
                     .Dato = "Compras_FP",
                     .Titulo = "Usa en Compras",
                     .TipoDato = TipoDatoGrilla.Booleano,
                     .AlineacionHeader = HorizontalAlignment.Center})

        Columnas.Add(New ColumnaGrilla With {
                     .Dato = "UsaOtraCuenta",
                     .Titulo = "Usa Otra Cuenta",
                     .TipoDato = TipoDatoGrilla.Booleano,
                     .AlineacionHeader = HorizontalAlignment.Center})

        gridMediosPago.Columnas = Columnas

    End Sub

    ''' <summary>
    ''' Assigned-office grid shows just code and name of each Oficina.
    ''' </summary>
    Private Sub CrearGrillaOficinasAsignadas()

        Dim Columnas As New ListaColumnaGrilla

        Columnas.Add(New ColumnaGrilla With {
                     .Dato = "Codigo",
                     .Titulo = "Codigo",
                     .TipoDato = TipoDatoGrilla.Texto,
                     .AlineacionHeader = HorizontalAlignment.Center})

        Columnas.Add(New ColumnaGrilla With {
                     .Dato = "Nombre",
                     .Titulo = "Nombre",
                     .TipoDato = TipoDatoGrilla.Texto,
                     .AlineacionHeader = HorizontalAlignment.Center,
                     .AutoAncho = True})

        gridOficinasdelMediodePago.Columnas = Columnas

    End Sub

    ''' <summary>
    ''' Columns read FormaPagoOficina properties; Ofi and Cuenta are the same values the two input
    ''' boxes fill when a row is selected.
    ''' </summary>
    Private Sub CrearGrillaOficinasDistintaCuenta()

        Dim Columnas As New ListaColumnaGrilla

        Columnas.Add(New ColumnaGrilla With {
                     .Dato = "Ofi",
                     .Titulo = "Oficina",
                     .TipoDato = TipoDatoGrilla.DecimalCondicionado,
                     .AlineacionHeader = HorizontalAlignment.Center,
                     .Alineacion = HorizontalAlignment.Center})

        Columnas.Add(New ColumnaGrilla With {
                     .Dato = "OficinaNombre",
                     .Titulo = "Nombre",
                     .TipoDato = TipoDatoGrilla.Texto,
                     .AlineacionHeader = HorizontalAlignment.Center,
                     .AutoAncho = True})

        Columnas.Add(New ColumnaGrilla With {
                     .Dato = "Cuenta",
                     .Titulo = "Cuenta",
                     .TipoDato = TipoDatoGrilla.Texto,
                     .AlineacionHeader = HorizontalAlignment.Center})

        Columnas.Add(New ColumnaGrilla With {
                     .Dato = "CuentaNombre",
                     .Titulo = "Nombre Cta.",
                     .TipoDato = TipoDatoGrilla.Texto,
                     .AlineacionHeader = HorizontalAlignment.Center,
                     .AutoAncho = True})

        gridOficinasDistintaCuenta.Columnas = Columnas

    End Sub

    ''' <summary>
    ''' A third-party value of 1 enables the third-party box; any other value disables and empties
    ''' it, so GetMediosPago skips Identificacion because the box is blank.
    ''' </summary>
    Private Sub CbxTerceroMedioPago_ComboSelectionChanged(sender As Object, e As SelectionChangedEventArgs)

        If cbxTerceroMedioPago.SelectedValue = 1 Then
            txbTerceroNombre.IsEnabled = True
        Else
            txbTerceroNombre.IsEnabled = False
            txbTerceroNombre.ValordelControl = Nothing
        End If

    End Sub

    ''' <summary>
    ''' Unchecking clears the pending office code and disables the panel. Offices already listed
    ''' stay in the grid, but GetMediosPago saves them only while this box is checked.
    ''' </summary>
    Private Sub ChbPermitirAsignarOficinas_Checked(sender As Object, e As RoutedEventArgs)

        If chbPermitirAsignarOficinas.IsChecked Then
            pnlDatosAsignarOficina.IsEnabled = True
        Else
            txbOficinaAsignar.ValordelControl = Nothing
            pnlDatosAsignarOficina.IsEnabled = False
        End If

    End Sub

    ''' <summary>
    ''' Unchecking clears the office and account inputs. Rows already listed stay visible, but
    ''' GetMediosPago replaces the list with an empty one when the box is unchecked.
    ''' </summary>
    Private Sub ChbPermitirCuentasDiferentes_Checked(sender As Object, e As RoutedEventArgs)

        If chbPermitirCuentasDiferentes.IsChecked Then
            pnlDatosOficinaDistinta.IsEnabled = True
        Else
            LimpiarOficinaDistintaCuenta()
            pnlDatosOficinaDistinta.IsEnabled = False
        End If

    End Sub

#End Region


#Region "Oficinas Asignadas"

    ''' <summary>
    ''' Copies the selected office's code back into the input box. The read is late-bound through
    ''' Object.
    ''' </summary>
    Private Sub GridOficinasdelMediodePago_SeleccionaItem(sender As Object, e As EventArgs)

        If IsNothing(gridOficinasdelMediodePago.ItemSeleccionado) Then Exit Sub

        Dim Objeto As Object = gridOficinasdelMediodePago.ItemSeleccionado
        txbOficinaAsignar.ValordelControl = Objeto.codigo

    End Sub

    ''' <summary>
    ''' Builds an Oficina from the picker: its value is the code and its description is the name.
    ''' </summary>
    Private Function GetOficinaAsignada() As Oficina

        Dim Oficina As New Oficina With {
            .Codigo = txbOficinaAsignar.ValordelControl,
            .Nombre = txbOficinaAsignar.DescripciondelControl
        }

        Return Oficina

    End Function

    ''' <summary>
    ''' Adds the office only when its code is positive and not already listed. For example, adding
    ''' code 4 twice leaves one row. The grid is rebound whether or not anything was added.
    ''' </summary>
    Private Sub AgregarOficinaAsignada()

        Dim Oficina As Oficina = GetOficinaAsignada()

        If Oficina.Codigo > 0 Then _
            If Not ListaOficinasAsignadas.Exists(Function(o) o.Codigo = Oficina.Codigo) Then _
                ListaOficinasAsignadas.Add(Oficina)

        gridOficinasdelMediodePago.Datos = Nothing
        gridOficinasdelMediodePago.Datos = ListaOficinasAsignadas

    End Sub

    ''' <summary>
    ''' A blank box only flags the control as in error. Otherwise the office is added and the box is
    ''' emptied for the next entry.
    ''' </summary>
    Private Sub BtnAgregarOficinaMediodePago_Click(sender As Object, e As RoutedEventArgs)

        If Not String.IsNullOrWhiteSpace(txbOficinaAsignar.ValordelControl) Then
            AgregarOficinaAsignada()
            txbOficinaAsignar.ValordelControl = ""
        Else
            txbOficinaAsignar.TieneErrorControl = True
        End If

    End Sub

#End Region

#Region "Oficinas de Distinta Cuenta"

    ''' <summary>
    ''' Loads the selected row's office and account into the inputs, so adding again with another
    ''' account changes that row's account.
    ''' </summary>
    Private Sub GridOficinasDistintaCuenta_SeleccionaItem(sender As Object, e As EventArgs)

        If IsNothing(gridOficinasDistintaCuenta.ItemSeleccionado) Then Exit Sub

        Dim Objeto As Object = gridOficinasDistintaCuenta.ItemSeleccionado
        txbOficinaDistinta.ValordelControl = Objeto.Ofi
        txbCuentaDistinta.ValordelControl = Objeto.Cuenta

    End Sub

    ''' <summary>
    ''' The FormaPago code is always taken from the current method, so every row built here belongs
    ''' to that method.
    ''' </summary>
    Private Function GetOficinaDistintaCuenta() As FormaPagoOficina

        Dim Oficina As New FormaPagoOficina With {
            .Ofi = txbOficinaDistinta.ValordelControl,
            .OficinaNombre = txbOficinaDistinta.DescripciondelControl,
            .Cuenta = txbCuentaDistinta.ValordelControl,
            .CuentaNombre = txbCuentaDistinta.DescripciondelControl,
            .FormaPago = MedioPagoActual.Codigo
        }

        Return Oficina

    End Function

    ''' <summary>
    ''' Needs a positive office and a non-blank account, and rejects an account equal to the
    ''' method's default account. If the list has no row for this method, the row is added. If it
    ''' has no row for this office, the row is also added. Otherwise the matching row's account is
    ''' replaced. For example, with office 2 already on account A, adding office 2 with account B
    ''' changes that row to B, while adding office 3 adds a new row.
    ''' </summary>
    Private Sub AgregarOficinaDistintaCuenta()

        Dim Oficina As FormaPagoOficina = GetOficinaDistintaCuenta()

        If Oficina.Ofi > 0 Then
            If Not String.IsNullOrWhiteSpace(Oficina.Cuenta) Then
                ' Compares the typed account as text against the method's default account.
                Select Case Oficina.Cuenta
                    Case MedioPagoActual.Cuenta
                        PeldenixMensaje.Mostrar("La Cuenta Seleccionada es la misma del Medio de Pago")
                    Case Else
                        If Not MedioPagoActual.ListaOficinasDistintaCuenta.Exists(Function(o) o.FormaPago = Oficina.FormaPago) Then
                            MedioPagoActual.ListaOficinasDistintaCuenta.Add(Oficina)
                        Else
                            If Not MedioPagoActual.ListaOficinasDistintaCuenta.Exists(Function(o) o.Ofi = Oficina.Ofi) Then
                                MedioPagoActual.ListaOficinasDistintaCuenta.Add(Oficina)
                            Else
                                MedioPagoActual.ListaOficinasDistintaCuenta.First(Function(o) o.FormaPago = Oficina.FormaPago And o.Ofi = Oficina.Ofi).Cuenta = Oficina.Cuenta
                            End If
                        End If

                        gridOficinasDistintaCuenta.Datos = Nothing
                        gridOficinasDistintaCuenta.Datos = MedioPagoActual.ListaOficinasDistintaCuenta
                End Select
            Else
                PeldenixMensaje.Mostrar("La Cuenta es Obligatoria", "Error", MessageBoxButton.OK, MessageBoxImage.Error)
            End If
        Else
            PeldenixMensaje.Mostrar("La Oficina es Obligatoria", "Error", MessageBoxButton.OK, MessageBoxImage.Error)
        End If

    End Sub

    ''' <summary>
    ''' Empties only the two inputs; the rows already in the grid are kept.
    ''' </summary>
    Private Sub LimpiarOficinaDistintaCuenta()

        txbOficinaDistinta.ValordelControl = Nothing
        txbCuentaDistinta.ValordelControl = Nothing

    End Sub

    ''' <summary>
    ''' Both inputs must be filled. The first blank one is flagged and nothing is added. After an
    ''' add attempt both inputs are cleared, whatever the outcome.
    ''' </summary>
    Private Sub BtnAgregarOficinaDistinta_Click(sender As Object, e As RoutedEventArgs)

        If String.IsNullOrWhiteSpace(txbOficinaDistinta.ValordelControl) Then
            txbOficinaDistinta.TieneErrorControl = True : Exit Sub
        End If

        If String.IsNullOrWhiteSpace(txbCuentaDistinta.ValordelControl) Then
            txbCuentaDistinta.TieneErrorControl = True : Exit Sub
        End If

        AgregarOficinaDistintaCuenta()
        LimpiarOficinaDistintaCuenta()

    End Sub

#End Region

    ''' <summary>
    ''' Rebuilds the assigned-office list from the method's stored comma-separated codes, such as
    ''' "03,12". Each code is matched against ListadoOficinas, so it needs the offices loaded first.
    ''' Codes with no matching office are dropped without notice.
    ''' </summary>
    Private Sub SetOficinasAsignadas()

        ListaOficinasAsignadas.Clear()

        If Not String.IsNullOrWhiteSpace(MedioPagoActual.OficinasAsignadas) Then
            For Each item In MedioPagoActual.OficinasAsignadas.Split(",")
                Dim Oficina As Oficina = ListadoOficinas.FirstOrDefault(Function(o) o.Codigo = item)
                If Not IsNothing(Oficina) Then ListaOficinasAsignadas.Add(Oficina)
            Next
        End If

        gridOficinasdelMediodePago.Datos = Nothing
        gridOficinasdelMediodePago.Datos = ListaOficinasAsignadas

    End Sub

#Region "Botones"

    ''' <summary>
    ''' When the code box loses focus, a positive code found in the list loads that method and
    ''' enables delete. A positive code that is not found resets the form but keeps the typed code.
    ''' Text that is not a positive integer resets everything, including the code.
    ''' </summary>
    Private Sub TxbCodigo_SaleControl(sender As Object, e As EventArgs)

        Dim CodigoMedioPago As Integer

        If Integer.TryParse(txbCodigo.ValordelControl, CodigoMedioPago) AndAlso CodigoMedioPago > 0 Then
            Dim MedioPago As FormaPago = ListaMediosPagos.Find(Function(f) f.Codigo = CodigoMedioPago)

            If Not IsNothing(MedioPago) Then
                MedioPagoActual = MedioPago
                SetMedioPago(MedioPagoActual)
                btnEliminar.IsEnabled = True
            Else
                LimpiarFormulario(False)
            End If

        Else
            LimpiarFormulario(True)
        End If

    End Sub

    ''' <summary>
    ''' Double-clicking a row makes that row's object the current method, so later edits are written
    ''' into it.
    ''' </summary>
    Private Sub GrillaMediosPago_SeleccionaItemDobleClick(sender As Object, e As EventArgs)
        If IsNothing(gridMediosPago.ItemSeleccionado) Then Exit Sub
        MedioPagoActual = gridMediosPago.ItemSeleccionado
        SetMedioPago(MedioPagoActual)
        btnEliminar.IsEnabled = True
    End Sub

    ''' <summary>
    ''' Writes every control back into the current object and returns that same instance.
    ''' </summary>
    Private Function GetMediosPago() As FormaPago

        MedioPagoActual.Codigo = txbCodigo.ValordelControl
        MedioPagoActual.Nombre = txbNombre.ValordelControl
        MedioPagoActual.Cuenta = txbCuentaPredeterminada.ValordelControl
        MedioPagoActual.Estado = cbxEstado.SelectedValue
        MedioPagoActual.Tercero = CByte(cbxTerceroMedioPago.ValordelControl)
        MedioPagoActual.Compras_FP = chbCompra.IsChecked
        MedioPagoActual.Ventas_FP = chbFacturacion.IsChecked
        MedioPagoActual.UsaOtraCuenta = chbPermitirCuentasDiferentes.IsChecked
        MedioPagoActual.ControlOficina = chbPermitirAsignarOficinas.IsChecked
        MedioPagoActual.DIAN_MP = txbMedioPagoCatalogo.ValordelControl
        MedioPagoActual.BloqueaDocCruce = cbxModificaDocCruce.IsChecked
        Dim DiasPago As String = txbDiasPago.ValordelControl
        ' When the days text is not an integer, TryParse stores 0 in DiasPago.
        Integer.TryParse(DiasPago, MedioPagoActual.DiasPago)
        If Not String.IsNullOrWhiteSpace(txbTerceroNombre.ValordelControl) Then MedioPagoActual.Identificacion = CLng(txbTerceroNombre.ValordelControl)
        ' Offices are saved as text only while office control is checked; otherwise the field is
        ' set to Nothing.
        MedioPagoActual.OficinasAsignadas = If(MedioPagoActual.ControlOficina, GetOficinasTexto(), Nothing)
        ' Without the alternate-account option, the list is replaced with an empty one, so earlier
        ' rows are not sent.
        If Not MedioPagoActual.UsaOtraCuenta Then MedioPagoActual.ListaOficinasDistintaCuenta = New List(Of FormaPagoOficina)

        Return MedioPagoActual

    End Function

    ''' <summary>
    ''' Joins the assigned codes, each padded to two digits, with commas. Codes 3 and 12 become
    ''' "03,12" once the trailing comma is trimmed, and an empty list gives "".
    ''' </summary>
    Private Function GetOficinasTexto() As String

        Dim texto As String = ""

        For Each Oficina In ListaOficinasAsignadas
            texto += Oficina.Codigo.ToString.PadLeft(2, "0") & ","
        Next

        If Not String.IsNullOrWhiteSpace(texto) Then texto = texto.Trim(",")

        Return texto

    End Function

    ''' <summary>
    ''' Resets every control and replaces the current method with a new object, so edits no longer
    ''' touch a list item. Passing False keeps the code box, which TxbCodigo_SaleControl does for a
    ''' code that is not found.
    ''' </summary>
    Private Sub LimpiarFormulario(Optional limpiarCodigo As Boolean = True)

        If limpiarCodigo Then txbCodigo.ValordelControl = Nothing
        MedioPagoActual = New FormaPago
        ListaOficinasAsignadas.Clear()
        txbNombre.ValordelControl = ""
        txbCuentaPredeterminada.ValordelControl = ""
        txbDiasPago.ValordelControl = 0
        txbMedioPagoCatalogo.ValordelControl = Nothing
        ' State "V" is also the default the load sets.
        cbxEstado.SelectedItem = "V"
        cbxTerceroMedioPago.ValordelControl = "0"
        txbTerceroNombre.ValordelControl = Nothing
        chbCompra.IsChecked = False
        chbFacturacion.IsChecked = False
        chbPermitirAsignarOficinas.IsChecked = False
        chbPermitirCuentasDiferentes.IsChecked = False
        cbxModificaDocCruce.IsChecked = False
        txbOficinaAsignar.ValordelControl = ""
        txbOficinaDistinta.ValordelControl = Nothing
        txbCuentaDistinta.ValordelControl = ""
        gridOficinasdelMediodePago.Datos = Nothing
        gridOficinasDistintaCuenta.Datos = Nothing
        pnlDatosAsignarOficina.IsEnabled = False
        pnlDatosOficinaDistinta.IsEnabled = False
        btnEliminar.IsEnabled = False

    End Sub

    Private Sub BtnLimpiar_Click(sender As Object, e As RoutedEventArgs)

        LimpiarFormulario()

    End Sub

    Private Sub BtnExportar_Click(sender As Object, e As RoutedEventArgs)

        gridMediosPago.ExportarExcel()

    End Sub

#End Region

    ''' <summary>
    ''' Cancels opening the payment class search and informs the user when its catalog loaded no
    ''' entries.
    ''' </summary>
    Private Sub txbClasePago_AbriendoBusqueda(sender As Object, e As ComponentModel.CancelEventArgs)

        If ListaClasesPago.Count = 0 Then
            e.Cancel = True
            PeldenixMensaje.Mostrar("La Tabla de Catalogo cl_FormasdePagoDian no existe o no tiene datos", "", MessageBoxButton.OK, MessageBoxImage.Information)
        End If

    End Sub

    ''' <summary>
    ''' Same check for the payment medium catalog.
    ''' </summary>
    Private Sub txbMedioPagoCatalogo_AbriendoBusqueda(sender As Object, e As ComponentModel.CancelEventArgs)

        If ListaMediosPago.Count = 0 Then
            e.Cancel = True
            PeldenixMensaje.Mostrar("La Tabla de Catalogo cl_MediosdePagoDian no existe o no tiene datos", "", MessageBoxButton.OK, MessageBoxImage.Information)
        End If

    End Sub

    ''' <summary>
    ''' Enter moves focus to the third-party box when it is enabled, otherwise straight to the state
    ''' combo.
    ''' </summary>
    Private Sub cbxTerceroMedioPago_PresionaTecla(sender As Object, e As KeyEventArgs)

        If e.Key <> Key.Enter Then Exit Sub

        If txbTerceroNombre.IsEnabled Then
            txbTerceroNombre.Enfocar : Exit Sub
        Else
            cbxEstado.Enfocar() : Exit Sub
        End If

    End Sub

    ''' <summary>
    ''' Enter and Escape are both passed to the shared focus helper, Escape with the extra flag set;
    ''' any exception from it is discarded.
    ''' </summary>
    Private Sub PresionaSiguienteCheckBox(sender As Object, e As KeyEventArgs)

        Try

            If e.Key = Key.Enter Then
                Helpers.EnfocarControles(e)
            ElseIf e.Key = Key.Escape Then
                Helpers.EnfocarControles(e, True)
            End If
        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' Enter on the last check box moves focus to the save button.
    ''' </summary>
    Private Sub cbxModificaDocCruce_PreviewKeyDown(sender As Object, e As KeyEventArgs)

        If e.Key <> Key.Enter Then Exit Sub
        Helpers.EnfocarControlAsync(btnGuardar)

    End Sub

    Private Sub BtnSalir_Click(sender As Object, e As RoutedEventArgs)

        PeldenixVentana.Cerrar(Nothing, Me)

    End Sub

#Region "APIs"

    ''' <summary>
    ''' Fills ListadoOficinas and both office pickers. On failure it shows the API detail and keeps
    ''' the previous list. Like the other loaders, it returns True whatever the outcome, so callers
    ''' only await completion.
    ''' </summary>
    Private Async Function CargarOficinas() As Task(Of Boolean)

        Dim Respuesta = Await Task.Run(Function() BelneLio.ApiGeneral.GetOficinas(0, True, 0, False))

        If Respuesta.Item1.Resultado = ApiEstado.OK Then
            ListadoOficinas = Respuesta.Item2
            txbOficinaAsignar.ListaDatos = ListadoOficinas
            txbOficinaDistinta.ListaDatos = ListadoOficinas
        Else
            PeldenixMensaje.Mostrar(Respuesta.Item1.DetalleTexto, "Error cargando Oficinas", MessageBoxButton.OK, MessageBoxImage.Error)
        End If

        Return True

    End Function

    ''' <summary>
    ''' One chart-of-accounts result feeds both the default account picker and the alternate account
    ''' picker.
    ''' </summary>
    Private Async Function CargarListaCuentas() As Task(Of Boolean)

        Dim Respuesta = Await Task.Run(Function() ElreNor.ApiContabilidad.GetPlanDeCuentas(Nothing, Nothing, Nothing, Nothing, True))

        If Respuesta.Item1.Resultado = ApiEstado.OK Then
            txbCuentaPredeterminada.ListaDatos = Respuesta.Item2
            txbCuentaDistinta.ListaDatos = Respuesta.Item2
        Else
            PeldenixMensaje.Mostrar(Respuesta.Item1.DetalleTexto, "Error consultando plan de cuentas", MessageBoxButton.OK, MessageBoxImage.Error)
        End If

        Return True

    End Function

    ''' <summary>
    ''' Third-party list for the identification picker.
    ''' </summary>
    Private Async Function CargarTerceros() As Task(Of Boolean)

        Dim Respuesta = Await Task.Run(Function() BelneLio.ApiGeneral.GetTercero())

        If Respuesta.Item1.Resultado = ApiEstado.OK Then
            txbTerceroNombre.ListaDatos = Respuesta.Item2
        Else
            PeldenixMensaje.Mostrar(Respuesta.Item1.DetalleTexto, "Error consultando Terceros", MessageBoxButton.OK, MessageBoxImage.Error)
        End If

        Return True

    End Function

    ''' <summary>
    ''' An empty but successful reply sets the picker's data to Nothing and keeps ListaClasesPago as
    ''' it was. While that list is empty, the search stays blocked.
    ''' </summary>
    Private Async Function CargarClasesdePago() As Task(Of Boolean)

        Dim Respuesta = Await Task.Run(Function() BelneLio.ApiGeneral.GetCatalogo("cl_FormasdePagoDian"))

        If Respuesta.Item1.Resultado = ApiEstado.OK Then
            If Respuesta.Item2.Count > 0 Then
                ListaClasesPago = Respuesta.Item2
                txbClasePago.ListaDatos = ListaClasesPago
            Else
                txbClasePago.ListaDatos = Nothing
            End If
        Else
            PeldenixMensaje.Mostrar(Respuesta.Item1.DetalleTexto, "Error cargando Clases de pago", MessageBoxButton.OK, MessageBoxImage.Error)
        End If

        Return True

    End Function

    ''' <summary>
    ''' Same pattern for the payment medium catalog and ListaMediosPago.
    ''' </summary>
    Private Async Function CargarMediosdePago() As Task(Of Boolean)

        Dim Respuesta = Await Task.Run(Function() BelneLio.ApiGeneral.GetCatalogo("cl_MediosdePagoDian"))

        If Respuesta.Item1.Resultado = ApiEstado.OK Then
            If Respuesta.Item2.Count > 0 Then
                ListaMediosPago = Respuesta.Item2
                txbMedioPagoCatalogo.ListaDatos = ListaMediosPago
            Else
                txbMedioPagoCatalogo.ListaDatos = Nothing
            End If
        Else
            PeldenixMensaje.Mostrar(Respuesta.Item1.DetalleTexto, "Error cargando Medios de pago", MessageBoxButton.OK, Global.System.Windows.MessageBoxImage.Error)
        End If

        Return True

    End Function

    ''' <summary>
    ''' Replaces the whole method list and rebinds the main grid; it runs at load and after each
    ''' save or delete.
    ''' </summary>
    Private Async Function CargarMediosPago() As Task(Of Boolean)

        Dim Respuesta = Await Task.Run(Function() ZalvaBex.ApiFacturacion.GetFormaPago())

        If Respuesta.Item1.Resultado = ApiEstado.OK Then
            ListaMediosPagos = Respuesta.Item2
            gridMediosPago.Datos = ListaMediosPagos
        Else
            PeldenixMensaje.Mostrar(Respuesta.Item1.DetalleTexto, "Error cargando Medios de pago", MessageBoxButton.OK, Global.System.Windows.MessageBoxImage.Error)
        End If

        Return True

    End Function

    ''' <summary>
    ''' Reads the alternate-account rows for the current method's code, so MedioPagoActual must
    ''' already be set. A Nothing reply becomes an empty list without a grid refresh.
    ''' </summary>
    Private Async Function CargarMediosPagoOficina() As Task(Of Boolean)

        Dim Respuesta = Await Task.Run(Function() ZalvaBex.ApiFacturacion.GetFormaPagoOficina(MedioPagoActual.Codigo))

        If Respuesta.Item1.Resultado = ApiEstado.OK Then
            If IsNothing(Respuesta.Item2) Then
                MedioPagoActual.ListaOficinasDistintaCuenta = New List(Of FormaPagoOficina)
            Else
                MedioPagoActual.ListaOficinasDistintaCuenta = Respuesta.Item2
                gridOficinasDistintaCuenta.Datos = Nothing
                gridOficinasDistintaCuenta.Datos = MedioPagoActual.ListaOficinasDistintaCuenta
            End If
        Else
            PeldenixMensaje.Mostrar(Respuesta.Item1.DetalleTexto, "Error cargando Oficinas con Distinta Cuenta", MessageBoxButton.OK, MessageBoxImage.Error)
        End If

        Return True

    End Function

#End Region

#Region "Load"

    ''' <summary>
    ''' The loads run one after another under a single loading overlay whose text names each step.
    ''' The defaults are applied and the observable attached only after all lists are present. The
    ''' cargoForm guard makes later Loaded events do nothing.
    ''' </summary>
    Private Async Sub UserControl_Loaded(sender As Object, e As RoutedEventArgs)

        If cargoForm Then Exit Sub
        CargarImagenesFormulario() : CrearGrillaMedioPago()
        CrearGrillaOficinasAsignadas() : CrearGrillaOficinasDistintaCuenta() : CrearBotonesGrilla()

        PeldenixCargando.SetCargando(Me, "Cargando Listado de Cuentas...")
        Await CargarListaCuentas()
        PeldenixCargando.SetText("Cargando Terceros...", Me)
        Await CargarTerceros()
        PeldenixCargando.SetText("Cargando Oficinas...", Me)
        Await CargarOficinas()
        PeldenixCargando.SetText("Cargando Medios de Pago Catalogo...", Me)
        Await CargarMediosdePago()
        PeldenixCargando.SetText("Cargando Clases de Pago...", Me)
        Await CargarClasesdePago()
        PeldenixCargando.SetText("Cargando Medios de Pago...", Me)
        Await CargarMediosPago()
        PeldenixCargando.RemoveCargando(Me)

        cbxEstado.SelectedValue = "V"
        cbxTerceroMedioPago.ValordelControl = "0"

        Observable.Attach(Me)
        txbCodigo.Enfocar()
        cargoForm = True

    End Sub

#End Region

    ''' <summary>
    ''' Copies the method into the controls, then awaits its alternate-account rows before
    ''' rebuilding the assigned offices from the stored code string. Both steps use MedioPagoActual,
    ''' which callers set before calling.
    ''' </summary>
    Private Async Sub SetMedioPago(MedioPago As FormaPago)

        txbCodigo.ValordelControl = MedioPago.Codigo
        txbNombre.ValordelControl = MedioPago.Nombre
        txbCuentaPredeterminada.ValordelControl = MedioPago.Cuenta
        txbMedioPagoCatalogo.ValordelControl = MedioPago.DIAN_MP
        txbDiasPago.ValordelControl = MedioPago.DiasPago
        cbxEstado.SelectedValue = MedioPago.Estado
        cbxTerceroMedioPago.ValordelControl = MedioPago.Tercero
        txbTerceroNombre.ValordelControl = MedioPago.Identificacion
        chbCompra.IsChecked = MedioPago.Compras_FP
        chbFacturacion.IsChecked = MedioPago.Ventas_FP
        chbPermitirCuentasDiferentes.IsChecked = MedioPago.UsaOtraCuenta
        chbPermitirAsignarOficinas.IsChecked = MedioPago.ControlOficina
        cbxModificaDocCruce.IsChecked = MedioPago.BloqueaDocCruce

        Await CargarMediosPagoOficina() : SetOficinasAsignadas()

    End Sub

#Region "Guardar"

    ''' <summary>
    ''' Collects the form into the current method and saves it through the API. On success it clears
    ''' the form, reloads the grid and confirms. On failure it shows the API detail and keeps the
    ''' form as it is.
    ''' </summary>
    Private Async Sub BtnGuardar_Click(sender As Object, e As RoutedEventArgs)

        Dim medioPago As FormaPago = GetMediosPago()

        PeldenixCargando.SetCargando(Me, "Guardando...")
        Dim Respuesta = Await Task.Run(Function() ZalvaBex.ApiFacturacion.GuardarFormaPago(medioPago))
        PeldenixCargando.RemoveCargando(Me)

        If Respuesta.Item1.Resultado = ApiEstado.OK Then
            LimpiarFormulario()
            Await CargarMediosPago()
            PeldenixMensaje.Mostrar("Datos guardados Correctamente", "Guardado correcto", MessageBoxButton.OK, MessageBoxImage.Information)
        Else
            PeldenixMensaje.Mostrar(Respuesta.Item1.DetalleTexto, "Error al guardar Medio de Pago", MessageBoxButton.OK, Global.System.Windows.MessageBoxImage.Error)
        End If

    End Sub

#End Region

    ''' <summary>
    ''' Reloads only the lists tied to each notification type. A payment-method notification reloads
    ''' the two catalogs, not the main grid.
    ''' </summary>
    Public Async Sub UpdateFromObservable(tipoEvento As TiposEventosObservables) Implements IObserver.UpdateFromObservable

        Select Case tipoEvento
            Case TiposEventosObservables.ActualizarTerceros : Await CargarTerceros()
            Case TiposEventosObservables.ActualizarCuentas : Await CargarListaCuentas()
            Case TiposEventosObservables.ActualizarOficinas : Await CargarOficinas()
            Case TiposEventosObservables.ActualizarFormasPago
                Await CargarMediosdePago()
                Await CargarClasesdePago()
        End Select

    End Sub

    ''' <summary>
    ''' Builds a report from the main grid's current contents and shows its preview.
    ''' </summary>
    Private Async Sub BtnImprimir_Click(sender As Object, e As RoutedEventArgs)

        PeldenixCargando.SetCargando(Me, "Preparando La Impresión del Documento...")
        Dim reporte = Await ReportHelper.GetReporteFromGrilla(gridMediosPago, "Medios de Pago", Nothing)
        PeldenixCargando.RemoveCargando(Me)

        PeldenixRptVisualizar.PrevisualizarReporte(reporte)

    End Sub

#Region "Eliminar"

    ''' <summary>
    ''' Runs only for a method with a positive code and after a Yes confirmation. Success and
    ''' failure both clear the form and disable delete, but only success reloads the grid.
    ''' </summary>
    Private Async Sub BtnEliminar_Click(sender As Object, e As RoutedEventArgs)


        If MedioPagoActual.Codigo > 0 Then
            If PeldenixMensaje.Mostrar("Esta Seguro que desea eliminar El Medio de Pago?", "",
                                    MessageBoxButton.YesNo) = Windows.MessageBoxResult.Yes Then
                PeldenixCargando.SetCargando(Me, "Guardando Datos...")
                Dim Respuesta = Await Task.Run(Function() ZalvaBex.ApiFacturacion.EliminarFormadePago(MedioPagoActual.Codigo))
                PeldenixCargando.RemoveCargando(Me)

                If Respuesta.Item1.Resultado = ApiEstado.OK Then
                    Await CargarMediosPago()
                    LimpiarFormulario()
                    btnEliminar.IsEnabled = False
                Else
                    PeldenixMensaje.Mostrar(Respuesta.Item1.DetalleTexto, "Error")
                    LimpiarFormulario()
                    btnEliminar.IsEnabled = False
                End If

            End If

        End If

    End Sub

#End Region

End Class
