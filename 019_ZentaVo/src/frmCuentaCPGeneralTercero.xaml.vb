' Shows one third party's outstanding balances as two grids, receivables and payables, with
' totals, an overdue filter, drill-down into account movements, printing and Excel export.
' UserControl_Loaded builds the columns, loads the office and third-party lists, registers with
' Observable and sets cargoForm, which lets FiltrarLista run. Consultar checks the inputs and
' calls ConsultaCP twice, "C" then "P". Each call stores its result in ListaSaldosCobrar or
' ListaSaldosPagar and binds it to its grid, and then the filter and the totals are applied.
' TipoCP comes from the selected tab's Tag and decides which list Imprimir sends and which grid a
' row selection reads.
Imports System.Windows
Imports System.Windows.Controls
Imports System.Windows.Media
Imports System.Windows.Media.Imaging
Imports DevExpress.Xpf.Grid
Imports VelraRo
Imports AlbeNor

Partial Public Class frmCuentaCPGeneralTercero
    Implements IObserver

    ''' <summary>
    ''' Last receivables result from ConsultaCP; Imprimir sends this list to the report without
    ''' querying again. Limpiar replaces it with an empty list.
    ''' </summary>
    Private ListaSaldosCobrar As New List(Of ElreNor.SaldosDetalles)
    ''' <summary>
    ''' Last payables result from ConsultaCP, used the same way as ListaSaldosCobrar.
    ''' </summary>
    Private ListaSaldosPagar As New List(Of ElreNor.SaldosDetalles)
    ''' <summary>
    ''' Checked before opening the movements of a receivables row; starts as True.
    ''' </summary>
    <PermisoSistema(2129)> Private ReadOnly PermiteVerMovimientosCuentasCobrar As Boolean = True
    ''' <summary>
    ''' Checked before opening the movements of a payables row; starts as True.
    ''' </summary>
    <PermisoSistema(2135)> Private ReadOnly PermiteVerMovimientosCuentasPagar As Boolean = True
    ''' <summary>
    ''' Becomes True only at the end of the first UserControl_Loaded. It stops the setup from
    ''' running twice, and until then FiltrarLista does nothing.
    ''' </summary>
    Private cargoForm As Boolean
    ''' <summary>
    ''' Holds the Tag of the selected tab. The code compares it with "cobrar" and "pagar", and any
    ''' other value makes the selection and print handlers do nothing useful.
    ''' </summary>
    Private TipoCP As String

#Region "Metodos"

    ''' <summary>
    ''' Images load from pack URIs into the AlbeNor assembly's resources, so that assembly must be
    ''' referenced at run time.
    ''' </summary>
    Private Sub CargarImagenesBotones()
        imgBtnLimpiar.Source = New BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/Limpiar_32x32.png", UriKind.Relative))
        imgBtnSalir.Source = New BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/Cerrar_32x32.png", UriKind.Relative))
        imgBtnConsultar.Source = New BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/Buscar_32x32.png", UriKind.Relative))
    End Sub

    ''' <summary>
    ''' Both grids get the same column list. The Estab, Cuota and contact columns take their
    ''' visibility from the checkboxes as they are when this runs, and the checkbox handlers change
    ''' it later.
    ''' </summary>
    Private Sub CrearColumnasGrilla()
        Dim ListaCol As New ListaColumnaGrilla
        With ListaCol
            .Add(New ColumnaGrilla With {.Dato = "Estab", .Titulo = "Estab.", .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Center, .Visible = chbMostrarCuotaYEstab.IsChecked})
            .Add(New ColumnaGrilla With {.Dato = "Sucursal", .Titulo = "Ofi", .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Center})
            .Add(New ColumnaGrilla With {.Dato = "Cuenta", .Titulo = "Cuenta", .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Right})
            .Add(New ColumnaGrilla With {.Dato = "NomCuenta", .Titulo = "Nombre", .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Left, .AutoAncho = True})
            .Add(New ColumnaGrilla With {.Dato = "NumDoc", .Titulo = "Documento", .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Center})
            .Add(New ColumnaGrilla With {.Dato = "Cuota", .Titulo = "Cuota", .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Center, .Visible = chbMostrarCuotaYEstab.IsChecked})
            .Add(New ColumnaGrilla With {.Dato = "FechaDoc", .Titulo = "Fecha", .TipoDato = TipoDatoGrilla.Fecha, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Center})
            .Add(New ColumnaGrilla With {.Dato = "FechaVence", .Titulo = "Vence", .TipoDato = TipoDatoGrilla.Fecha, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Center})
            .Add(New ColumnaGrilla With {.Dato = "DiasMora", .Titulo = "Días de Mora", .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Center})
            .Add(New ColumnaGrilla With {.Dato = "Saldo", .Titulo = "Valor Saldo", .TipoDato = TipoDatoGrilla.Numero, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Right})
            .Add(New ColumnaGrilla With {.Dato = "Correo", .Titulo = "Correo", .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Left, .Visible = chbIncluirDireccion.IsChecked})
            .Add(New ColumnaGrilla With {.Dato = "dir", .Titulo = "Direccion", .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Left, .Visible = chbIncluirDireccion.IsChecked})
            .Add(New ColumnaGrilla With {.Dato = "T1", .Titulo = "Telefono 1", .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Left, .Visible = chbIncluirDireccion.IsChecked})
            .Add(New ColumnaGrilla With {.Dato = "T2", .Titulo = "Telefono 2", .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Left, .Visible = chbIncluirDireccion.IsChecked})
            .Add(New ColumnaGrilla With {.Dato = "cel", .Titulo = "Celular", .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Left, .Visible = chbIncluirDireccion.IsChecked})
        End With
        ' One ListaColumnaGrilla instance is assigned to both grids, so the two layouts start the
        ' same.
        gridCuentasCobrar.Columnas = ListaCol
        gridCuentasPagar.Columnas = ListaCol
    End Sub

    ''' <summary>
    ''' Highlights whole rows whose DiasMora is above zero in bold on light coral. For example, a
    ''' row with 3 days is highlighted, while a row with 0 or −5 days is not.
    ''' </summary>
    Public Sub CrearCondicionesGrilla()
        Dim formatCondTotales As New FormatCondition With {.ApplyToRow = True, .FieldName = "DiasMora", .Value1 = 0, .ValueRule = DevExpress.Xpf.Core.ConditionalFormatting.ConditionRule.Greater,
                                                         .Format = New DevExpress.Xpf.Core.ConditionalFormatting.Format() With {.FontWeight = FontWeights.Bold, .Background = Brushes.LightCoral}}
        ' A separate FormatCondition instance is created for the payables grid instead of reusing
        ' the first one.
        Dim formatCondTotales2 As New FormatCondition With {.ApplyToRow = True, .FieldName = "DiasMora", .Value1 = 0, .ValueRule = DevExpress.Xpf.Core.ConditionalFormatting.ConditionRule.Greater,
                                                         .Format = New DevExpress.Xpf.Core.ConditionalFormatting.Format() With {.FontWeight = FontWeights.Bold, .Background = Brushes.LightCoral}}
        gridCuentasCobrar.FormatoCondiciones.Add(formatCondTotales)
        gridCuentasPagar.FormatoCondiciones.Add(formatCondTotales2)
    End Sub

    ''' <summary>
    ''' Builds one filter string for both grids from the two overdue checkboxes. Both checked gives
    ''' "([DiasMora] &gt; 0) OR ([DiasMora] &lt;= 0)", which shows every row. Only vencidas checked
    ''' gives "([DiasMora] &gt; 0)".
    ''' </summary>
    Private Sub FiltrarLista()
        If cargoForm Then
            Dim strConsulta As String = ""

            If chbVencidas.Seleccionado Then
                ' The OR goes in only when a condition already exists, so a single checked box
                ' gives a plain expression with no leading operator.
                If Not String.IsNullOrWhiteSpace(strConsulta) Then
                    strConsulta += " OR "
                End If
                strConsulta += $"([DiasMora] > 0)"
            End If

            If chbNoVencidas.Seleccionado Then
                If Not String.IsNullOrWhiteSpace(strConsulta) Then
                    strConsulta += " OR "
                End If
                strConsulta += $"([DiasMora] <= 0)"
            End If

            ' With neither box checked, "(False)" hides every row instead of leaving the grids
            ' unfiltered.
            If String.IsNullOrWhiteSpace(strConsulta) Then
                strConsulta = "(False)"
            End If
            gridCuentasCobrar.grid.FilterString = strConsulta.Trim
            gridCuentasPagar.grid.FilterString = strConsulta.Trim
        End If
    End Sub

    ''' <summary>
    ''' The three period choices exclude each other. Choosing the current balance unchecks the other
    ''' two, hides both inputs and clears any earlier date error so it doesn't remain on a hidden
    ''' field.
    ''' </summary>
    Private Sub ChbSaldoActual_Checked(sender As Object, e As RoutedEventArgs)
        rbnCualquierFecha.IsChecked = False
        rbnAunCorte.IsChecked = False
        cbxMesCorte.Visibility = Visibility.Hidden

        txbFecha.TieneErrorControl = False
        txbFecha.Visibility = Visibility.Hidden
    End Sub

    ''' <summary>
    ''' Choosing a closing month shows the month combo, clears its earlier error and moves focus to
    ''' it.
    ''' </summary>
    Private Sub ChbAunCorte_Checked(sender As Object, e As RoutedEventArgs)
        rbnSaldoActual.IsChecked = False
        rbnCualquierFecha.IsChecked = False
        cbxMesCorte.Visibility = Visibility.Visible

        txbFecha.Visibility = Visibility.Hidden
        cbxMesCorte.TieneErrorControl = False
        cbxMesCorte.Enfocar()
    End Sub

    ''' <summary>
    ''' Choosing any date shows the date field and focuses it. Consultar then requires a value in
    ''' that field.
    ''' </summary>
    Private Sub ChbCualquierFecha_Checked(sender As Object, e As RoutedEventArgs)
        rbnSaldoActual.IsChecked = False
        rbnAunCorte.IsChecked = False
        cbxMesCorte.Visibility = Visibility.Hidden

        txbFecha.Visibility = Visibility.Visible
        txbFecha.Enfocar()
    End Sub

    ''' <summary>
    ''' Leaving the NIT field moves focus to the Consultar button.
    ''' </summary>
    Private Sub TxbNit_SaleControl(sender As Object, e As EventArgs)
        Helpers.EnfocarControlAsync(btnConsultar)
    End Sub

    ''' <summary>
    ''' Checking or unchecking the late-fee box only refreshes what both grids display; it doesn't
    ''' query again.
    ''' </summary>
    Private Sub ChbCalculaMora_Checked(sender As Object, e As RoutedEventArgs)
        gridCuentasCobrar.RefrescarDatos()
        gridCuentasPagar.RefrescarDatos()
    End Sub

    Private Sub ChbCalculaMora_Unchecked(sender As Object, e As RoutedEventArgs)
        gridCuentasCobrar.RefrescarDatos()
        gridCuentasPagar.RefrescarDatos()
    End Sub

    ''' <summary>
    ''' Raised by either overdue checkbox, so that a change filters again without a new query.
    ''' </summary>
    Private Sub PeldenixIndicadorSeleccionable_CambiaSeleccion(sender As Object, e As EventArgs)
        FiltrarLista()
    End Sub

    ''' <summary>
    ''' Which list is read depends on TipoCP, the active tab, and not on which grid raised the
    ''' event. The movements window opens from 1 January of the working year to the row's
    ''' FechaCorte, for the row's account, third party, document and installment.
    ''' </summary>
    Private Sub gridCuentasCobrar_SeleccionaItem(sender As Object, e As EventArgs)
        Dim Oficina As String = txbOficina.ValordelControl
        ' A blank office becomes "0" so that CInt below has a number to convert.
        If String.IsNullOrWhiteSpace(Oficina) Then Oficina = "0"
        If TipoCP = "cobrar" Then
            'CUENTAS POR COBRAR
            If PermiteVerMovimientosCuentasCobrar Then
                Dim Selec = CType(gridCuentasCobrar.ItemSeleccionado, ElreNor.SaldosDetalles)
                If IsNothing(Selec) = False Then
                    frmMovimientoAuxiliarOpciones.AbrirAuxiliaresCuenta(Me, CLng(Selec.Cuenta), New Date(Parametros.FechaTrabajo.Year, 1, 1), Selec.FechaCorte, CInt(Oficina), Selec.Tercero, Nothing, 0, 0, 0, Selec.NumDoc, Selec.Cuota, True, 0, True)
                End If
            End If
        ElseIf TipoCP = "pagar" Then
            'CUENTAS POR PAGAR
            If PermiteVerMovimientosCuentasPagar Then
                Dim Selec = CType(gridCuentasPagar.ItemSeleccionado, ElreNor.SaldosDetalles)
                If IsNothing(Selec) = False Then
                    frmMovimientoAuxiliarOpciones.AbrirAuxiliaresCuenta(Me, CLng(Selec.Cuenta), New Date(Parametros.FechaTrabajo.Year, 1, 1), Selec.FechaCorte, CInt(Oficina), Selec.Tercero, Nothing, 0, 0, 0, Selec.NumDoc, Selec.Cuota, True, 0, True)
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Has the same body as gridCuentasCobrar_SeleccionaItem, and TipoCP again decides which grid's
    ''' selected row is used.
    ''' </summary>
    Private Sub gridCuentasPagar_SeleccionaItem(sender As Object, e As EventArgs)
        Dim Oficina As String = txbOficina.ValordelControl
        If String.IsNullOrWhiteSpace(Oficina) Then Oficina = "0"
        If TipoCP = "cobrar" Then
            'CUENTAS POR COBRAR
            If PermiteVerMovimientosCuentasCobrar Then
                Dim Selec = CType(gridCuentasCobrar.ItemSeleccionado, ElreNor.SaldosDetalles)
                If IsNothing(Selec) = False Then
                    frmMovimientoAuxiliarOpciones.AbrirAuxiliaresCuenta(Me, CLng(Selec.Cuenta), New Date(Parametros.FechaTrabajo.Year, 1, 1), Selec.FechaCorte, CInt(Oficina), Selec.Tercero, Nothing, 0, 0, 0, Selec.NumDoc, Selec.Cuota, True, 0, True)
                End If
            End If
        ElseIf TipoCP = "pagar" Then
            'CUENTAS POR PAGAR
            If PermiteVerMovimientosCuentasPagar Then
                Dim Selec = CType(gridCuentasPagar.ItemSeleccionado, ElreNor.SaldosDetalles)
                If IsNothing(Selec) = False Then
                    frmMovimientoAuxiliarOpciones.AbrirAuxiliaresCuenta(Me, CLng(Selec.Cuenta), New Date(Parametros.FechaTrabajo.Year, 1, 1), Selec.FechaCorte, CInt(Oficina), Selec.Tercero, Nothing, 0, 0, 0, Selec.NumDoc, Selec.Cuota, True, 0, True)
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Resets the query screen: period back to current balance, office back to the login office,
    ''' NIT emptied, totals at "$0.00", both stored lists emptied and both grids unbound. Focus ends
    ''' on the NIT field.
    ''' </summary>
    Private Sub Limpiar()
        rbnSaldoActual.IsChecked = True
        txbOficina.ValordelControl = Parametros.OficinaIngreso.Codigo
        txbNit.ValordelControl = ""
        lbTotalCobrar.Text = "$0.00"
        lbTotalPagar.Text = "$0.00"

        ListaSaldosCobrar = New List(Of ElreNor.SaldosDetalles)
        ListaSaldosPagar = New List(Of ElreNor.SaldosDetalles)
        gridCuentasCobrar.Datos = Nothing
        gridCuentasPagar.Datos = Nothing

        txbNit.Enfocar()
    End Sub

    Private Sub BtnLimpiar_Click(sender As Object, e As RoutedEventArgs)
        Limpiar()
    End Sub

    ''' <summary>
    ''' Totals are the sum of Saldo over the list bound to each grid, formatted with "C2" in the
    ''' current culture. For example, saldos 100.5 and 49.5 give 150. An unbound grid shows "$0.00".
    ''' </summary>
    Private Sub Calcular()
        Dim datosCobrar As List(Of ElreNor.SaldosDetalles) = gridCuentasCobrar.Datos
        Dim datosPagar As List(Of ElreNor.SaldosDetalles) = gridCuentasPagar.Datos
        If IsNothing(datosCobrar) = False Then
            Dim totalCobrar = datosCobrar.Sum(Function(x) x.Saldo)
            lbTotalCobrar.Text = totalCobrar.ToString("C2")
        Else
            lbTotalCobrar.Text = "$0.00"
        End If

        If IsNothing(datosPagar) = False Then
            Dim totalPagar = datosPagar.Sum(Function(x) x.Saldo)
            lbTotalPagar.Text = totalPagar.ToString("C2")
        Else
            lbTotalPagar.Text = "$0.00"
        End If
    End Sub

