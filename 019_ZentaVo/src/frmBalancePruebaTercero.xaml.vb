' Shows a trial balance broken down by third party for a chosen office, month range, account range
' and third-party range. On load the form fills the month, office, account and third-party lookups
' in sequence, then registers for change notices that reload those lookups. Consultar fetches a
' standard balance and a per-third-party balance, hangs each account's third-party rows under it
' as detail rows, shows the level-1 totals and applies the movement filter. Export flattens
' accounts and their detail rows into one list, and the report path fetches the same data again
' and previews a report instead of filling the grid. The cargoForm flag, set only at the very end
' of Loaded, keeps the filter handlers idle until the grid is built.
Imports System.Windows
Imports System.Windows.Controls
Imports System.Windows.Media
Imports DevExpress.Xpf.Core.ConditionalFormatting
Imports DevExpress.Xpf.Grid
Imports VelraRo
Imports ElreNor
Imports BelneLio
Imports MelnoLia
Imports AlbeNor

Public Class frmBalancePruebaTercero : Implements IObserver

#Region "Declaraciones"

    ''' <summary>
    ''' listaBalancePruebaTercero holds the flat per-third-party rows from the last query, used to
    ''' build detail rows and group text, and listaBalancePrueba holds the account rows currently
    ''' bound to the grid, which export restores after it runs.
    ''' </summary>
    Dim listaBalancePruebaTercero As New List(Of BalancesPrueba), listaBalancePrueba As New List(Of BalancesPrueba)
    ''' <summary>
    ''' Filled by CargarCuentas and CargarTerceros. The leave handlers take their Min and Max codes
    ''' from these lists to fill empty range boxes.
    ''' </summary>
    Dim listaCuentas As New List(Of PlanDeCuentas), listaTerceros As New List(Of Cliente)

    ''' <summary>
    ''' Starts True and carries a permission attribute. Loaded reads it once: when False the office
    ''' box is made read-only and focus starts on the month instead.
    ''' </summary>
    <PermisoSistema(PermisosVistas.frmBalancePruebaTercero_txbOficina)>
    Private ModificarOficina As Boolean = True

    ''' <summary>
    ''' False until UserControl_Loaded finishes. It blocks a second run of Loaded and stops
    ''' FiltrarDatos from touching the grid before its columns and data exist.
    ''' </summary>
    Private cargoForm As Boolean

#End Region

#Region "Metodos"

    ''' <summary>
    ''' Adds a row-level rule: any row whose EsdeMovimiento is True is drawn bold at size 14. Loaded
    ''' calls it once, after the lookups have loaded.
    ''' </summary>
    Public Sub CrearCondicionesGrilla()
        Dim condicion1 As New FormatCondition() With {.ApplyToRow = True, .FieldName = "EsdeMovimiento", .ValueRule = ConditionRule.Equal, .Value1 = True}
        condicion1.Format = New Format() With {.FontSize = 14, .FontWeight = FontWeights.Bold}
        gridBalancePruebaTercero.FormatoCondiciones.Add(condicion1)
    End Sub

    Private Sub CargarImagenesBotones()
        ' Relative pack URIs into the AlbeNor assembly's resources, so the icons resolve only when
        ' that assembly is referenced by the running application.
        imgBtnImprimir.Source = New Imaging.BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/Imprimir_32x32.png", UriKind.Relative))
        imgBtnLimpiar.Source = New Imaging.BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/Limpiar_32x32.png", UriKind.Relative))
        imgBtnSalir.Source = New Imaging.BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/Cerrar_32x32.png", UriKind.Relative))
        imgBtnConsultar.Source = New Imaging.BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/Buscar_32x32.png", UriKind.Relative))
        imgBtnExportar.Source = New Imaging.BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/ExportExcel_32x32.png", UriKind.Relative))
    End Sub

    ''' <summary>
    ''' Defines the master grid's columns and its detail grid. Consultar clears the columns first
    ''' and calls this again, and export calls it to restore the layout after exporting.
    ''' </summary>
    Private Sub CrearGrillaBalanceGeneral()
        Dim columnas As New ListaColumnaGrilla
        columnas.Add(New ColumnaGrilla With {.Dato = "Cuenta", .Titulo = "Cuenta", .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Left})
        ' In the master grid the Tercero field is a count of attached third-party rows (set in
        ' Consultar), not a third-party number, even though it is formatted with N0.
        columnas.Add(New ColumnaGrilla With {.Dato = "Tercero", .Titulo = "N Tercero", .TipoDato = TipoDatoGrilla.Numero, .FormatoDato = "N0", .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Left})
        columnas.Add(New ColumnaGrilla With {.Dato = "NomCuenta", .Titulo = "Nombre Cuenta", .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Left, .AutoAncho = True})
        ' The detail grid binds to each row's Terceros property, the list that Consultar fills
        ' with the matching third-party rows.
        gridBalancePruebaTercero.GrillaDetalleCampo = "Terceros"
        gridBalancePruebaTercero.GrillaDetalle = CrearGrillaSaldosTerceros()
        columnas.Add(New ColumnaGrilla With {.Dato = "SA", .Titulo = "Saldo Anterior", .TipoDato = TipoDatoGrilla.DecimalCondicionado, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Right})
        columnas.Add(New ColumnaGrilla With {.Dato = "DB", .Titulo = "Débitos", .TipoDato = TipoDatoGrilla.DecimalCondicionado, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Right, .ColorFondo = New BrushConverter().ConvertFrom("#e3e3e3")})
        columnas.Add(New ColumnaGrilla With {.Dato = "CR", .Titulo = "Créditos", .TipoDato = TipoDatoGrilla.DecimalCondicionado, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Right, .ColorFondo = New BrushConverter().ConvertFrom("#add2d9")})
        columnas.Add(New ColumnaGrilla With {.Dato = "SF", .Titulo = "Saldo Final", .TipoDato = TipoDatoGrilla.DecimalCondicionado, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Right})
        gridBalancePruebaTercero.Columnas = columnas
        ' Column sorting is switched off, so rows keep the order in which they were bound.
        gridBalancePruebaTercero.PermitirOrdenarColumnas = False
    End Sub

    ''' <summary>
    ''' Builds the nested grid shown when an account row is expanded. Every column shares the same
    ''' pale background and dark red text so detail rows stand apart from account rows.
    ''' </summary>
    Private Function CrearGrillaSaldosTerceros() As PeldenixGrilla
        Dim gridSaldosTerceros As New PeldenixGrilla()
        Dim columnasTerceros As New ListaColumnaGrilla
        Dim back As New SolidColorBrush With {.Color = Color.FromRgb(246, 247, 230)}
        Dim fore As New SolidColorBrush With {.Color = Color.FromRgb(112, 14, 30)}
        columnasTerceros.Add(New ColumnaGrilla With {.ColorTexto = fore, .ColorFondo = back, .Dato = "Tercero", .Titulo = "Tercero", .TipoDato = TipoDatoGrilla.Numero, .FormatoDato = "N0", .AlineacionHeader = HorizontalAlignment.Center, .Ancho = 110, .Alineacion = HorizontalAlignment.Right})
        columnasTerceros.Add(New ColumnaGrilla With {.ColorTexto = fore, .ColorFondo = back, .Dato = "NomTercero", .Titulo = "Nombre", .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = HorizontalAlignment.Center, .AutoAncho = True})
        columnasTerceros.Add(New ColumnaGrilla With {.ColorTexto = fore, .ColorFondo = back, .Dato = "SA", .Titulo = "Saldo Anterior", .TipoDato = TipoDatoGrilla.DecimalCondicionado, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Right})
        columnasTerceros.Add(New ColumnaGrilla With {.ColorTexto = fore, .ColorFondo = back, .Dato = "DB", .Titulo = "Débitos", .TipoDato = TipoDatoGrilla.DecimalCondicionado, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Right})
        columnasTerceros.Add(New ColumnaGrilla With {.ColorTexto = fore, .ColorFondo = back, .Dato = "CR", .Titulo = "Créditos", .TipoDato = TipoDatoGrilla.DecimalCondicionado, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Right})
        columnasTerceros.Add(New ColumnaGrilla With {.ColorTexto = fore, .ColorFondo = back, .Dato = "SF", .Titulo = "Saldo Final", .TipoDato = TipoDatoGrilla.DecimalCondicionado, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Right})
        ' The Cuenta column is hidden, since every detail row under one account carries that same
        ' account.
        columnasTerceros.Add(New ColumnaGrilla With {.ColorTexto = fore, .ColorFondo = back, .Dato = "Cuenta", .Titulo = "Cuenta", .TipoDato = TipoDatoGrilla.DecimalCondicionado, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Right, .Visible = False})
        gridSaldosTerceros.Columnas = columnasTerceros
        Return gridSaldosTerceros
    End Function

    ''' <summary>
    ''' Sums only rows with Nivel = 1; rows at any other level are left out of the totals. Two
    ''' level-1 rows with SA 100 and 250 give "$350.00" in the saldo anterior label. The "$" is a
    ''' literal, while the group and decimal marks follow the current culture.
    ''' </summary>
    Private Sub Calcular(listaBalance As List(Of BalancesPrueba))
        Dim saldoAnterior As Decimal = listaBalance.Where(Function(a) a.Nivel = 1).Sum(Function(d) d.SA)
        Dim debitos As Decimal = listaBalance.Where(Function(a) a.Nivel = 1).Sum(Function(d) d.DB)
        Dim creditos As Decimal = listaBalance.Where(Function(a) a.Nivel = 1).Sum(Function(d) d.CR)
        Dim saldoFinal As Decimal = listaBalance.Where(Function(a) a.Nivel = 1).Sum(Function(d) d.SF)
        lbSaldoAnterior.Text = saldoAnterior.ToString("$#,##0.00")
        lbDebitos.Text = debitos.ToString("$#,##0.00")
        lbCreditos.Text = creditos.ToString("$#,##0.00")
        lbSaldoFinal.Text = saldoFinal.ToString("$#,##0.00")
    End Sub

    ''' <summary>
    ''' When the office box is left blank, it falls back to the office from
    ''' Parametros.OficinaIngreso.
    ''' </summary>
    Private Sub TxbOficina_SaleControl(sender As Object, e As EventArgs)
        If (String.IsNullOrWhiteSpace(txbOficina.ValordelControl)) Then
            txbOficina.ValordelControl = Parametros.OficinaIngreso.Codigo
        End If
    End Sub

    ''' <summary>
    ''' Keeps the month range ordered. If "from" is set to 5 while "to" is 3, "to" is moved to the
    ''' same item as "from", giving 5 to 5.
    ''' </summary>
    Private Sub CbxMesDesde_SaleControl(sender As Object, e As EventArgs)
        Dim mesDesde = cbxMesDesde.SelectedValue
        Dim mesHasta = cbxMesHasta.SelectedValue

        ' SelectedValue is Object, so this comparison is resolved at run time on the bound month
        ' values.
        If Not mesHasta >= mesDesde Then
            cbxMesHasta.SelectedItem = cbxMesDesde.SelectedItem
        End If
    End Sub

    ''' <summary>
    ''' A blank "from" account is filled with the lowest Codigo in listaCuentas, but only after the
    ''' lookup list exists and holds at least one account. An empty list leaves the box blank, and
    ''' Consultar then flags it.
    ''' </summary>
    Private Sub TxbCtaDesde_SaleControl(sender As Object, e As EventArgs)
        If (String.IsNullOrWhiteSpace(txbCtaDesde.ValordelControl)) Then
            If Not IsNothing(txbCtaDesde.ListaDatos) Then
                If listaCuentas.Count > 0 Then
                    txbCtaDesde.ValordelControl = listaCuentas.Min(Function(c) c.Codigo)
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' A blank "to" account is filled with the highest Codigo, mirroring the "from" handler, so
    ''' leaving both boxes blank covers the whole chart of accounts.
    ''' </summary>
    Private Sub TxbCtaHasta_SaleControl(sender As Object, e As EventArgs)
        If (String.IsNullOrWhiteSpace(txbCtaHasta.ValordelControl)) Then
            If Not IsNothing(txbCtaHasta.ListaDatos) Then
                If listaCuentas.Count > 0 Then
                    txbCtaHasta.ValordelControl = listaCuentas.Max(Function(c) c.Codigo)
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' A blank "from" third party takes the lowest Identificacion in listaTerceros, under the same
    ''' list-loaded and non-empty checks as the account boxes.
    ''' </summary>
    Private Sub TxbNitDesde_SaleControl(sender As Object, e As EventArgs)
        If (String.IsNullOrWhiteSpace(txbNitDesde.ValordelControl)) Then
            If Not IsNothing(txbNitDesde.ListaDatos) Then
                If listaTerceros.Count > 0 Then
                    txbNitDesde.ValordelControl = listaTerceros.Min(Function(t) t.Identificacion)
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' A blank "to" third party takes the highest Identificacion. This is the last filter box, so
    ''' the handler ends by moving focus to the query button.
    ''' </summary>
    Private Sub TxbNitHasta_SaleControl(sender As Object, e As EventArgs)
        If (String.IsNullOrWhiteSpace(txbNitHasta.ValordelControl)) Then
            If Not IsNothing(txbNitHasta.ListaDatos) Then
                If listaTerceros.Count > 0 Then
                    txbNitHasta.ValordelControl = listaTerceros.Max(Function(t) t.Identificacion)
                End If
            End If
        End If
        ' Runs whether or not the box was filled here.
        Helpers.EnfocarControlAsync(btnConsultar)
    End Sub

    Private Sub BtnSalir_Click(sender As Object, e As Windows.RoutedEventArgs)
        PeldenixVentana.Cerrar(Nothing, Me)
    End Sub

    ''' <summary>
    ''' Same ordering rule as the "from" handler, applied when the "to" month is left: a "to" month
    ''' below "from" is replaced by the "from" item.
    ''' </summary>
    Private Sub CbxMesHasta_SaleControl(sender As Object, e As EventArgs)
        Dim mesDesde = cbxMesDesde.SelectedValue
        Dim mesHasta = cbxMesHasta.SelectedValue

        If mesHasta >= mesDesde Then
            'OK
        Else
            cbxMesHasta.SelectedItem = cbxMesDesde.SelectedItem
        End If
    End Sub

    ''' <summary>
    ''' The group caption shows account, name and the total SA of all third-party rows in
    ''' listaBalancePruebaTercero that share the group row's account. For example, rows of 40 and 60
    ''' give "... - $100.00".
    ''' </summary>
    Private Sub GridBalancePruebaTercero_DisplayGroupText(sender As Object, e As CustomGroupDisplayTextEventArgs)
        If Not IsNothing(gridBalancePruebaTercero.Datos) Then
            Dim saldoAnterior As Decimal = listaBalancePruebaTercero.Where(Function(a) a.Cuenta = CType(e.Row, BalancesPrueba).Cuenta).Sum(Function(d) d.SA)
            e.DisplayText = CType(e.Row, BalancesPrueba).Cuenta & " - " & CType(e.Row, BalancesPrueba).NomCuenta & " - " & saldoAnterior.ToString("$#,##0.00")
        End If

    End Sub

    ''' <summary>
    ''' Resets filters to the current calendar month and the login office, clears ranges, totals and
    ''' grid, and disables export. listaBalancePrueba is not cleared here.
    ''' </summary>
    Private Sub Limpiar()
        cbxMesDesde.ValordelControl = Date.Now.Month
        cbxMesHasta.ValordelControl = Date.Now.Month
        txbOficina.ValordelControl = Parametros.OficinaIngreso.Codigo
        txbNitDesde.ValordelControl = ""
        txbNitHasta.ValordelControl = ""
        txbCtaDesde.ValordelControl = ""
        txbCtaHasta.ValordelControl = ""
        lbDebitos.Text = ""
        lbSaldoAnterior.Text = ""
        lbSaldoFinal.Text = ""
        lbCreditos.Text = ""
        ' Clearing Datos also empties the grid, so export stays disabled until the next query
        ' returns rows.
        gridBalancePruebaTercero.Datos = Nothing
        listaBalancePruebaTercero = New List(Of BalancesPrueba)
        btnExportar.IsEnabled = False
    End Sub

    Private Sub BtnLimpiar_Click(sender As Object, e As Windows.RoutedEventArgs)
        Limpiar()
    End Sub

    ''' <summary>
    ''' Opens the auxiliary-movements view for the selected account over the chosen month range in
    ''' the working year, with the office typed in the box.
    ''' </summary>
    Private Sub GridBalancePruebaTercero_SeleccionaItem(sender As Object, e As EventArgs)
        Dim itemSeleccionado As BalancesPrueba = gridBalancePruebaTercero.ItemSeleccionado
        If Not IsNothing(itemSeleccionado) Then
            Dim oficina As Integer = txbOficina.ValordelControl
            Dim fechaDesde As New Date(Parametros.FechaTrabajo.Year, cbxMesDesde.SelectedValue, 1)
            ' First day of the "to" month, plus one month, minus one day gives that month's last
            ' day. For month 4 this ends on day 30 of the working year.
            Dim fechaHasta As Date = New Date(Parametros.FechaTrabajo.Year, cbxMesHasta.SelectedValue, 1).AddMonths(1).AddDays(-1)
            ' Both branches pass identical arguments, so movement and non-movement accounts open
            ' the same way.
            If itemSeleccionado.EsdeMovimiento Then
                frmMovimientoAuxiliarOpciones.AbrirAuxiliaresCuenta(Me, itemSeleccionado.Cuenta, fechaDesde, fechaHasta, oficina, 0, Nothing, 0, 0, 0, Nothing, 0, True, 0, True)
            Else
                frmMovimientoAuxiliarOpciones.AbrirAuxiliaresCuenta(Me, itemSeleccionado.Cuenta, fechaDesde, fechaHasta, oficina, 0, Nothing, 0, 0, 0, Nothing, 0, True, 0, True)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Tercero holds the count of attached third-party rows. Rows with a count above zero pass
    ''' through unchanged, while rows with zero or less have the event marked handled.
    ''' </summary>
    Private Sub GridBalancePruebaTercero_ExpandeMasterDetail(sender As Object, e As RowEventArgs)
        Dim balance = CType(e.Row, BalancesPrueba)
        If balance.Tercero > 0 Then

        Else
            e.Handled = True
        End If
    End Sub

    Private Sub ChbDeMovimiento_CambiaSeleccion(sender As Object, e As EventArgs)
        FiltrarDatos()
    End Sub

    Private Sub ChbNoMovimiento_CambiaSeleccion(sender As Object, e As EventArgs)
        FiltrarDatos()
    End Sub

    ''' <summary>
    ''' Builds a filter string from the two check boxes. Both checked gives "([EsdeMovimiento] =
    ''' True) OR ([EsdeMovimiento] = False)", one checked gives only its clause, and none gives
    ''' "(False)", which hides every row.
    ''' </summary>
    Private Sub FiltrarDatos()
        ' Skipped until load completes. Consultar calls it again after binding new data, so the
        ' filter always matches the boxes.
        If cargoForm Then
            Dim condicion As String = ""
            If chbDeMovimiento.Seleccionado Then
                If Not String.IsNullOrWhiteSpace(condicion) Then
                    condicion += " OR "
                End If
                condicion += "([EsdeMovimiento] = True)"
            End If
            If chbNoMovimiento.Seleccionado Then
                If Not String.IsNullOrWhiteSpace(condicion) Then
                    condicion += " OR "
                End If
                condicion += "([EsdeMovimiento] = False)"
            End If
            If String.IsNullOrWhiteSpace(condicion) Then
                condicion = "(False)"
            End If
            gridBalancePruebaTercero.grid.FilterString = condicion.Trim()
        End If
    End Sub

    ''' <summary>
    ''' Flattens the grid into export order, each account row followed by its third-party rows, then
    ''' rebuilds the grid from listaBalancePrueba. The rebuild runs after the Try, on success and on
    ''' failure alike.
    ''' </summary>
    Private Sub BtnExportar_Click(sender As Object, e As Windows.RoutedEventArgs)
        PeldenixCargando.SetCargando(Me, "Exportando Balance")
        Try
            Dim balance As New BalancesPrueba
            Dim listaDatos As New List(Of BalancesPrueba)
            For Each balance In gridBalancePruebaTercero.Datos
                ' Both outcomes of the If are 0, so every account row goes to the sheet with
                ' Tercero 0. This overwrites the detail count that the loop after the Try puts
                ' back.
                balance.Tercero = If(balance.Tercero > 0, 0, 0)
                listaDatos.Add(balance)
                ' Detail rows are added right after their account, so the sheet reads account, its
                ' third parties, then the next account.
                If balance.Terceros.Count > 0 Then
                    For Each tercero In balance.Terceros
                        listaDatos.Add(tercero)
                    Next
                End If
            Next

            ' Uses the export column set, which adds NomTercero, so one sheet can show both
            ' account and third-party rows.
            gridBalancePruebaTercero.ExportarPlantillaExcel(CrearGrillaExportar(), listaDatos, "", Nothing)
        Catch ex As Exception
            PeldenixMensaje.Mostrar($"{ex.Message}", "Error al Exportar", MessageBoxButton.OK, MessageBoxImage.Hand)
        End Try
        ' Restores each account's Tercero to the number of its detail rows, the value Consultar
        ' set, so the expand check works again after export.
        For Each b In listaBalancePrueba
            b.Tercero = b.Terceros.Count
        Next
        ' Columns and data are set again so the grid shows the restored counts.
        CrearGrillaBalanceGeneral()
        gridBalancePruebaTercero.Datos = listaBalancePrueba
        PeldenixCargando.RemoveCargando(Me)
    End Sub

    ''' <summary>
    ''' Export column layout. Unlike the screen grid, it lists Tercero and NomTercero beside the
    ''' account columns, because detail rows are exported as ordinary rows.
    ''' </summary>
    Private Function CrearGrillaExportar() As ListaColumnaGrilla
        Dim columnas As New ListaColumnaGrilla
        columnas.Add(New ColumnaGrilla With {.Dato = "Cuenta", .Titulo = "Cuenta", .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Left})
        columnas.Add(New ColumnaGrilla With {.Dato = "NomCuenta", .Titulo = "Nombre Cuenta", .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Left, .AutoAncho = True})
        columnas.Add(New ColumnaGrilla With {.Dato = "Tercero", .Titulo = "Tercero", .TipoDato = TipoDatoGrilla.Numero, .FormatoDato = "N0", .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Left})
        columnas.Add(New ColumnaGrilla With {.Dato = "NomTercero", .Titulo = "Nombre Tercero", .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Left, .AutoAncho = True})
        columnas.Add(New ColumnaGrilla With {.Dato = "SA", .Titulo = "Saldo Anterior", .TipoDato = TipoDatoGrilla.DecimalCondicionado, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Right})
        columnas.Add(New ColumnaGrilla With {.Dato = "DB", .Titulo = "Débitos", .TipoDato = TipoDatoGrilla.DecimalCondicionado, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Right, .ColorFondo = New BrushConverter().ConvertFrom("#e3e3e3")})
        columnas.Add(New ColumnaGrilla With {.Dato = "CR", .Titulo = "Créditos", .TipoDato = TipoDatoGrilla.DecimalCondicionado, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Right, .ColorFondo = New BrushConverter().ConvertFrom("#add2d9")})
        columnas.Add(New ColumnaGrilla With {.Dato = "SF", .Titulo = "Saldo Final", .TipoDato = TipoDatoGrilla.DecimalCondicionado, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Right})
        Return columnas
    End Function

