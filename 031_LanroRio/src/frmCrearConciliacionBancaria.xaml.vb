' Builds the WPF screen for creating a bank reconciliation. Four grids show pending and reconciled
' entries, split between the account side and the bank side, and all four use one column layout.
' Setting up the columns also adds a row highlight for selected entries, and the two reconciled
' grids get currency totals. Entries are kept in four in-memory lists, and each sequence function
' reads both lists of one side to give out that side's next SecuencialIngreso number.
Imports System.Windows
Imports System.Windows.Controls
Imports System.Windows.Media
Imports System.Windows.Media.Imaging
Imports DevExpress.Data
Imports DevExpress.Xpf.Core.ConditionalFormatting
Imports DevExpress.Xpf.Grid
Imports MaterialDesignThemes.Wpf
Imports PeldenixApiConciliacionBancaria
Imports AlbeNor

Partial Public Class frmCrearConciliacionBancaria
    Inherits UserControl

    Private ConciliacionActual As New ConciliacionBancaria

    ''' <summary>
    ''' Entries are split by side (account or bank) and by state (pending or reconciled). Each
    ''' sequence function reads both lists of one side, so the number it returns is above every
    ''' number already on that side, whichever list holds it.
    ''' </summary>
    Private ListaNoConciliadasCuentas As New List(Of ListaConciliacionBancaria)
    Private ListaNoConciliadasBancos As New List(Of ListaConciliacionBancaria)
    Private ListaConciliadasCuentas As New List(Of ListaConciliacionBancaria)
    Private ListaConciliadasBancos As New List(Of ListaConciliacionBancaria)

    Private AuditoriaConciliacion As New List(Of PeldenixApiConciliacionBancaria.ConciliacionAuditoria)

    Private _SumaSelecAux, _SumaSelecBancos As Decimal
    Private _SumaTipo As String = ""
    Private _NumConcilia As Integer = 1
    Private MaxSecImportaCtas, MaxSecImportaBancos As Integer
    Private CargoForm As Boolean
    ''' <summary>
    ''' Path of a text file in the application's base directory, fixed when the control is
    ''' constructed, so it does not depend on the current working directory.
    ''' </summary>
    Private ReadOnly ArchivoBackup As Object = System.IO.Path.Combine(System.AppDomain.CurrentDomain.BaseDirectory, "ArcConciliacionesJson.txt")


    Public Sub New()
        InitializeComponent()
    End Sub

    ''' <summary>
    ''' Relative pack URIs resolve to resources in the AlbeNor assembly, so each image must
    ''' be compiled into that assembly.
    ''' </summary>
    Private Sub CargarImagenesFormulario()
        btnGuardar.Icono = New BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/Guardar_32x32.png", UriKind.Relative))
        btnLimpiar.Icono = New BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/Limpiar_32x32.png", UriKind.Relative))
        btnImprimir.Icono = New BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/Imprimir_32x32.png", UriKind.Relative))
        btnAuditoria.Icono = New BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/VerDocumento_32x32.png", UriKind.Relative))
        btnBuscar.Icono = New BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/Buscar_32x32.png", UriKind.Relative))
        btnSalir.Icono = New BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/Cerrar_32x32.png", UriKind.Relative))
    End Sub

#Region "Grillas"
    Private Sub CrearGrillaConciliaciones()
        Dim cols As New ListaColumnaGrilla
        ' The same column list is assigned to all four grids below, so every grid shows the same
        ' six fields in the same order.
        cols.Add(New ColumnaGrilla With {.Dato = "NumeroConciliacion", .Titulo = "#", .TipoDato = TipoDatoGrilla.Numero, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Left})
        cols.Add(New ColumnaGrilla With {.Dato = "Fecha", .Titulo = "Fecha", .TipoDato = TipoDatoGrilla.Fecha, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Left})
        cols.Add(New ColumnaGrilla With {.Dato = "Detalle", .Titulo = "Detalle", .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Left, .AutoAncho = True})
        cols.Add(New ColumnaGrilla With {.Dato = "Referencia", .Titulo = "Referencia", .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Left})
        ' Both amount columns are frozen on the right edge and tinted with a hex color parsed by
        ' BrushConverter, so they stay visible while Detalle auto-sizes.
        cols.Add(New ColumnaGrilla With {.Dato = "ValorEntra", .Titulo = "Entrada (DB)", .TipoDato = TipoDatoGrilla.DecimalCondicionado, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Right, .CongelarColumna = FixedStyle.Right, .ColorFondo = New BrushConverter().ConvertFrom("#e3e3e3")})
        cols.Add(New ColumnaGrilla With {.Dato = "ValorSale", .Titulo = "Salida (CR)", .TipoDato = TipoDatoGrilla.DecimalCondicionado, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Right, .CongelarColumna = FixedStyle.Right, .ColorFondo = New BrushConverter().ConvertFrom("#add2d9")})
        gridNoConciliadasCuentas.Columnas = cols
        gridNoConciliadasBancos.Columnas = cols
        gridConcilidasCuentas.Columnas = cols
        gridConcilidasBancos.Columnas = cols
        ' Row highlighting is attached only through this call, right after the columns are
        ' assigned.
        CrearCondicionesGrilla()
    End Sub

    Sub CrearCondicionesGrilla()
        ' Each grid gets its own FormatCondition instance with the same settings: the whole row
        ' turns bold on light coral when the item's Seleccionado field is True.
        Dim conditionSelectTrue As New FormatCondition
        conditionSelectTrue.ApplyToRow = True
        conditionSelectTrue.FieldName = "Seleccionado"
        conditionSelectTrue.Value1 = True
        conditionSelectTrue.Format = New Format With {.FontWeight = FontWeights.Bold, .Background = Brushes.LightCoral}
        Dim conditionNoConciliarTrue As New FormatCondition
        conditionNoConciliarTrue.ApplyToRow = True
        conditionNoConciliarTrue.FieldName = "Seleccionado"
        conditionNoConciliarTrue.Value1 = True
        conditionNoConciliarTrue.Format = New Format With {.FontWeight = FontWeights.Bold, .Background = Brushes.LightCoral}
        Dim conditionConciliaTrue As New FormatCondition
        conditionConciliaTrue.ApplyToRow = True
        conditionConciliaTrue.FieldName = "Seleccionado"
        conditionConciliaTrue.Value1 = True
        conditionConciliaTrue.Format = New Format With {.FontWeight = FontWeights.Bold, .Background = Brushes.LightCoral}
        Dim conditionNoConciliaTrue As New FormatCondition
        conditionNoConciliaTrue.ApplyToRow = True
        conditionNoConciliaTrue.FieldName = "Seleccionado"
        conditionNoConciliaTrue.Value1 = True
        conditionNoConciliaTrue.Format = New Format With {.FontWeight = FontWeights.Bold, .Background = Brushes.LightCoral}
        gridNoConciliadasCuentas.FormatoCondiciones.Add(conditionSelectTrue)
        gridNoConciliadasBancos.FormatoCondiciones.Add(conditionNoConciliarTrue)
        gridConcilidasBancos.FormatoCondiciones.Add(conditionNoConciliaTrue)
        gridConcilidasCuentas.FormatoCondiciones.Add(conditionConciliaTrue)
    End Sub


    Private Sub AgregarTotalGrid()
        ' Only the two reconciled grids get footer totals, and the pending grids get none. The
        ' {0:c2} format shows each sum as currency with two decimals in the current culture, so
        ' amounts of 150.5 and 49.5 display as 200.00 with the culture's symbol.
        Dim sumas As New List(Of GridSummaryItem)
        Dim sumaCuenta As New GridSummaryItem With {.FieldName = "ValorEntra", .SummaryType = SummaryItemType.Sum,
                .DisplayFormat = "{0:c2}"}
        Dim sumaValor As New GridSummaryItem With {.FieldName = "ValorSale", .SummaryType = SummaryItemType.Sum,
                .DisplayFormat = "{0:c2}"}
        sumas.Add(sumaCuenta)
        sumas.Add(sumaValor)
        gridConcilidasBancos.AgregarSumasTotalesAgrid(sumas)
        gridConcilidasCuentas.AgregarSumasTotalesAgrid(sumas)
    End Sub
#End Region

#Region "Metodos Conciliacion"
    ''' <summary>
    ''' Returns one more than the highest SecuencialIngreso across the pending and reconciled
    ''' account lists. For example, a pending maximum of 7 and a reconciled maximum of 12 give 13.
    ''' With both lists empty, both maxima stay 0 and the result is 1.
    ''' </summary>
    Private Function TraerMaxSecuenciaImporta() As Integer
        Dim Val As Integer = 0, ValBan = 0
        Try
            ' IIf evaluates both of its arguments, so the leading Count check is what keeps Max
            ' from running on an empty list. ValBan holds the pending-list maximum here.
            If ListaNoConciliadasCuentas.Count > 0 Then ValBan = IIf(ListaNoConciliadasCuentas.Count > 0, ListaNoConciliadasCuentas.Max(Function(x) x.SecuencialIngreso), 0)
            If ListaConciliadasCuentas.Count > 0 Then Val = IIf(ListaConciliadasCuentas.Count > 0, ListaConciliadasCuentas.Max(Function(x) x.SecuencialIngreso), 0)
            ' On a tie the Else branch gives the same value, so maxima of 5 and 5 both lead to 6.
            If Val > ValBan Then
                Return Val + 1
            Else
                Return ValBan + 1
            End If
        Catch ex As Exception
            ' Any exception falls back to 1, the same result as two empty lists.
            Return 1
        End Try
    End Function

    ''' <summary>
    ''' Same computation as TraerMaxSecuenciaImporta, but over the bank-side lists. A pending
    ''' maximum of 3 and a reconciled maximum of 2 return 4.
    ''' </summary>
    Private Function TraerMaxSecuenciaImportaBancos() As Integer
        Dim Val As Integer = 0, ValBan = 0
        Try
            ' As on the account side, the Count guard keeps Max from running on an empty list even
            ' though IIf evaluates both branches.
            If ListaNoConciliadasBancos.Count > 0 Then ValBan = IIf(ListaNoConciliadasBancos.Count > 0, ListaNoConciliadasBancos.Max(Function(x) x.SecuencialIngreso), 0)
            If ListaConciliadasBancos.Count > 0 Then Val = IIf(ListaConciliadasBancos.Count > 0, ListaConciliadasBancos.Max(Function(x) x.SecuencialIngreso), 0)
            If Val > ValBan Then
                Return Val + 1
            Else
                Return ValBan + 1
            End If
        Catch ex As Exception
            ' Any failure while scanning the bank lists restarts numbering at 1.
            Return 1
        End Try
    End Function
#End Region
End Class