#End Region

    Private Sub BtnSalir_Click(sender As Object, e As RoutedEventArgs)
        PeldenixVentana.Cerrar(Nothing, Me)
    End Sub

    ''' <summary>
    ''' Fetches offices on a worker thread and fills the office picker. On failure it shows the
    ''' error and still returns True, so callers can't tell the two cases apart.
    ''' </summary>
    Private Async Function CargarListaOficinas() As Task(Of Boolean)
        Dim respuesta = Await Task.Run(Function() BelneLio.ApiGeneral.GetOficinas(0, True, 0, True))
        If respuesta.Item1.Resultado = ApiEstado.OK Then
            txbOficina.ListaDatos = respuesta.Item2
        Else
            PeldenixMensaje.Mostrar(respuesta.Item1.DetalleTexto, "Error consultando las oficinas", MessageBoxButton.OK, MessageBoxImage.Error)
        End If
        Return True
    End Function

    ''' <summary>
    ''' Loads every third party into the NIT picker in the same way as the office list, again
    ''' returning True whatever the outcome.
    ''' </summary>
    Private Async Function CargarTerceros() As Task(Of Boolean)
        Dim respuesta = Await Task.Run(Function() BelneLio.ApiGeneral.GetTercero(0, Nothing, Nothing))
        If respuesta.Item1.Resultado = ApiEstado.OK Then
            Dim listaC = respuesta.Item2
            txbNit.ListaDatos = listaC
        Else
            PeldenixMensaje.Mostrar(respuesta.Item1.DetalleTexto, "Error consultando los terceros", MessageBoxButton.OK, MessageBoxImage.Error)
        End If
        Return True
    End Function

    Private Async Sub BtnConsultar_Click(sender As Object, e As RoutedEventArgs)
        Await Consultar()
    End Sub

    ''' <summary>
    ''' Validates before querying. A missing NIT, a missing closing month when that mode is chosen,
    ''' or a blank date in any-date mode marks the field and cancels the whole query. A blank office
    ''' stays 0.
    ''' </summary>
    Private Async Function Consultar() As Task(Of Boolean)
        Dim TieneError As Boolean = False
        Dim Nit As String = txbNit.ValordelControl
        Dim SaldoActual As Boolean = rbnSaldoActual.IsChecked
        Dim AunCorte As Boolean = rbnAunCorte.IsChecked
        Dim CualquierFecha As Boolean = rbnCualquierFecha.IsChecked
        Dim IncluyeDescripcion As Boolean = chbIncluirDescripcion.IsChecked
        Dim IncluyeDireccion As Boolean = chbIncluirDireccion.IsChecked
        Dim MostrarCuotaYEstab As Boolean = chbMostrarCuotaYEstab.IsChecked
        Dim Fecha As String = ""
        Dim Oficina As Integer
        Dim Corte As Integer
        ' IncluyeTodos is never assigned here, so both queries receive False.
        Dim IncluyeTodos As Boolean

        If String.IsNullOrWhiteSpace(Nit) Then
            txbNit.TieneErrorControl = True
            TieneError = True
        End If

        If Not String.IsNullOrWhiteSpace(txbOficina.ValordelControl) Then
            Oficina = CInt(txbOficina.ValordelControl)
        End If

        If AunCorte Then
            If IsNothing(cbxMesCorte.SelectedItem) Then
                cbxMesCorte.TieneErrorControl = True
                TieneError = True
            Else
                Corte = CInt(cbxMesCorte.ValordelControl)
            End If
        End If

        If CualquierFecha Then
            If String.IsNullOrWhiteSpace(CStr(txbFecha.ValordelControl)) Then
                txbFecha.TieneErrorControl = True
                TieneError = True
            Else
                ' The date is sent as a short-date string, so its format follows the current
                ' culture.
                Fecha = CDate(txbFecha.ValordelControl).ToShortDateString
            End If
        End If

        If Not TieneError Then
            ' Receivables are queried first, then payables. The filter and the totals come only
            ' after both have loaded, so they cover the new data.
            Await ConsultaCP("C", Nit, Nit, "", "", Oficina, SaldoActual, IncluyeDescripcion, IncluyeTodos, IncluyeDireccion, AunCorte, MostrarCuotaYEstab, CualquierFecha, Corte, Fecha)
            Await ConsultaCP("P", Nit, Nit, "", "", Oficina, SaldoActual, IncluyeDescripcion, IncluyeTodos, IncluyeDireccion, AunCorte, MostrarCuotaYEstab, CualquierFecha, Corte, Fecha)
            FiltrarLista()
            Calcular()
        End If
        Return True
    End Function

    ''' <summary>
    ''' Runs the balance query off the UI thread with a loading overlay. TipoDetalle "C" fills the
    ''' receivables list and grid, and "P" fills the payables ones. An empty result unbinds the grid
    ''' instead of binding an empty list, and a non-empty one is sorted by Cuenta.
    ''' </summary>
    Private Async Function ConsultaCP(TipoDetalle As String, NitDesde As String, NitHasta As String, CuentaDesde As String, CuentaHasta As String, Oficina As Integer, SaldoActual As Boolean, IncluyeObservaciones As Boolean, IncluyeTodos As Boolean, IncluyeDireccionTelefonos As Boolean, AunCorte As Boolean, muestraCuotasYEstab As Boolean, aCualquierFecha As Boolean, Corte As Integer, Fecha As String) As Task(Of Boolean)
        PeldenixCargando.SetCargando(Me, "Consultando Datos...")
        Dim respuesta = Await Task.Run(Function() ElreNor.ApiContabilidad.GetEstadoCuentasCP(TipoDetalle, NitDesde, NitHasta, CuentaDesde, CuentaHasta, Oficina, SaldoActual, IncluyeObservaciones, IncluyeTodos, IncluyeDireccionTelefonos, AunCorte, muestraCuotasYEstab, aCualquierFecha, Corte, Fecha, "", False, 0, 0, False, False, True, False, False, "", ""))
        PeldenixCargando.RemoveCargando(Me)
        If respuesta.Item1.Resultado = ApiEstado.OK Then
            If TipoDetalle = "C" Then
                ListaSaldosCobrar = respuesta.Item2
                If ListaSaldosCobrar.Count > 0 Then
                    gridCuentasCobrar.Datos = ListaSaldosCobrar
                    gridCuentasCobrar.grid.SortBy("Cuenta")
                Else
                    gridCuentasCobrar.Datos = Nothing
                End If
            ElseIf TipoDetalle = "P" Then
                ListaSaldosPagar = respuesta.Item2
                If ListaSaldosPagar.Count > 0 Then
                    gridCuentasPagar.Datos = ListaSaldosPagar
                    gridCuentasPagar.grid.SortBy("Cuenta")
                Else
                    gridCuentasPagar.Datos = Nothing
                End If
            End If
        Else
            PeldenixMensaje.Mostrar(respuesta.Item1.DetalleTexto, "Error", MessageBoxButton.OK, MessageBoxImage.Error)
        End If
        Return True
    End Function

    ''' <summary>
    ''' Prints the list already held for the active tab and does not query again. The NIT is still
    ''' required, and an office value that converts to 0 asks for all offices. A blank office leaves
    ''' TodasOficinas False.
    ''' </summary>
    Private Async Function Imprimir() As Task(Of Boolean)
        Dim TieneError As Boolean = False
        Dim Nit As String = txbNit.ValordelControl
        Dim MostrarCuotaYEstab As Boolean = chbMostrarCuotaYEstab.IsChecked
        Dim IncluyeDireccion As Boolean = chbIncluirDireccion.IsChecked
        Dim IncluyeDescripcion As Boolean = chbIncluirDescripcion.IsChecked
        Dim NitDesde As String = ""
        Dim NitHasta As String = ""
        Dim TipoDetalle As String = ""
        Dim Lista As New List(Of ElreNor.SaldosDetalles)
        Dim TodasOficinas As Boolean

        If String.IsNullOrWhiteSpace(Nit) Then
            txbNit.TieneErrorControl = True
            TieneError = True
        Else
            NitDesde = Nit
            NitHasta = Nit
        End If

        ' If TipoCP is neither value, TipoDetalle stays "" and the report gets an empty list.
        If TipoCP = "cobrar" Then
            TipoDetalle = "C"
            Lista = ListaSaldosCobrar
        ElseIf TipoCP = "pagar" Then
            TipoDetalle = "P"
            Lista = ListaSaldosPagar
        End If

        If Not String.IsNullOrWhiteSpace(txbOficina.ValordelControl) AndAlso CDbl(txbOficina.ValordelControl) = 0 Then
            TodasOficinas = True
        End If

        If Not TieneError Then
            PeldenixCargando.SetCargando(Me, "Cargando Reporte...")
            Dim reporte = Await Task.Run(Function() MelnoLia.ReportControllerContabilidad.GetRptCuentaCPEstadoCartera(Parametros.GetReportSesion(), True, False, False, False, "", "", NitDesde, NitHasta, Lista, TipoDetalle, Date.MinValue, Date.MinValue, False, "", MostrarCuotaYEstab, IncluyeDireccion, IncluyeDescripcion, TodasOficinas))
            PeldenixRptVisualizar.PrevisualizarReporte(reporte, Nothing, True)
            ' The loading overlay is removed only after the preview call returns.
            PeldenixCargando.RemoveCargando(Me)
        End If
        Return True
    End Function

    ''' <summary>
    ''' Both print buttons call the same Imprimir, which picks its data by TipoCP.
    ''' </summary>
    Private Async Sub gridCuentasCobrar_PresionaBotonImprimir(sender As Object, e As ComponentModel.CancelEventArgs)
        Await Imprimir()
    End Sub

    Private Async Sub gridCuentasPagar_PresionaBotonImprimir(sender As Object, e As ComponentModel.CancelEventArgs)
        Await Imprimir()
    End Sub

    ''' <summary>
    ''' Shows or hides Estab and Cuota in both grids and then queries again, because the query takes
    ''' this option as its muestraCuotasYEstab argument.
    ''' </summary>
    Private Async Sub chbMostrarCuotaYEstab_Checked(sender As Object, e As RoutedEventArgs)
        If chbMostrarCuotaYEstab.IsChecked Then
            gridCuentasCobrar.grid.Columns("Cuota").Visible = True
            gridCuentasCobrar.grid.Columns("Estab").Visible = True
            gridCuentasPagar.grid.Columns("Cuota").Visible = True
            gridCuentasPagar.grid.Columns("Estab").Visible = True
        Else
            gridCuentasCobrar.grid.Columns("Cuota").Visible = False
            gridCuentasCobrar.grid.Columns("Estab").Visible = False
            gridCuentasPagar.grid.Columns("Cuota").Visible = False
            gridCuentasPagar.grid.Columns("Estab").Visible = False
        End If
        Await Consultar()
    End Sub

    ''' <summary>
    ''' Toggles the five contact columns in both grids and queries again, because the query takes
    ''' this option as its IncluyeDireccionTelefonos argument.
    ''' </summary>
    Private Async Sub chbIncluirDireccion_Checked(sender As Object, e As RoutedEventArgs)
        If chbIncluirDireccion.IsChecked Then
            gridCuentasCobrar.grid.Columns("Correo").Visible = True
            gridCuentasCobrar.grid.Columns("dir").Visible = True
            gridCuentasCobrar.grid.Columns("T1").Visible = True
            gridCuentasCobrar.grid.Columns("T2").Visible = True
            gridCuentasCobrar.grid.Columns("cel").Visible = True
            gridCuentasPagar.grid.Columns("Correo").Visible = True
            gridCuentasPagar.grid.Columns("dir").Visible = True
            gridCuentasPagar.grid.Columns("T1").Visible = True
            gridCuentasPagar.grid.Columns("T2").Visible = True
            gridCuentasPagar.grid.Columns("cel").Visible = True
        Else
            gridCuentasCobrar.grid.Columns("Correo").Visible = False
            gridCuentasCobrar.grid.Columns("dir").Visible = False
            gridCuentasCobrar.grid.Columns("T1").Visible = False
            gridCuentasCobrar.grid.Columns("T2").Visible = False
            gridCuentasCobrar.grid.Columns("cel").Visible = False
            gridCuentasPagar.grid.Columns("Correo").Visible = False
            gridCuentasPagar.grid.Columns("dir").Visible = False
            gridCuentasPagar.grid.Columns("T1").Visible = False
            gridCuentasPagar.grid.Columns("T2").Visible = False
            gridCuentasPagar.grid.Columns("cel").Visible = False
        End If
        Await Consultar()
    End Sub

    ''' <summary>
    ''' The cargoForm guard matters because WPF can raise Loaded more than once for the same
    ''' control. Columns and conditions must exist before any data is bound. Offices load before the
    ''' login office is selected in their picker. Registering with Observable lets
    ''' UpdateFromObservable reload the lists later.
    ''' </summary>
    Private Async Sub UserControl_Loaded(sender As Object, e As RoutedEventArgs)
        If Not cargoForm Then
            CrearColumnasGrilla()
            CargarImagenesBotones()
            CrearCondicionesGrilla()
            Helpers.ConfigurarControlTercero(txbNit)
            cbxMesCorte.ItemsSource = Parametros.ListaMesesContables
            rbnSaldoActual.IsChecked = True
            cbxMesCorte.ValordelControl = Date.Now.Month
            txbFecha.ValordelControl = Parametros.FechaTrabajo

            PeldenixCargando.SetCargando(Me, "Cargando Oficinas")
            Await CargarListaOficinas()
            txbOficina.ValordelControl = Parametros.OficinaIngreso.Codigo
            PeldenixCargando.SetText("Cargando Terceros", Me)
            Await CargarTerceros()
            PeldenixCargando.RemoveCargando(Me)

            Observable.Attach(Me)
            chbIncluirDescripcion.IsChecked = True
            chbCalculaMora.IsChecked = True
            chbIncluirDireccion.IsChecked = True
            txbNit.Enfocar()
            ' Set last, so filtering stays disabled while the checkboxes above are being set up.
            cargoForm = True
        End If
    End Sub

    ''' <summary>
    ''' Reloads only the office or third-party list when another part of the program announces a
    ''' change, and ignores other event types.
    ''' </summary>
    Public Async Sub UpdateFromObservable(tipoEvento As TiposEventosObservables) Implements IObserver.UpdateFromObservable
        Select Case tipoEvento
            Case TiposEventosObservables.ActualizarOficinas
                Await CargarListaOficinas()
            Case TiposEventosObservables.ActualizarTerceros
                Await CargarTerceros()
        End Select
    End Sub

    ''' <summary>
    ''' The selected tab's Tag becomes TipoCP, which printing and row selection depend on.
    ''' </summary>
    Private Sub TabControl_SelectionChanged(sender As Object, e As SelectionChangedEventArgs)
        Dim sele = CType(controlEstadoCartera.SelectedItem, TabItem)
        TipoCP = sele.Tag
    End Sub

    ''' <summary>
    ''' Exports the receivables grid to Excel, passing an empty string and Nothing as its two
    ''' arguments.
    ''' </summary>
    Private Sub gridCuentasCobrar_PresionaBotonExportar(sender As Object, e As ComponentModel.CancelEventArgs)
        gridCuentasCobrar.ExportarExcel("", Nothing)
    End Sub

    Private Sub gridCuentasPagar_PresionaBotonExportar(sender As Object, e As ComponentModel.CancelEventArgs)
        gridCuentasPagar.ExportarExcel("", Nothing)
    End Sub
End Class