#End Region

#Region "Metodos Asyncronos"

    ''' <summary>
    ''' Loads the office lookup on a worker thread and binds Item2 to the office box. The response
    ''' status is not checked, and the function returns True either way.
    ''' </summary>
    Private Async Function CargarListaOficinas() As Task(Of Boolean)

        Dim resp As (ApiResponse, List(Of Oficina)) = Await Task.Run(Function() BelneLio.ApiGeneral.GetOficinas(0, True, 0, True))

        txbOficina.ListaDatos = resp.Item2

        Return True
    End Function

    ''' <summary>
    ''' Loads the full chart of accounts with no filters and shares one list between both account
    ''' boxes and the default-filling leave handlers.
    ''' </summary>
    Private Async Function CargarCuentas() As Task(Of Boolean)
        Dim resp As (ApiResponse, List(Of PlanDeCuentas)) = Await Task.Run(Function() ApiContabilidad.GetPlanDeCuentas(Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, 0, Nothing, Nothing, Nothing, Nothing, Nothing))

        ' Replacing the field, not filling it, means a reload through UpdateFromObservable swaps
        ' in a fresh list that both boxes see.
        listaCuentas = resp.Item2
        txbCtaDesde.ListaDatos = listaCuentas
        txbCtaHasta.ListaDatos = listaCuentas
        Return True
    End Function

    ''' <summary>
    ''' Loads all third parties into listaTerceros and binds that list to both NIT boxes, where the
    ''' leave handlers take their Min and Max from it.
    ''' </summary>
    Private Async Function CargarTerceros() As Task(Of Boolean)
        Dim resp As (ApiResponse, List(Of Cliente)) = Await Task.Run(Function() ApiGeneral.GetTercero(0, Nothing, Nothing))

        listaTerceros = resp.Item2

        txbNitDesde.ListaDatos = listaTerceros
        txbNitHasta.ListaDatos = listaTerceros
        Return True
    End Function

    ''' <summary>
    ''' Reads and checks the filters, runs both balance queries one after the other, links
    ''' third-party rows to account rows, binds the grid, reapplies the filter and shows totals. It
    ''' returns True on success and when validation fails.
    ''' </summary>
    Private Async Function Consultar() As Task(Of Boolean)
        Dim error1 As Boolean

        If True Then
            Dim cuentaDesde As String = ""
            Dim cuentaHasta As String = ""
            Dim mesDesde As Integer = 0
            Dim mesHasta As Integer = 0
            Dim nitDesde As Long = 0
            Dim nitHasta As Long = 0
            Dim oficina As Integer = 0
            ' Level 6 is fixed here and goes only to the standard balance call.
            Dim nivel As Integer = 6

            cuentaDesde = txbCtaDesde.ValordelControl
            cuentaHasta = txbCtaHasta.ValordelControl
            ' TryParse leaves 0 on text that does not parse, and the checks below treat 0 as
            ' missing.
            Integer.TryParse(cbxMesDesde.ValordelControl, mesDesde)
            Integer.TryParse(cbxMesHasta.ValordelControl, mesHasta)
            Long.TryParse(txbNitDesde.ValordelControl, nitDesde)
            Long.TryParse(txbNitHasta.ValordelControl, nitHasta)
            Integer.TryParse(txbOficina.ValordelControl, oficina)

            ' Each empty or zero field has its control flagged before any return, so every missing
            ' value is marked at once rather than one per click.
            If String.IsNullOrWhiteSpace(cuentaDesde) Then
                txbCtaDesde.TieneErrorControl = True
                error1 = True
            End If

            If String.IsNullOrWhiteSpace(cuentaHasta) Then
                txbCtaHasta.TieneErrorControl = True
                error1 = True
            End If

            If (mesDesde = 0) Then
                cbxMesDesde.TieneErrorControl = True
                error1 = True
            End If

            If mesHasta = 0 Then
                cbxMesHasta.TieneErrorControl = True
                error1 = True
            End If

            If (nitDesde = 0) Then
                txbNitDesde.TieneErrorControl = True
                error1 = True
            End If

            If (nitHasta = 0) Then
                txbNitHasta.TieneErrorControl = True
                error1 = True
            End If

            ' Returns before any service call. The caller cannot tell this from a finished query
            ' by the return value.
            If error1 Then
                Return True
            End If

            ' The standard balance gives the account rows. The third-party balance gives the
            ' detail rows that are attached to them below. The level is passed only to the standard
            ' call.
            Dim resp As (ApiResponse, List(Of BalancesPrueba)) = Await Task.Run(Function() ApiContabilidad.GetBalancePruebaStandar(cuentaDesde, cuentaHasta, mesDesde, mesHasta, nivel, oficina))

            Dim respt As (ApiResponse, List(Of BalancesPrueba)) = Await Task.Run(Function() ApiContabilidad.GetBalancePruebaPorTercero(cuentaDesde, cuentaHasta, mesDesde, mesHasta, nitDesde, nitHasta, oficina))
            listaBalancePruebaTercero = respt.Item2
            ' Each account row gets the third-party rows whose Cuenta equals its own. An account
            ' with 3 matches gets Tercero = 3 and a 3-row detail grid, while one with none gets an
            ' empty list and Tercero = 0.
            For Each c In resp.Item2
                Dim b As BalancesPrueba = c
                b.Terceros = listaBalancePruebaTercero.Where(Function(a) a.Cuenta = b.Cuenta).ToList
                b.Tercero = b.Terceros.Count
            Next

            ' Columns are cleared before CrearGrillaBalanceGeneral runs, so the rebuilt set
            ' replaces the old one instead of adding to it.
            gridBalancePruebaTercero.Columnas = New ListaColumnaGrilla
            CrearGrillaBalanceGeneral()
            ' The same list is kept in listaBalancePrueba so export can restore its counts and
            ' rebind it later.
            listaBalancePrueba = resp.Item2
            gridBalancePruebaTercero.Datos = resp.Item2
            FiltrarDatos()
            ' Export is enabled only when the query returned rows. An empty result leaves it as it
            ' was.
            If gridBalancePruebaTercero.Datos.Count > 0 Then btnExportar.IsEnabled = True
            Calcular(resp.Item2)

        End If
        Return True
    End Function

    ''' <summary>
    ''' Runs the same checks and the same two queries as Consultar, then builds a report from both
    ''' result lists instead of filling the grid. The overlay is removed before the status checks,
    ''' so an error message never appears behind it.
    ''' </summary>
    Private Async Function ConsultarImprime() As Task(Of Boolean)
        Dim error1 As Boolean

        If True Then
            Dim cuentaDesde As String = ""
            Dim cuentaHasta As String = ""
            Dim mesDesde As Integer = 0
            Dim mesHasta As Integer = 0
            Dim nitDesde As Long = 0
            Dim nitHasta As Long = 0
            Dim oficina As Integer = 0
            Dim nivel As Integer = 6

            cuentaDesde = txbCtaDesde.ValordelControl
            cuentaHasta = txbCtaHasta.ValordelControl
            Integer.TryParse(cbxMesDesde.ValordelControl, mesDesde)
            Integer.TryParse(cbxMesHasta.ValordelControl, mesHasta)
            Long.TryParse(txbNitDesde.ValordelControl, nitDesde)
            Long.TryParse(txbNitHasta.ValordelControl, nitHasta)
            Integer.TryParse(txbOficina.ValordelControl, oficina)

            If String.IsNullOrWhiteSpace(cuentaDesde) Then
                txbCtaDesde.TieneErrorControl = True
                error1 = True
            End If

            If String.IsNullOrWhiteSpace(cuentaHasta) Then
                txbCtaHasta.TieneErrorControl = True
                error1 = True
            End If

            If (mesDesde = 0) Then
                cbxMesDesde.TieneErrorControl = True
                error1 = True
            End If

            If mesHasta = 0 Then
                cbxMesHasta.TieneErrorControl = True
                error1 = True
            End If

            If (nitDesde = 0) Then
                txbNitDesde.TieneErrorControl = True
                error1 = True
            End If

            If (nitHasta = 0) Then
                txbNitHasta.TieneErrorControl = True
                error1 = True
            End If

            If error1 Then
                Return True
            End If

            PeldenixCargando.SetCargando(Me, "Consultando Balance Prueba")
            Dim resp As (ApiResponse, List(Of BalancesPrueba)) = Await Task.Run(Function() ApiContabilidad.GetBalancePruebaStandar(cuentaDesde, cuentaHasta, mesDesde, mesHasta, nivel, oficina))
            PeldenixCargando.SetText("Consultando Balance Terceros", Me)
            Dim respt As (ApiResponse, List(Of BalancesPrueba)) = Await Task.Run(Function() ApiContabilidad.GetBalancePruebaPorTercero(cuentaDesde, cuentaHasta, mesDesde, mesHasta, nitDesde, nitHasta, oficina))
            PeldenixCargando.RemoveCargando(Me)
            ' Either response not Ok shows its detail text and returns False, and no report is
            ' built.
            If Not resp.Item1.Resultado = ApiEstado.Ok Then
                PeldenixMensaje.Mostrar(resp.Item1.DetalleTexto(), "Error", MessageBoxButton.OK, MessageBoxImage.Hand) : Return False
            End If
            If Not respt.Item1.Resultado = ApiEstado.Ok Then
                PeldenixMensaje.Mostrar(respt.Item1.DetalleTexto(), "Error", MessageBoxButton.OK, MessageBoxImage.Hand) : Return False
            End If
            PeldenixCargando.SetCargando(Me, "Cargando Reporte...")
            ' The exclude-third-parties check box goes to the report builder. Its IsChecked.Value
            ' is read directly, so the check box is expected to hold True or False here.
            Dim rpt As DevExpress.XtraReports.UI.XtraReport = ReportControllerContabilidad.GetRptBalanceTercero(chxExcluirTerceros.IsChecked.Value, resp.Item2, respt.Item2, Parametros.GetReportSesion())
            PeldenixCargando.RemoveCargando(Me)
            PeldenixRptVisualizar.PrevisualizarReporte(rpt, Nothing, True)

        End If
        Return True
    End Function

