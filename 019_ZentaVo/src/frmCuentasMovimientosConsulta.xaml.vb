' Shows an auxiliary ledger query. The user picks an office, a date range and an account range.
' Depending on the menu entry that opened the screen, a cost-center, third-party or
' cost-center-group range is added. UserControl_Loaded reads the menu tag into MenuActual first,
' because the account filter, the visible range fields, the grid columns, the totals, the titles
' and the button permissions all branch on MenuActual.Parametro. BtnConsultar_Click sends the
' ranges, plus the TipoConsulta chosen in CargarListaCuentas, to the service and stores the result
' in listaSaldosAuxiliares; the account grid shows that list, and the print and export handlers
' read it later. Selecting an account row feeds its movements to the lower grid, and selecting a
' movement opens its whole document.
Imports System.Threading.Tasks
Imports System.Windows
Imports System.Windows.Input
Imports System.Windows.Media
Imports System.Windows.Media.Imaging
Imports VelraRo
Imports ElreNor
Imports BelneLio
Imports MelnoLia
Imports AlbeNor

''' <summary>
''' Implements IObserver so UpdateFromObservable can refresh the pick lists when catalogs change
''' elsewhere. It is attached only at the very end of the first load, so refresh events cannot
''' interleave with the initial loading sequence.
''' </summary>
Public Class frmCuentasMovimientosConsulta : Implements IObserver

    'FECHAS CONSULTA
    Private ReadOnly FechaDesde As Date = New Date(Parametros.FechaTrabajo.Year, Parametros.FechaTrabajo.Month, 1)                              'Fecha inicial de consulta
    ''' <summary>
    ''' Last day of the working month is derived, not looked up: take day 1, add one month, step
    ''' back one day. A 30-day month ends on day 30 this way, and a February in a leap year ends on
    ''' day 29, with no per-month table.
    ''' </summary>
    Private ReadOnly FechaHasta As Date = New Date(Parametros.FechaTrabajo.Year, Parametros.FechaTrabajo.Month, 1).AddMonths(1).AddDays(-1)     'Fecha Final de consulta

    ''' <summary>
    ''' Only UserControl_Loaded sets these flags, and it sets at most one of the three, since each
    ''' comparison is against a single Parametro value. CrearGrillaCuentas reads them to add column
    ''' pairs, and txbCuentaHasta_PresionaTecla reads them to decide where Enter sends focus.
    ''' </summary>
    Private filtroCcosto = False
    Private filtroTercero = False
    Private filtroGrupo = False

    'VARIABLES DE CONSULTA DE CUENTAS
    Private TipoConsulta As CaracteristicasCuentas = CaracteristicasCuentas.DeMovimiento

    'VARIABLES DE CONSULTA DE SALDOS
    Private listaSaldosAuxiliares As New List(Of SaldosAuxiliares)
    ''' <summary>
    ''' Report title chosen per mode in UserControl_Loaded and passed to both print handlers; it
    ''' stays empty for a Parametro value that matches none of the branches there.
    ''' </summary>
    Private titulo As String = ""

    'PERMISOS


    <PermisoSistema(2021)>
    Private PuedeConsultarCuentas As Boolean = True

    ''' <summary>
    ''' Each PermisoSistema flag is declared True and Transacciones copies it onto buttons by mode.
    ''' The Retencion and Iva flags each govern both querying and printing, while the CCosto and
    ''' GrupoCCosto flags only govern printing.
    ''' </summary>
    <PermisoSistema(2022)>
    Private PuedeImprimirExportarCuentas As Boolean = True

    <PermisoSistema(2023)>
    Private PuedeConsultarBancos As Boolean = True

    <PermisoSistema(2024)>
    Private PuedeImprimirExportarBancos As Boolean = True

    <PermisoSistema(2093)>
    Private PuedeConsultarTerceros As Boolean = True

    <PermisoSistema(2094)>
    Private PuedeImprimirTerceros As Boolean = True

    <PermisoSistema(2106)>
    Private PuedeConsultarImprimirAuxRetencion As Boolean = True

    <PermisoSistema(2108)>
    Private PuedeConsultarImprimirAuxIva As Boolean = True

    <PermisoSistema(2114)>
    Private PuedeImprimirAuxCCosto As Boolean = True

    <PermisoSistema(2119)>
    Private PuedeImprimirAuxGrupoCCosto As Boolean = True

    ''' <summary>
    ''' When False, UserControl_Loaded makes the office field read-only and puts the initial focus
    ''' on the start date instead of the office.
    ''' </summary>
    <PermisoSistema(2280)>
    Private ModificarOficina As Boolean = True


    ''' <summary>
    ''' Replaced in UserControl_Loaded by the tag read from this control; every later mode decision
    ''' reads its Parametro (General, Bancos, Tercero, Retencion, Iva, CCosto or GrupoCCosto).
    ''' </summary>
    Private MenuActual As New PeldenixMenu
    ''' <summary>
    ''' Guards UserControl_Loaded, since WPF can raise Loaded again when the control is shown again;
    ''' without it the lists would reload and the observer would be attached a second time.
    ''' </summary>
    Private cargoForm As Boolean

    ''' <summary>
    ''' Catalogs filled by the Cargar functions; besides feeding the range pickers, they supply the
    ''' lowest and highest code used when a range field is left blank.
    ''' </summary>
    Private ListaCentrosdeCosto As New List(Of CentroCosto)
    Private listaGruposCentroCosto As New List(Of CentroCostoGrupo)
    Private ListaTerceros As New List(Of Cliente)
    Private ListaCuentas As New List(Of PlanDeCuentas)

    ''' <summary>
    ''' Sets the query, print and export availability for the current mode from the permission
    ''' flags. Not every branch touches every control: Tercero leaves the grid export button alone,
    ''' and CCosto only sets print. GrupoCCosto falls into the final Else, which also sets print
    ''' only. It runs once after loading and again after a query that returns movements, so it
    ''' re-enables buttons that Limpiar or an empty result disabled.
    ''' </summary>
    Private Sub Transacciones()

        If MenuActual.Parametro = "General" Then
            btnConsultar.IsEnabled = PuedeConsultarCuentas
            btnImprimir.IsEnabled = PuedeImprimirExportarCuentas
            grillaCuentas.MostrarBotonExportar = PuedeImprimirExportarCuentas
        ElseIf MenuActual.Parametro = "Bancos" Then
            btnConsultar.IsEnabled = PuedeConsultarBancos
            btnImprimir.IsEnabled = PuedeImprimirExportarBancos
            grillaCuentas.MostrarBotonExportar = PuedeImprimirExportarBancos
        ElseIf MenuActual.Parametro = "Tercero" Then
            btnConsultar.IsEnabled = PuedeConsultarTerceros
            btnImprimir.IsEnabled = PuedeImprimirTerceros
        ElseIf MenuActual.Parametro = "Retencion" Then
            ' In Retencion and Iva modes both grids hide their built-in export button whatever the
            ' permissions, so exporting goes only through the form's own buttons.
            grillaCuentas.MostrarBotonExportar = False
            grillaMovimientos.MostrarBotonExportar = False
            btnConsultar.IsEnabled = PuedeConsultarImprimirAuxRetencion
            btnImprimir.IsEnabled = PuedeConsultarImprimirAuxRetencion
        ElseIf MenuActual.Parametro = "Iva" Then
            grillaCuentas.MostrarBotonExportar = False
            grillaMovimientos.MostrarBotonExportar = False
            btnConsultar.IsEnabled = PuedeConsultarImprimirAuxIva
            btnImprimir.IsEnabled = PuedeConsultarImprimirAuxIva
        ElseIf MenuActual.Parametro = "CCosto" Then
            btnImprimir.IsEnabled = PuedeImprimirAuxCCosto
        Else
            btnImprimir.IsEnabled = PuedeImprimirAuxGrupoCCosto
        End If
    End Sub


    ''' <summary>
    ''' Icons are loaded from relative pack URIs into the AlbeNor assembly's resources; called once,
    ''' guarded by cargoForm in UserControl_Loaded.
    ''' </summary>
    Private Sub CargarImagenesFormulario()
        ImgBtnLimpiar.Source = New BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/Limpiar_32x32.png", UriKind.Relative))
        ImgBtnConsultar.Source = New BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/Buscar_32x32.png", UriKind.Relative))
        ImgBtnSalir.Source = New BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/Cerrar_32x32.png", UriKind.Relative))
        ImgBtnImprimir.Source = New BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/Imprimir_32x32.png", UriKind.Relative))
        ImgBtnExportar.Source = New BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/ExportExcel_32x32.png", UriKind.Relative))
    End Sub


#Region "CreacionGrillas"

    ''' <summary>
    ''' Columns bind by property name (Dato) to SaldosAuxiliares rows. The code and name pair for
    ''' cost center, third party or group is added only when its filter flag is set, so this must
    ''' run after UserControl_Loaded sets the flag; built earlier, those columns would be missing.
    ''' </summary>
    Private Sub CrearGrillaCuentas()
        Dim ListaColumnas As New ListaColumnaGrilla

        ListaColumnas.Add(New ColumnaGrilla With {.Dato = "Cuenta", .Titulo = "Cuenta", .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Right})
        ListaColumnas.Add(New ColumnaGrilla With {.Dato = "CuentaNombre", .Titulo = "Nombre", .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = HorizontalAlignment.Center, .AutoAncho = True})

        If filtroCcosto = True Then
            ListaColumnas.Add(New ColumnaGrilla With {.Dato = "CentroCosto", .Titulo = "CC", .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = HorizontalAlignment.Center})
            ListaColumnas.Add(New ColumnaGrilla With {.Dato = "CentroCostoNombre", .Titulo = "Nombre CC", .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = HorizontalAlignment.Center})
        End If

        If filtroTercero = True Then
            ListaColumnas.Add(New ColumnaGrilla With {.Dato = "Tercero", .Titulo = "Tercero", .TipoDato = TipoDatoGrilla.Numero, .FormatoDato = "N0",
                                                      .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Right})
            ListaColumnas.Add(New ColumnaGrilla With {.Dato = "TerceroNombre", .Titulo = "Nombre Tercero", .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = HorizontalAlignment.Center})
        End If

        If filtroGrupo = True Then
            ListaColumnas.Add(New ColumnaGrilla With {.Dato = "GrupoCC", .Titulo = "Grupo", .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Center})
            ListaColumnas.Add(New ColumnaGrilla With {.Dato = "NombreGrupo", .Titulo = "Nombre Grupo", .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = HorizontalAlignment.Center})
        End If

        ' The four amount columns use DecimalCondicionado; the debit and credit columns share
        ' their background colors with the movement grid's Debitos and Creditos columns, so both
        ' grids read alike.
        ListaColumnas.Add(New ColumnaGrilla With {.Dato = "SaldoAnterior", .Titulo = "Saldo Anterior", .TipoDato = TipoDatoGrilla.DecimalCondicionado,
                                                  .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Right})
        ListaColumnas.Add(New ColumnaGrilla With {.Dato = "TotalDebitos", .Titulo = "Débitos", .TipoDato = TipoDatoGrilla.DecimalCondicionado,
                                                  .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Right, .ColorFondo = New BrushConverter().ConvertFrom("#e3e3e3")})
        ListaColumnas.Add(New ColumnaGrilla With {.Dato = "TotalCreditos", .Titulo = "Créditos", .TipoDato = TipoDatoGrilla.DecimalCondicionado,
                                                  .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Right, .ColorFondo = New BrushConverter().ConvertFrom("#add2d9")})
        ListaColumnas.Add(New ColumnaGrilla With {.Dato = "SaldoFinal", .Titulo = "Saldo Final", .TipoDato = TipoDatoGrilla.DecimalCondicionado,
                                                  .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Right})
        ' CantidadMovimientos also decides enabling in BtnConsultar_Click: export and print become
        ' available only when at least one row has a count above zero.
        ListaColumnas.Add(New ColumnaGrilla With {.Dato = "CantidadMovimientos", .Titulo = "# Movimiento", .TipoDato = TipoDatoGrilla.Numero,
                                                  .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Center})
        grillaCuentas.Columnas = ListaColumnas
    End Sub

    ''' <summary>
    ''' Rows here are the Movimientos of the focused account. Retencion mode inserts an N/J column
    ''' just before Tercero. This method also runs after each Excel export, so the grid ends with
    ''' this on-screen column set rather than the export set.
    ''' </summary>
    Private Sub CrearGrillaMovimientos()
        Dim ListaColumnas As New ListaColumnaGrilla

        ListaColumnas.Add(New ColumnaGrilla With {.Dato = "DocumentoOficina", .Titulo = "Oficina", .VisibleEnReporte = True, .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = HorizontalAlignment.Center, .Ancho = 50, .Alineacion = HorizontalAlignment.Center})
        ListaColumnas.Add(New ColumnaGrilla With {.Dato = "DocumentoFechaDocumento", .Titulo = "Fecha", .TipoDato = TipoDatoGrilla.Fecha, .AlineacionHeader = HorizontalAlignment.Center, .Ancho = 100, .Alineacion = HorizontalAlignment.Center})
        ' Contains matching lets a filter entry for the document name match any part of the name,
        ' not only its start.
        ListaColumnas.Add(New ColumnaGrilla With {.Dato = "DocumentoNombre", .Titulo = "Documento", .VisibleEnReporte = True, .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = HorizontalAlignment.Center, .Ancho = 100, .Alineacion = HorizontalAlignment.Center,
                                                  .CriterioFiltro = DevExpress.Data.Filtering.Helpers.ClauseType.Contains})
        ListaColumnas.Add(New ColumnaGrilla With {.Dato = "Item", .Titulo = "Item", .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = HorizontalAlignment.Center, .Ancho = 50, .Alineacion = HorizontalAlignment.Center})
        If MenuActual.Parametro = "Retencion" Then
            ListaColumnas.Add(New ColumnaGrilla With {.Dato = "TerceroTipoPersona", .Titulo = "N/J", .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = HorizontalAlignment.Center, .Ancho = 50, .Alineacion = HorizontalAlignment.Center})
        End If
        ' Third-party identification is shown as a number with N0, so it gets group separators and
        ' no decimals.
        ListaColumnas.Add(New ColumnaGrilla With {.Dato = "Tercero", .Titulo = "Tercero", .VisibleEnReporte = True, .TipoDato = TipoDatoGrilla.Numero, .AlineacionHeader = HorizontalAlignment.Center, .Ancho = 100, .FormatoDato = "N0", .Alineacion = HorizontalAlignment.Right})
        ListaColumnas.Add(New ColumnaGrilla With {.Dato = "Detalle", .Titulo = "Descripción", .Ancho = 300, .VisibleEnReporte = True, .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = HorizontalAlignment.Center, .AutoAncho = True})
        ListaColumnas.Add(New ColumnaGrilla With {.Dato = "Debitos", .Titulo = "Debitos", .VisibleEnReporte = True, .TipoDato = TipoDatoGrilla.DecimalCondicionado, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Right, .Ancho = 100, .ColorFondo = New BrushConverter().ConvertFrom("#e3e3e3")})
        ListaColumnas.Add(New ColumnaGrilla With {.Dato = "Creditos", .Titulo = "Creditos", .VisibleEnReporte = True, .TipoDato = TipoDatoGrilla.DecimalCondicionado, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Right, .Ancho = 100, .ColorFondo = New BrushConverter().ConvertFrom("#add2d9")})
        ListaColumnas.Add(New ColumnaGrilla With {.Dato = "SaldoFinal", .Titulo = "Saldo", .VisibleEnReporte = True, .TipoDato = TipoDatoGrilla.DecimalCondicionado, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Right, .Ancho = 100})
        ListaColumnas.Add(New ColumnaGrilla With {.Dato = "CentroCosto", .Titulo = "CC", .VisibleEnReporte = True, .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = HorizontalAlignment.Center, .Ancho = 50, .Alineacion = HorizontalAlignment.Center})
        ListaColumnas.Add(New ColumnaGrilla With {.Dato = "NumeroFactura", .Titulo = "Doc Cruce", .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = HorizontalAlignment.Center, .Ancho = 80})
        ListaColumnas.Add(New ColumnaGrilla With {.Dato = "ConceptoRetencion", .Titulo = "Concepto Retención", .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = HorizontalAlignment.Center, .Ancho = 120, .Alineacion = HorizontalAlignment.Center})
        ListaColumnas.Add(New ColumnaGrilla With {.Dato = "BaseRetencion", .Titulo = "Base Retención", .TipoDato = TipoDatoGrilla.DecimalCondicionado, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Right, .Ancho = 100})
        ListaColumnas.Add(New ColumnaGrilla With {.Dato = "ConceptoIva", .Titulo = "Tipo de Iva", .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = HorizontalAlignment.Center, .Ancho = 80, .Alineacion = HorizontalAlignment.Center})
        ListaColumnas.Add(New ColumnaGrilla With {.Dato = "BaseIva", .Titulo = "Base Iva", .TipoDato = TipoDatoGrilla.DecimalCondicionado, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Right, .Ancho = 80})
        ListaColumnas.Add(New ColumnaGrilla With {.Dato = "CodigoActivoFijo", .Titulo = "Activo Fijo", .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = HorizontalAlignment.Center, .Ancho = 80})

        grillaMovimientos.Columnas = ListaColumnas
    End Sub

    ''' <summary>
    ''' Adds footer sums of Debitos and Creditos in currency format with two decimals; Retencion
    ''' mode also sums BaseRetencion. It reads MenuActual, so it must run after the tag is read in
    ''' UserControl_Loaded.
    ''' </summary>
    Private Sub AgregarTotalesGrid()

        Dim SumasTotales As New List(Of DevExpress.Xpf.Grid.GridSummaryItem)

        Dim SumatoriaDebitos As New DevExpress.Xpf.Grid.GridSummaryItem With {.FieldName = "Debitos", .SummaryType = DevExpress.Data.SummaryItemType.Sum, .DisplayFormat = "{0:c2}", .ShowInColumn = "Debitos"}
        Dim SumatoriaCreditos As New DevExpress.Xpf.Grid.GridSummaryItem With {.FieldName = "Creditos", .SummaryType = DevExpress.Data.SummaryItemType.Sum, .DisplayFormat = "{0:c2}", .ShowInColumn = "Creditos"}
        SumasTotales.Add(SumatoriaDebitos)
        SumasTotales.Add(SumatoriaCreditos)

        If MenuActual.Parametro = "Retencion" Then
            Dim SumatoriaBaseRetencion As New DevExpress.Xpf.Grid.GridSummaryItem With {.FieldName = "BaseRetencion", .SummaryType = DevExpress.Data.SummaryItemType.Sum, .DisplayFormat = "{0:c2}", .ShowInColumn = "BaseRetencion"}
            SumasTotales.Add(SumatoriaBaseRetencion)
        End If
        grillaMovimientos.AgregarSumasTotalesAgrid(SumasTotales)
    End Sub