#End Region

#Region "Eventos"

    ''' <summary>
    ''' The overlay is removed on both the success and the failure path, so a failed query never
    ''' leaves the screen blocked. The catch shows the error message.
    ''' </summary>
    Private Async Sub BtnConsultar_Click(sender As Object, e As Windows.RoutedEventArgs)
        ' Consultar's validation return also reaches RemoveCargando, so the overlay is cleared
        ' even when no query ran.
        Try
            PeldenixCargando.SetCargando(Me, "Consultando Datos...")
            Await Consultar()
            PeldenixCargando.RemoveCargando(Me)
        Catch ex As Exception
            PeldenixCargando.RemoveCargando(Me)
            PeldenixMensaje.Mostrar($"{ex.Message}", "Error", MessageBoxButton.OK, MessageBoxImage.Hand)
        End Try
    End Sub

    ''' <summary>
    ''' No overlay is set here, since ConsultarImprime shows its own.
    ''' </summary>
    Private Async Sub BtnInforme_Click(sender As Object, e As Windows.RoutedEventArgs)
        Await ConsultarImprime()
    End Sub

    ''' <summary>
    ''' Runs the setup once, and the cargoForm check returns at once on any later Loaded. The
    ''' lookups load one after the other under a single overlay whose text changes per step.
    ''' </summary>
    Private Async Sub UserControl_Loaded(sender As Object, e As Windows.RoutedEventArgs)

        If cargoForm Then Return
        cbxMesDesde.ItemsSource = Parametros.ListaMeses
        cbxMesHasta.ItemsSource = Parametros.ListaMeses
        ' The months start at the current calendar month, while the detail view builds its dates
        ' from the working year in Parametros.
        cbxMesDesde.ValordelControl = Date.Now.Month
        cbxMesHasta.ValordelControl = Date.Now.Month

        ' The grid columns exist before any data or formatting rule is applied.
        CrearGrillaBalanceGeneral()

        CargarImagenesBotones()

        PeldenixCargando.SetCargando(Me, "Cargando Oficinas...")
        Await CargarListaOficinas()

        PeldenixCargando.SetText("Cargando Cuentas...", Me)
        Await CargarCuentas()

        PeldenixCargando.SetText("Cargando Terceros...", Me)
        Await CargarTerceros()

        PeldenixCargando.RemoveCargando(Me)

        ' Formatting is added after the lookups load and before cargoForm is set, so the grid is
        ' fully set up before the filter can run.
        CrearCondicionesGrilla()

        Dim masterDetail As DataControlDetailDescriptor = gridBalancePruebaTercero.MasterDetail
        Dim gridControl As GridControl = masterDetail.DataControl

        ' Registers for change notices only after the lists exist, so a notice cannot arrive for
        ' lookups that were never loaded.
        Observable.Attach(Me)

        ' The office defaults to the login office each time the form first loads.
        txbOficina.ValordelControl = Parametros.OficinaIngreso.Codigo

        If ModificarOficina Then
            txbOficina.Enfocar()
        Else
            txbOficina.SoloLectura = Not ModificarOficina
            cbxMesDesde.Enfocar()
        End If

        ' Set last, so a filter event raised while loading does nothing and a second Loaded
        ' returns at the top.
        cargoForm = True
    End Sub

    ''' <summary>
    ''' Reloads only the lookup named by the notice: offices, accounts or third parties. Any other
    ''' event type is ignored, and grid data already shown is left unchanged.
    ''' </summary>
    Public Async Sub UpdateFromObservable(tipoEvento As TiposEventosObservables) Implements IObserver.UpdateFromObservable
        Select Case tipoEvento
            Case TiposEventosObservables.ActualizarOficinas
                Await CargarListaOficinas()
            Case TiposEventosObservables.ActualizarCuentas
                Await CargarCuentas()
            Case TiposEventosObservables.ActualizarTerceros
                Await CargarTerceros()
            Case Else
        End Select
    End Sub

#End Region

End Class