#End Region

#Region "EventosControles"

    ''' <summary>
    ''' Leaving the office field blank puts back the login office code, so the query gets an office
    ''' whenever the user has passed through this field.
    ''' </summary>
    Private Sub TxbOficina_SaleControl(sender As Object, e As EventArgs)
        If String.IsNullOrWhiteSpace(txbOficina.ValordelControl) Then
            txbOficina.ValordelControl = Parametros.OficinaIngreso.Codigo
        End If
    End Sub


    '----------CONTROLES CUENTAS-------------------------

    Private Sub TxbCuentaDesde_SaleControl(sender As Object, e As EventArgs)
        ' A blank start account is filled, on leaving the field, with the lowest code in
        ' ListaCuentas, so the range opens at the bottom of the loaded plan; the Count check keeps
        ' Min off an empty list.
        If String.IsNullOrWhiteSpace(txbCuentaDesde.ValordelControl) Then
            If ListaCuentas.Count > 0 Then
                txbCuentaDesde.ValordelControl = ListaCuentas.Min(Function(c) c.Codigo)
            End If
        End If
    End Sub
    ''' <summary>
    ''' Mirror of the start field using Max; leaving both bounds blank therefore covers every loaded
    ''' account.
    ''' </summary>
    Private Sub TxbCuentaHasta_SaleControl(sender As Object, e As EventArgs)
        If String.IsNullOrWhiteSpace(txbCuentaHasta.ValordelControl) Then
            If ListaCuentas.Count > 0 Then
                txbCuentaHasta.ValordelControl = ListaCuentas.Max(Function(c) c.Codigo)
            End If
        End If
    End Sub
    ''' <summary>
    ''' Enter jumps straight to Consultar only when no extra range is in use. In CCosto, Tercero or
    ''' GrupoCCosto mode, focus moves on to those range fields instead, and their own Enter handlers
    ''' then jump to Consultar.
    ''' </summary>
    Private Sub txbCuentaHasta_PresionaTecla(sender As Object, e As KeyEventArgs)
        If e.Key = Key.Enter Then
            If Not filtroCcosto And Not filtroTercero And Not filtroGrupo Then
                Helpers.EnfocarControlAsync(btnConsultar)
            End If
        End If
    End Sub


    '-------CONTROLES CON CCOSTO----------------------------
    Private Sub TxbCCostoDesde_SaleControl(sender As Object, e As EventArgs)
        ' Same blank-to-bound rule as the account fields, using the loaded cost centers; the list
        ' is filled only in CCosto mode, so in other modes the field stays blank.
        If String.IsNullOrWhiteSpace(txbCCostoDesde.ValordelControl) Then
            If ListaCentrosdeCosto.Count > 0 Then
                txbCCostoDesde.ValordelControl = ListaCentrosdeCosto.Min(Function(c) c.Codigo)
            End If
        End If
    End Sub
    Private Sub TxbCCostoHasta_SaleControl(sender As Object, e As EventArgs)
        If String.IsNullOrWhiteSpace(txbCCostoHasta.ValordelControl) Then
            If ListaCentrosdeCosto.Count > 0 Then
                txbCCostoHasta.ValordelControl = ListaCentrosdeCosto.Max(Function(c) c.Codigo)
            End If
        End If
    End Sub
    Private Sub txbCCostoHasta_PresionaTecla(sender As Object, e As KeyEventArgs)
        If e.Key = Key.Enter Then
            Helpers.EnfocarControlAsync(btnConsultar)
        End If
    End Sub


    '-------CONTROLES CON TERCEROS----------------------------

    Private Sub TxbNitDesde_SaleControl(sender As Object, e As EventArgs)
        ' Blank third-party bounds take the lowest and highest Identificacion among the loaded
        ' third parties, compared with that property's default ordering; the list is filled only
        ' in Tercero mode.
        If String.IsNullOrWhiteSpace(txbNitDesde.ValordelControl) Then
            If ListaTerceros.Count > 0 Then
                txbNitDesde.ValordelControl = ListaTerceros.Min(Function(t) t.Identificacion)
            End If
        End If
    End Sub

    Private Sub TxbNitHasta_SaleControl(sender As Object, e As EventArgs)
        If String.IsNullOrWhiteSpace(txbNitHasta.ValordelControl) Then
            If ListaTerceros.Count > 0 Then
                txbNitHasta.ValordelControl = ListaTerceros.Max(Function(t) t.Identificacion)
            End If
        End If
    End Sub
    Private Sub txbNitHasta_PresionaTecla(sender As Object, e As KeyEventArgs)
        If e.Key = Key.Enter Then
            Helpers.EnfocarControlAsync(btnConsultar)
        End If
    End Sub

    '-------CONTROLES CON GRUPO CCOSTO----------------------------
    Private Sub TxbGrupoDesde_SaleControl(sender As Object, e As EventArgs)
        ' Same rule for cost-center groups, whose list is loaded only in GrupoCCosto mode.
        If String.IsNullOrWhiteSpace(txbGrupoDesde.ValordelControl) Then
            If listaGruposCentroCosto.Count > 0 Then
                txbGrupoDesde.ValordelControl = listaGruposCentroCosto.Min(Function(c) c.Codigo)
            End If
        End If
    End Sub
    Private Sub TxbGrupoHasta_SaleControl(sender As Object, e As EventArgs)
        If String.IsNullOrWhiteSpace(txbGrupoHasta.ValordelControl) Then
            If listaGruposCentroCosto.Count > 0 Then
                txbGrupoHasta.ValordelControl = listaGruposCentroCosto.Max(Function(c) c.Codigo)
            End If
        End If
    End Sub
    Private Sub txbGrupoHasta_PresionaTecla(sender As Object, e As KeyEventArgs)
        If e.Key = Key.Enter Then
            Helpers.EnfocarControlAsync(btnConsultar)
        End If
    End Sub

    ''' <summary>
    ''' Focusing an account row shows its Movimientos in the lower grid. The buttons that act on the
    ''' selected account appear only with more than one movement, so an account with exactly one
    ''' stays hidden from them. The Nothing check covers a cleared grid.
    ''' </summary>
    Private Sub GrillaCuentas_EnfocaItem(sender As Object, e As EventArgs)
        Dim cuenta = CType(grillaCuentas.ItemSeleccionado, SaldosAuxiliares)
        If Not IsNothing(cuenta) Then
            grillaMovimientos.Datos = cuenta.Movimientos

            btnImprimeSeleccionado.Visibility = If(cuenta.Movimientos.Count > 1, Visibility.Visible, Visibility.Collapsed)
            btnExportarSeleccionado.Visibility = If(cuenta.Movimientos.Count > 1, Visibility.Visible, Visibility.Collapsed)
        End If
    End Sub

#End Region

#Region "eventosBotones"

    ''' <summary>
    ''' Replacing listaSaldosAuxiliares with an empty list makes the Count checks in the print and
    ''' export handlers fail until the next query. Dates go back to the working month, every range
    ''' field is cleared and print and export are disabled, while Consultar keeps its state.
    ''' </summary>
    Private Sub Limpiar()

        listaSaldosAuxiliares = New List(Of SaldosAuxiliares)

        txbOficina.ValordelControl = Parametros.OficinaIngreso.Codigo
        txbFechaDesde.ValordelControl = FechaDesde
        txbFechaHasta.ValordelControl = FechaHasta

        txbCuentaDesde.ValordelControl = Nothing
        txbCuentaHasta.ValordelControl = Nothing

        txbCCostoDesde.ValordelControl = Nothing
        txbCCostoHasta.ValordelControl = Nothing

        txbNitDesde.ValordelControl = Nothing
        txbNitHasta.ValordelControl = Nothing

        txbGrupoDesde.ValordelControl = Nothing
        txbGrupoHasta.ValordelControl = Nothing

        grillaCuentas.Datos = Nothing
        grillaMovimientos.Datos = Nothing

        btnImprimir.IsEnabled = False
        btnExportar.IsEnabled = False
    End Sub


    ''' <summary>
    ''' Print does not print directly; it opens the button's context menu, anchored to the button,
    ''' for the user to choose what to print.
    ''' </summary>
    Private Sub BtnImprimir_Click(sender As Object, e As RoutedEventArgs)
        btnImprimir.ContextMenu.IsOpen = True
        btnImprimir.ContextMenu.PlacementTarget = btnImprimir
    End Sub


    ''' <summary>
    ''' Column set for Excel, separate from the on-screen grid. It adds Cuenta, CuentaNombre,
    ''' TerceroNombreCompleto and SaldoAnterior, because the export of all accounts mixes movements
    ''' from several accounts into one sheet. Fecha is typed as Texto here, and there is no N/J
    ''' column even in Retencion mode.
    ''' </summary>
    Private Function ListaColumnasExcel() As ListaColumnaGrilla
        Dim ListaColumnas As New ListaColumnaGrilla

        ListaColumnas.Add(New ColumnaGrilla With {.Dato = "DocumentoOficina", .Titulo = "Oficina", .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = HorizontalAlignment.Center})
        ListaColumnas.Add(New ColumnaGrilla With {.Dato = "DocumentoFechaDocumento", .Titulo = "Fecha", .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = HorizontalAlignment.Center})
        ListaColumnas.Add(New ColumnaGrilla With {.Dato = "DocumentoNombre", .Titulo = "Documento", .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = HorizontalAlignment.Center})
        ListaColumnas.Add(New ColumnaGrilla With {.Dato = "Item", .Titulo = "Item", .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = HorizontalAlignment.Center})
        ListaColumnas.Add(New ColumnaGrilla With {.Dato = "Cuenta", .Titulo = "Cuenta", .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = HorizontalAlignment.Center})
        ListaColumnas.Add(New ColumnaGrilla With {.Dato = "CuentaNombre", .Titulo = "Nombre Cuenta", .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = HorizontalAlignment.Center})
        ListaColumnas.Add(New ColumnaGrilla With {.Dato = "Tercero", .Titulo = "Tercero", .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = HorizontalAlignment.Center})
        ListaColumnas.Add(New ColumnaGrilla With {.Dato = "TerceroNombreCompleto", .Titulo = "Nombre Tercero", .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = HorizontalAlignment.Center})
        ListaColumnas.Add(New ColumnaGrilla With {.Dato = "Detalle", .Titulo = "Descripción", .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = HorizontalAlignment.Center})
        ListaColumnas.Add(New ColumnaGrilla With {.Dato = "SaldoAnterior", .Titulo = "Saldo Anterior", .TipoDato = TipoDatoGrilla.DecimalCondicionado, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Right})
        ListaColumnas.Add(New ColumnaGrilla With {.Dato = "Debitos", .Titulo = "Debitos", .TipoDato = TipoDatoGrilla.DecimalCondicionado, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Right})
        ListaColumnas.Add(New ColumnaGrilla With {.Dato = "Creditos", .Titulo = "Creditos", .TipoDato = TipoDatoGrilla.DecimalCondicionado, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Right})
        ListaColumnas.Add(New ColumnaGrilla With {.Dato = "SaldoFinal", .Titulo = "Saldo Final", .TipoDato = TipoDatoGrilla.DecimalCondicionado, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Right})
        ListaColumnas.Add(New ColumnaGrilla With {.Dato = "CentroCosto", .Titulo = "CC", .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Center})
        ListaColumnas.Add(New ColumnaGrilla With {.Dato = "NumeroFactura", .Titulo = "Doc Cruce", .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = HorizontalAlignment.Center})
        ListaColumnas.Add(New ColumnaGrilla With {.Dato = "ConceptoRetencion", .Titulo = "Concepto Retención", .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = HorizontalAlignment.Center})
        ListaColumnas.Add(New ColumnaGrilla With {.Dato = "BaseRetencion", .Titulo = "Base Retención", .TipoDato = TipoDatoGrilla.DecimalCondicionado, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Right})
        ListaColumnas.Add(New ColumnaGrilla With {.Dato = "ConceptoIva", .Titulo = "Tipo de Iva", .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Center})
        ListaColumnas.Add(New ColumnaGrilla With {.Dato = "BaseIva", .Titulo = "Base Iva", .TipoDato = TipoDatoGrilla.DecimalCondicionado, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Right})
        ListaColumnas.Add(New ColumnaGrilla With {.Dato = "CodigoActivoFijo", .Titulo = "Activo Fijo", .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = HorizontalAlignment.Center})

        Return ListaColumnas
    End Function

    Private Sub btnExportar_Click(sender As Object, e As RoutedEventArgs)
        btnExportar.ContextMenu.IsOpen = True
        btnExportar.ContextMenu.PlacementTarget = btnExportar
    End Sub

    ''' <summary>
    ''' Exports only the focused account's movements with the Excel column set; it reads
    ''' grillaCuentas.ItemSeleccionado, so a row must be focused.
    ''' </summary>
    Private Sub btnExportarSeleccionado_Click(sender As Object, e As RoutedEventArgs)
        If listaSaldosAuxiliares.Count > 0 Then
            Dim ListaColumnas = ListaColumnasExcel()

            Dim CuentaSelect = CType(grillaCuentas.ItemSeleccionado, SaldosAuxiliares)

            grillaMovimientos.ExportarPlantillaExcel(ListaColumnas, CuentaSelect.Movimientos, "", Nothing)
            CrearGrillaMovimientos()

        End If
    End Sub

    ''' <summary>
    ''' Flattens every account's movements in account-row order, then movement order. For example,
    ''' accounts with 3 and 2 movements give 5 rows with the first account's three on top. When no
    ''' account has movements nothing is exported. Afterwards the grid columns are rebuilt and the
    ''' first account row is focused.
    ''' </summary>
    Private Sub btnExportaTodos_Click(sender As Object, e As RoutedEventArgs)
        If listaSaldosAuxiliares.Count > 0 Then
            Dim ListaColumnas = ListaColumnasExcel()

            Dim listaTotal As New List(Of MovimientoAuxiliar)
            For Each saldo In listaSaldosAuxiliares
                For Each Movimiento In saldo.Movimientos
                    listaTotal.Add(Movimiento)
                Next
            Next

            If listaTotal.Count > 0 Then
                grillaMovimientos.ExportarPlantillaExcel(ListaColumnas, listaTotal, "", Nothing)
                CrearGrillaMovimientos()
                grillaCuentas.EnfocarPrimerItem()
            End If
        End If
    End Sub

    Private Sub BtnLimpiar_Click(sender As Object, e As RoutedEventArgs)
        Limpiar()
    End Sub
    Private Sub BtnSalir_Click(sender As Object, e As RoutedEventArgs)
        ' Closes the hosting window, passing this control as the one to close.
        PeldenixVentana.Cerrar(Nothing, Me)
    End Sub


#End Region

    '----------------------------------------------------------------------------
    '----------------------------------------------------------------------------
    'CARGA DEL FORMULARIO
    '----------------------------------------------------------------------------
    '----------------------------------------------------------------------------


    Private Async Sub UserControl_Loaded(sender As Object, e As RoutedEventArgs)
        ' Loading order matters. Extra range fields are hidden first, and the tag is read before
        ' any list loads, because CargarListaCuentas filters by mode. Offices and accounts load in
        ' every mode, then only the extra range for the current mode is shown and loaded. Flags
        ' are set before the grids are built. The loading overlay text is updated before each
        ' awaited load.
        If Not cargoForm Then
            CargarImagenesFormulario()

            txbFechaDesde.ValordelControl = FechaDesde
            txbFechaHasta.ValordelControl = FechaHasta

            txbNitDesde.Visibility = Visibility.Collapsed
            txbNitHasta.Visibility = Visibility.Collapsed
            txbCCostoDesde.Visibility = Visibility.Collapsed
            txbCCostoHasta.Visibility = Visibility.Collapsed
            txbGrupoDesde.Visibility = Visibility.Collapsed
            txbGrupoHasta.Visibility = Visibility.Collapsed

            'OBTENER TAG PARA CARGAR ENTIDADES DE REPORTE O FILTROS DE BUSQUEDA
            MenuActual = Helpers.GetTagPeldenixMenu(Me)

            'TXB OFICINA
            PeldenixCargando.SetCargando(Me, "Cargando Oficinas...")
            ' Offices are awaited before the default office code is written, so the field already
            ' has its list when it receives the login office.
            Await CargarOficinas()
            txbOficina.ValordelControl = Parametros.OficinaIngreso.Codigo


            PeldenixCargando.SetText("Cargando Listado de Cuentas...", Me)
            Await CargarListaCuentas()

            '----------------------------------------------------------------------------------------------------
            'CUANDO CUENTAS CON CCosto
            '----------------------------------------------------------------------------------------------------
            If MenuActual.Parametro = "CCosto" Then
                filtroCcosto = True
                txbCCostoDesde.Visibility = Visibility.Visible
                txbCCostoHasta.Visibility = Visibility.Visible

                PeldenixCargando.SetText("Cargando Centros de Costo...", Me)
                Await CargarCentrosdeCosto()
            End If
            '----------------------------------------------------------------------------------------------------
            'CUANDO CUENTAS CON TERCERO
            '----------------------------------------------------------------------------------------------------
            If MenuActual.Parametro = "Tercero" Then
                filtroTercero = True
                txbNitDesde.Visibility = Visibility.Visible
                txbNitHasta.Visibility = Visibility.Visible

                PeldenixCargando.SetText("Cargando Listado de Terceros...", Me)
                Await CargarTerceros()
            End If
            '----------------------------------------------------------------------------------------------------
            'CUANDO CUENTAS CON GRUPO CCOSTO
            '----------------------------------------------------------------------------------------------------
            If MenuActual.Parametro = "GrupoCCosto" Then
                filtroGrupo = True
                txbGrupoDesde.Visibility = Visibility.Visible
                txbGrupoHasta.Visibility = Visibility.Visible

                PeldenixCargando.SetText("Cargando Grupos de Centros de Costo...", Me)
                Await CargarGruposCentrosdeCosto()
            End If

            ' Grids and totals are built only now, after the filter flags are final, since their
            ' columns depend on the flags and on Parametro.
            CrearGrillaCuentas()
            CrearGrillaMovimientos()
            AgregarTotalesGrid()


            PeldenixCargando.RemoveCargando(Me)

            ' With office editing allowed, focus starts on the office; otherwise the office is
            ' locked to the login value and focus starts on the start date.
            If ModificarOficina = True Then
                txbOficina.Enfocar()
            Else
                txbOficina.SoloLectura = Not ModificarOficina
                txbFechaDesde.Enfocar()
            End If

            ' Report title and account-grid title per mode; Tercero and any unlisted Parametro
            ' value match no branch, leaving both empty.
            Dim titCuentas = ""
            If MenuActual.Parametro = "General" Then
                titulo = "Libro Auxiliar de cuentas"
                titCuentas = "Cuentas del Auxiliar"
            ElseIf MenuActual.Parametro = "Bancos" Then
                titulo = "Libro Auxiliar de cuentas de bancos"
                titCuentas = "Cuentas de Bancos"
            ElseIf MenuActual.Parametro = "Retencion" Then
                titulo = "Libro Auxiliar de cuentas de retención"
                titCuentas = "Cuentas de Retención"
            ElseIf MenuActual.Parametro = "Iva" Then
                titulo = "Libro Auxiliar de cuentas de iva"
                titCuentas = "Cuentas de IVA"
            ElseIf MenuActual.Parametro = "CCosto" Then
                titulo = "Libro Auxiliar de cuentas de centro de costo"
                titCuentas = "Cuentas de Centro de Costos"
            ElseIf MenuActual.Parametro = "GrupoCCosto" Then
                titulo = "Libro Auxiliar de cuentas de Grupos de CCosto"
                titCuentas = "Cuentas de Grupos de Centros de Costos"
            End If
            grillaCuentas.Titulo = titCuentas

            'PERMISOS
            Transacciones()
            ' Attaching last means catalog refresh events are only handled once the form has its
            ' mode, lists and grids; cargoForm is set after it so a repeated Loaded does nothing.
            Observable.Attach(Me)
            cargoForm = True
        End If
    End Sub

    ''' <summary>
    ''' Async Sub, so the observable does not wait for the reload. Accounts and offices reload in
    ''' every mode. Third parties, cost centers and groups reload only in the mode that shows their
    ''' range, matching what UserControl_Loaded loaded. Reloading accounts also re-derives
    ''' TipoConsulta from the unchanged mode.
    ''' </summary>
    Public Async Sub UpdateFromObservable(tipoEvento As TiposEventosObservables) Implements IObserver.UpdateFromObservable
        Select Case tipoEvento
            Case TiposEventosObservables.ActualizarCuentas
                Await CargarListaCuentas()
            Case TiposEventosObservables.ActualizarOficinas
                Await CargarOficinas()
            Case TiposEventosObservables.ActualizarTerceros
                If MenuActual.Parametro = "Tercero" Then
                    Await CargarTerceros()
                End If
            Case TiposEventosObservables.ActualizarCentrosCosto
                If MenuActual.Parametro = "CCosto" Then
                    Await CargarCentrosdeCosto()
                End If
            Case TiposEventosObservables.ActualizarGruposCentroCosto
                If MenuActual.Parametro = "GrupoCCosto" Then
                    Await CargarGruposCentrosdeCosto()
                End If
        End Select
    End Sub

    '----------------------------------------------------------------------------
    '----------------------------------------------------------------------------
    'CARGAR CONTROLES
    '----------------------------------------------------------------------------
    '----------------------------------------------------------------------------

    Public Async Function CargarCentrosdeCosto() As Task(Of Boolean)

        ' The service call runs on a worker thread so the UI stays responsive; the tuple's Item1
        ' carries the status and Item2 the list. An empty list still replaces ListaCentrosdeCosto
        ' but leaves the pickers with their previous data. The function returns True on every path
        ' and no caller here reads the value.
        Dim respuesta = Await Task.Run(Function() ApiContabilidad.GetCentroCosto(0, Nothing))

        If respuesta.Item1.Resultado = ApiEstado.Ok Then
            ListaCentrosdeCosto = respuesta.Item2

            If ListaCentrosdeCosto.Count > 0 Then
                txbCCostoDesde.ListaDatos = ListaCentrosdeCosto
                txbCCostoHasta.ListaDatos = ListaCentrosdeCosto

            End If
        Else
            PeldenixMensaje.Mostrar(respuesta.Item1.DetalleTexto, "Error cargando centros de costo", MessageBoxButton.OK, MessageBoxImage.Hand)
        End If
        Return True
    End Function

    Public Async Function CargarGruposCentrosdeCosto() As Task(Of Boolean)

        ' Unlike the other loaders, this one checks Item2 for Nothing rather than Count, so an
        ' empty group list is still bound to both pickers.
        Dim respuesta = Await Task.Run(Function() ApiContabilidad.GetCentroCostoGrupo(0, False, False))

        If respuesta.Item1.Resultado = ApiEstado.Ok Then

            If Not IsNothing(respuesta.Item2) Then
                listaGruposCentroCosto = respuesta.Item2

                txbGrupoDesde.ListaDatos = listaGruposCentroCosto
                txbGrupoHasta.ListaDatos = listaGruposCentroCosto

            End If
        Else
            PeldenixMensaje.Mostrar(respuesta.Item1.DetalleTexto, "Error cargando Grupos de centros de costo", MessageBoxButton.OK, MessageBoxImage.Hand)
        End If
        Return True
    End Function

    Public Async Function CargarTerceros() As Task(Of Boolean)

        ' Same shape as the cost-center load: the field is replaced on success, but the pickers
        ' are rebound only when the list has entries.
        Dim respuesta = Await Task.Run(Function() ApiGeneral.GetTercero(0, Nothing, Nothing))

        If respuesta.Item1.Resultado = ApiEstado.Ok Then
            ListaTerceros = respuesta.Item2

            If ListaTerceros.Count > 0 Then
                txbNitDesde.ListaDatos = ListaTerceros
                txbNitHasta.ListaDatos = ListaTerceros
            End If


        Else
            PeldenixMensaje.Mostrar(respuesta.Item1.DetalleTexto, "Error consultando Terceros", MessageBoxButton.OK, MessageBoxImage.Hand)
        End If
        Return True
    End Function

    Private Async Function CargarOficinas() As Task(Of Boolean)

        ' The office list is bound straight to the picker and not kept in a field, so
        ' TxbOficina_SaleControl has no list to take a minimum from and falls back to the login
        ' office instead.
        Dim respuesta = Await Task.Run(Function() BelneLio.ApiGeneral.GetOficinas(0, True, 0, True))


        If respuesta.Item1.Resultado = ApiEstado.Ok Then
            txbOficina.ListaDatos = respuesta.Item2
        Else
            PeldenixMensaje.Mostrar(respuesta.Item1.DetalleTexto, "Error cargando Oficinas", MessageBoxButton.OK, MessageBoxImage.Hand)
        End If

        Return True
    End Function

    Public Async Function CargarListaCuentas() As Task(Of Boolean)
        ' These three stay Nothing unless the mode sets them; they are the only arguments of the
        ' plan-of-accounts call that change by mode.
        Dim tipoCuenta As Object = Nothing
        Dim cuentaActiva As Boolean? = Nothing
        Dim soloCuentasNiff As Boolean? = Nothing


        ' Tercero mode matches no branch, so it keeps the DeMovimiento default and queries the plan
        ' of accounts with no type, active or NIIF filter. General also sends no filter, but
        ' switches to CuentasAuxiliarBancos.
        If MenuActual.Parametro = "General" Then
            TipoConsulta = CaracteristicasCuentas.CuentasAuxiliarBancos
        ElseIf MenuActual.Parametro = "Bancos" Then
            cuentaActiva = True
            TipoConsulta = CaracteristicasCuentas.DeBancos
        ElseIf MenuActual.Parametro = "Retencion" Then
            tipoCuenta = "R"
            TipoConsulta = CaracteristicasCuentas.DeRetencion
        ElseIf MenuActual.Parametro = "Iva" Then
            tipoCuenta = "I"
            TipoConsulta = CaracteristicasCuentas.DeIVA
        ElseIf MenuActual.Parametro = "CCosto" Or MenuActual.Parametro = "GrupoCCosto" Then
            soloCuentasNiff = True
            TipoConsulta = CaracteristicasCuentas.DeManejoCentroCOSTOS
        End If

        ' Runs on a worker thread; the lambda captures the three mode-dependent values set above.
        Dim respuesta = Await Task.Run(Function() ApiContabilidad.GetPlanDeCuentas(Nothing, Nothing, tipoCuenta, Nothing, True, True, 0, Nothing, cuentaActiva, Nothing, Nothing, soloCuentasNiff))

        If respuesta.Item1.Resultado = ApiEstado.Ok Then
            ' On success the list is replaced and bound even when empty; on error the previous
            ' list and bindings stay as they were.
            ListaCuentas = respuesta.Item2

            txbCuentaDesde.ListaDatos = ListaCuentas
            txbCuentaHasta.ListaDatos = ListaCuentas
        Else
            PeldenixMensaje.Mostrar(respuesta.Item1.DetalleTexto, "Error consultando plan de cuentas", MessageBoxButton.OK, MessageBoxImage.Hand)
        End If

        Return True
    End Function


    '----------------------------------------------------------------------------
    '----------------------------------------------------------------------------
    'CONSULTAR
    '----------------------------------------------------------------------------
    '----------------------------------------------------------------------------
    Private estaConsultando As Boolean = False
    ''' <summary>
    ''' Reads every range field, clears both grids, validates, queries the balances and enables
    ''' export and print by result. The date fields are year-adjusted before the call.
    ''' </summary>
    Private Async Sub BtnConsultar_Click(sender As Object, e As RoutedEventArgs)
        If Not estaConsultando Then
            Dim cuentasValidas = False

            ' The flag is raised before the first Await, so a second click while the query runs is
            ' ignored; Finally clears it and the overlay on every exit, including an exception.
            estaConsultando = True
            Try
            Dim fechaInicial As Date = Me.txbFechaDesde.ValordelControl
            Dim fechaFinal As Date = Me.txbFechaHasta.ValordelControl
            Dim OficinaActual = Me.txbOficina.ValordelControl


            Dim cuentaDesde = Me.txbCuentaDesde.ValordelControl
            Dim cuentaHasta = Me.txbCuentaHasta.ValordelControl

            Dim CCdesde = Me.txbCCostoDesde.ValordelControl
            Dim CChasta = Me.txbCCostoHasta.ValordelControl

            Dim NITdesde = Me.txbNitDesde.ValordelControl
            Dim NIThasta = Me.txbNitHasta.ValordelControl

            Dim Grupodesde = Me.txbGrupoDesde.ValordelControl
            Dim Grupohasta = Me.txbGrupoHasta.ValordelControl

            grillaMovimientos.Datos = Nothing
            grillaCuentas.Datos = Nothing

            ' Only month and day are kept from the entered dates; the year is always the working
            ' year. Entering day 10 of month 3 of an earlier year queries day 10 of month 3 of the
            ' working year. A 29 February entered when the working year is not a leap year makes
            ' the Date constructor throw, and Finally still clears the overlay and flag.
            fechaInicial = New Date(Parametros.FechaTrabajo.Year, fechaInicial.Month, fechaInicial.Day)
            fechaFinal = New Date(Parametros.FechaTrabajo.Year, fechaFinal.Month, fechaFinal.Day)

            ' Both account bounds are required first, then the extra pair of the current mode. For
            ' example, in Tercero mode with accounts filled but a blank NIT bound, the message
            ' asks for all fields; with a blank account bound it asks for the accounts instead.
            If Not String.IsNullOrWhiteSpace(cuentaDesde) And Not String.IsNullOrWhiteSpace(cuentaHasta) Then
                cuentasValidas = True

                If MenuActual.Parametro = "Tercero" Then
                    If Not String.IsNullOrWhiteSpace(NITdesde) And Not String.IsNullOrWhiteSpace(NIThasta) Then
                        cuentasValidas = True
                    Else
                        cuentasValidas = False
                    End If
                End If


                If MenuActual.Parametro = "CCosto" Then
                    If Not String.IsNullOrWhiteSpace(CCdesde) And Not String.IsNullOrWhiteSpace(CChasta) Then
                        cuentasValidas = True
                    Else
                        cuentasValidas = False
                    End If
                End If


                If MenuActual.Parametro = "GrupoCCosto" Then
                    If Not String.IsNullOrWhiteSpace(Grupodesde) And Not String.IsNullOrWhiteSpace(Grupohasta) Then
                        cuentasValidas = True
                    Else
                        cuentasValidas = False
                    End If
                End If

                If cuentasValidas Then
                    PeldenixCargando.SetCargando(Me, "Consultando...")
                    ' All ranges go to the service whatever the mode, with hidden ones normally
                    ' empty; TipoConsulta is the value set by the last CargarListaCuentas.
                    Dim respuesta = Await Task.Run(Function() ApiContabilidad.GetSaldosAuxiliares(fechaInicial, fechaFinal,
                                                                                            cuentaDesde,
                                                                                            cuentaHasta,
                                                                                            OficinaActual, True, CCdesde, CChasta, TipoConsulta,
                                                                                            NITdesde, NIThasta, Grupodesde, Grupohasta))
                    PeldenixCargando.RemoveCargando(Me)

                    If respuesta.Item1.Resultado = ApiEstado.Ok Then

                        listaSaldosAuxiliares = respuesta.Item2
                        grillaCuentas.Datos = listaSaldosAuxiliares

                        ' Rows are shown even when none has movements, but then export and print
                        ' stay disabled. When any movement exists, Transacciones re-applies the
                        ' mode's permissions and export is enabled.
                        If listaSaldosAuxiliares.Any(Function(p) p.CantidadMovimientos > 0) Then
                            Transacciones()
                            btnExportar.IsEnabled = True
                        Else
                            btnExportar.IsEnabled = False
                            btnImprimir.IsEnabled = False
                        End If

                        PeldenixCargando.RemoveCargando(Me)
                    Else
                        PeldenixMensaje.Mostrar(respuesta.Item1.DetalleTexto, "Error Consultando Saldos", MessageBoxButton.OK, MessageBoxImage.Hand)
                    End If
                    ' Focus returns to Consultar both after a successful query and after a service
                    ' error.
                    btnConsultar.Focus()
                Else
                    PeldenixMensaje.Mostrar("Debe seleccionar todos los campos", "Error Consultando Saldos", MessageBoxButton.OK, MessageBoxImage.Hand)
                End If
            Else
                PeldenixMensaje.Mostrar("Debe seleccionar las Cuentas", "Error Consultando Saldos", MessageBoxButton.OK, MessageBoxImage.Hand)
            End If
            Finally
                PeldenixCargando.RemoveCargando(Me)
                estaConsultando = False
            End Try
        End If
    End Sub


    '----------------------------------------------------------------------------
    '----------------------------------------------------------------------------
    'SELECCIONAR MOVIMIENTO EN GRILLA
    '----------------------------------------------------------------------------
    '----------------------------------------------------------------------------

    Private Async Sub GrillaMovimientos_SeleccionaItem(sender As Object, e As EventArgs)
        ' Only movements with Item above zero open anything. The document is fetched by its
        ' number, and the first returned document is shown with the clicked item preselected; an
        ' empty result shows nothing.
        Dim mov = CType(grillaMovimientos.ItemSeleccionado, Movimiento)

        If Not IsNothing(mov) Then
            Dim numeroDocumento = mov.Documento
            If mov.Item > 0 Then
                PeldenixCargando.SetCargando(Me, "Consultando...")
                Dim respuesta = Await Task.Run(Function() ApiContabilidad.GetDocumento(numeroDocumento, True, 0, Nothing, 0, Nothing))
                PeldenixCargando.RemoveCargando(Me)

                If respuesta.Item1.Resultado = ApiEstado.Ok Then
                    If respuesta.Item2.Count > 0 Then
                        Dim Documento = respuesta.Item2(0)
                        Dim frmMovimiento As New frmMovimientoDocumento
                        frmMovimiento.DocumentoActual = Documento
                        frmMovimiento.MovimientoSeleccionado = mov.Item
                        PeldenixVentana.Mostrar(frmMovimiento, "Movimientos del Documento: " & Documento.DocumentoNombre, Me, 500, 800, False, False, 0, SizeToContent.Manual)
                    End If
                Else
                    PeldenixMensaje.Mostrar(respuesta.Item1.DetalleTexto, "Error Consultando", MessageBoxButton.OK, MessageBoxImage.Hand)
                End If
            End If
        End If
    End Sub


    '------------------------------------------------------------------------------------------------
    '-----------------------------------------------------------------------------------------------
    'IMPRIMIR SELECCION
    '----------------------------------------------------------------------------------------------
    '----------------------------------------------------------------------------------------------
    Private Async Sub BtnImprimirTodos_Click(sender As Object, e As RoutedEventArgs)

        ' Sends every returned row to the report. The printed range uses the date fields as typed,
        ' not the working-year-adjusted dates the query used. The last argument is 0 here, while
        ' the single-account print sends the row's Tercero in Tercero mode.
        If listaSaldosAuxiliares.Count > 0 Then
            Dim cuentaDesde = Me.txbCuentaDesde.ValordelControl
            Dim cuentaHasta = Me.txbCuentaHasta.ValordelControl

            Dim fechaInicial = CType(txbFechaDesde.ValordelControl, Date).ToShortDateString
            Dim fechaFinal = CType(txbFechaHasta.ValordelControl, Date).ToShortDateString

            ' The report is built on a worker thread behind the loading overlay, then previewed on
            ' the UI thread.
            PeldenixCargando.SetCargando(Me, "Preparando La Impresión...")
            Dim rpt = Await Task.Run(Function() ReportControllerContabilidad.GetRptMovimenSeleccion(MenuActual.Parametro,
                                                                                                  listaSaldosAuxiliares,
                                                                                                  titulo,
                                                                                                  cuentaDesde,
                                                                                                  cuentaHasta,
                                                                                                  fechaInicial,
                                                                                                  fechaFinal,
                                                                                                  Parametros.GetReportSesion(),
                                                                                                  0))

            PeldenixCargando.RemoveCargando(Me)

            PeldenixRptVisualizar.PrevisualizarReporte(rpt, Nothing, True)
        End If
    End Sub


    Private Async Sub BtnImprimeSeleccionado_Click(sender As Object, e As RoutedEventArgs)
        If listaSaldosAuxiliares.Count > 0 Then
            Dim cuentaDesde = Me.txbCuentaDesde.ValordelControl
            Dim cuentaHasta = Me.txbCuentaHasta.ValordelControl

            Dim fechaInicial = CType(txbFechaDesde.ValordelControl, Date).ToShortDateString
            Dim fechaFinal = CType(txbFechaHasta.ValordelControl, Date).ToShortDateString

            Dim cuenta = CType(grillaCuentas.ItemSeleccionado, SaldosAuxiliares)

            ' Filters by account code rather than taking the focused row alone, so every returned
            ' row sharing that account code is printed together.
            Dim lista = listaSaldosAuxiliares.Where(Function(c) c.Cuenta = cuenta.Cuenta).ToList

            PeldenixCargando.SetCargando(Me, "Preparando La Impresión...")
            ' IIf evaluates both branches before choosing, so cuenta.Tercero is read in every
            ' mode; only in Tercero mode is that value passed, and 0 otherwise.
            Dim rpt = Await Task.Run(Function() ReportControllerContabilidad.GetRptMovimenSeleccion(MenuActual.Parametro,
                                                                                                   lista,
                                                                                                   Me.titulo,
                                                                                                   cuentaDesde,
                                                                                                   cuentaHasta,
                                                                                                   fechaInicial,
                                                                                                   fechaFinal,
                                                                                                   Parametros.GetReportSesion(),
                                                                                                   IIf(MenuActual.Parametro <> "Tercero", 0, cuenta.Tercero)))
            PeldenixCargando.RemoveCargando(Me)

            PeldenixRptVisualizar.PrevisualizarReporte(rpt, Nothing, True)
        End If
    End Sub
End Class
