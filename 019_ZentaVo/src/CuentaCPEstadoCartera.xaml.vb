' Shows a list of outstanding balances (ListaSaldos) in gridEstadoCartera and lets the user choose
' which rows appear, how they are grouped and which cut-off date applies. The grid's columns
' depend on TipoForm ("vendedor", "general", "municipio", "estado"), and a row rule highlights
' rows whose DiasMora is below zero. Radio-button handlers keep the cut-off options and the state
' options exclusive and call ActualizarGrilla, which filters ListaSaldos into the grid and always
' ends with Calcular. Leave-field and Enter-key handlers fill blank range limits and move focus
' toward btnConsultar. The shared state is ListaSaldos, TipoForm, cargoForm, ListaCuentas and
' fechaUltDocumento.
Imports System.Windows
Imports System.Windows.Controls
Imports System.Windows.Input
Imports System.Windows.Media
Imports VelraRo
Imports ElreNor
Imports MelnoLia.ReportsContabilidad
Imports AlbeNor
Imports AlbeNor.Helpers
Imports DevExpress.Data.Filtering
Imports DevExpress.Xpf.Grid

Partial Public Class frmCuentaCPEstadoCartera
    Inherits UserControl
    Implements IObserver


#Region " Formatos "
    ''' <summary>
    ''' The columns depend on TipoForm ("vendedor", "general", "municipio", "estado"). Visibility of
    ''' the Estab, Cuota and contact columns starts from the checkboxes.
    ''' </summary>
    Private Sub CrearColumnasGrilla()
        ' The order of the Add calls sets the left-to-right column order, so the vendor columns
        ' come first and appear only in the "vendedor" layout.
        Dim Columnas As New ListaColumnaGrilla
        If TipoForm = "vendedor" Then
            Columnas.Add(New ColumnaGrilla With {.Dato = "Vendedor", .Titulo = "Vendedor", .TipoDato = TipoDatoGrilla.Numero, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Center})
            Columnas.Add(New ColumnaGrilla With {.Dato = "NombreVendedor", .Titulo = "Nombre del Vendedor", .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = HorizontalAlignment.Center, .AutoAncho = True})
        End If
        ' The "estado" layout is the only one without the Tercero columns.
        If TipoForm = "general" Or TipoForm = "vendedor" Or TipoForm = "municipio" Then
            Columnas.Add(New ColumnaGrilla With {.Dato = "Tercero", .Titulo = "Tercero", .TipoDato = TipoDatoGrilla.Texto, .FormatoDato = "N0", .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Right})
            Columnas.Add(New ColumnaGrilla With {.Dato = "NombreTer", .Titulo = "Nombre del Tercero", .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Left, .AutoAncho = True})
        End If
        ' IsChecked.Value is read once, when the columns are built, so later changes to the
        ' checkbox do not affect columns that already exist.
        Columnas.Add(New ColumnaGrilla With {.Dato = "Estab", .Titulo = "Estab.", .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Center, .Visible = chbMostrarCuotaYEstab.IsChecked.Value})
        Columnas.Add(New ColumnaGrilla With {.Dato = "Sucursal", .Titulo = "Ofi", .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Center})
        Columnas.Add(New ColumnaGrilla With {.Dato = "Cuenta", .Titulo = "Cuenta", .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Right})
        Columnas.Add(New ColumnaGrilla With {.Dato = "NomCuenta", .Titulo = "Nombre de la Cuenta", .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Left, .AutoAncho = True})
        Columnas.Add(New ColumnaGrilla With {.Dato = "NumDoc", .Titulo = "Documento", .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Center})
        Columnas.Add(New ColumnaGrilla With {.Dato = "Cuota", .Titulo = "Cuota", .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Center, .Visible = chbMostrarCuotaYEstab.IsChecked.Value})
        Columnas.Add(New ColumnaGrilla With {.Dato = "FechaDoc", .Titulo = "Fecha", .TipoDato = TipoDatoGrilla.Fecha, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Center})
        Columnas.Add(New ColumnaGrilla With {.Dato = "FechaVence", .Titulo = "Vence", .TipoDato = TipoDatoGrilla.Fecha, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Center})
        Columnas.Add(New ColumnaGrilla With {.Dato = "DiasMora", .Titulo = "Días de Mora", .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Center})
        Columnas.Add(New ColumnaGrilla With {.Dato = "Saldo", .Titulo = "Valor Saldo", .TipoDato = TipoDatoGrilla.Moneda, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Right})
        ' The state text and the contact columns (mail, address, phones) exist only in the
        ' "estado" and "general" layouts, and the contact columns follow chbIncluirDireccion when
        ' they are built.
        If TipoForm = "estado" Or TipoForm = "general" Then
            Columnas.Add(New ColumnaGrilla With {.Dato = "TextoVencido", .titulo = "Estado", .tipodato = TipoDatoGrilla.Texto, .AlineacionHeader = HorizontalAlignment.Center, .alineacion = HorizontalAlignment.Center})
            Columnas.Add(New ColumnaGrilla With {.Dato = "Correo", .titulo = "Correo", .tipodato = TipoDatoGrilla.Texto, .AlineacionHeader = HorizontalAlignment.Center, .alineacion = HorizontalAlignment.Left, .Visible = chbIncluirDireccion.IsChecked.Value})
            Columnas.Add(New ColumnaGrilla With {.Dato = "dir", .titulo = "Direccion", .tipodato = TipoDatoGrilla.Texto, .AlineacionHeader = HorizontalAlignment.Center, .alineacion = HorizontalAlignment.Left, .Visible = chbIncluirDireccion.IsChecked.Value})
            Columnas.Add(New ColumnaGrilla With {.Dato = "T1", .titulo = "Telefono 1", .tipodato = TipoDatoGrilla.Texto, .AlineacionHeader = HorizontalAlignment.Center, .alineacion = HorizontalAlignment.Left, .Visible = chbIncluirDireccion.IsChecked.Value})
            Columnas.Add(New ColumnaGrilla With {.Dato = "T2", .titulo = "Telefono 2", .tipodato = TipoDatoGrilla.Texto, .AlineacionHeader = HorizontalAlignment.Center, .alineacion = HorizontalAlignment.Left, .Visible = chbIncluirDireccion.IsChecked.Value})
            Columnas.Add(New ColumnaGrilla With {.Dato = "cel", .titulo = "Celular", .tipodato = TipoDatoGrilla.Texto, .AlineacionHeader = HorizontalAlignment.Center, .alineacion = HorizontalAlignment.Left, .Visible = chbIncluirDireccion.IsChecked.Value})
        End If
        ' The "municipio" layout adds location and zone columns plus five money columns, Rango0 to
        ' Rango4, after the balance column.
        If TipoForm = "municipio" Then
            Columnas.Add(New ColumnaGrilla With {.Dato = "MunicipioNombre", .Titulo = "Municipio", .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = HorizontalAlignment.Center})
            Columnas.Add(New ColumnaGrilla With {.Dato = "Estab", .Titulo = "Estab.", .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Center})
            Columnas.Add(New ColumnaGrilla With {.Dato = "Ciudad", .Titulo = "Ciudad Estab.", .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = HorizontalAlignment.Center})
            Columnas.Add(New ColumnaGrilla With {.Dato = "ZonaNombre", .Titulo = "Zona", .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = HorizontalAlignment.Center})
            Columnas.Add(New ColumnaGrilla With {.Dato = "Rango0", .Titulo = "Rango0", .TipoDato = TipoDatoGrilla.Moneda, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Right})
            Columnas.Add(New ColumnaGrilla With {.Dato = "Rango1", .Titulo = "Rango1", .TipoDato = TipoDatoGrilla.Moneda, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Right})
            Columnas.Add(New ColumnaGrilla With {.Dato = "Rango2", .Titulo = "Rango2", .TipoDato = TipoDatoGrilla.Moneda, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Right})
            Columnas.Add(New ColumnaGrilla With {.Dato = "Rango3", .Titulo = "Rango3", .TipoDato = TipoDatoGrilla.Moneda, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Right})
            Columnas.Add(New ColumnaGrilla With {.Dato = "Rango4", .Titulo = "Rango4", .TipoDato = TipoDatoGrilla.Moneda, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Right})
        End If
        ' Assigning a new list replaces any column set built before.
        gridEstadoCartera.Columnas = Columnas
    End Sub

    ''' <summary>
    ''' Adds a whole-row rule: when DiasMora is less than 0 the row turns bold on light coral. For
    ''' example, DiasMora -5 is highlighted, while 0 and 12 are not.
    ''' </summary>
    Public Sub CrearCondicionesGrilla()
        Dim condition1 As New FormatCondition With {
            .ApplyToRow = True,
            .FieldName = "DiasMora",
            .Value1 = 0,
            .ValueRule = DevExpress.Xpf.Core.ConditionalFormatting.ConditionRule.Less
        }
        ' The Format is set through the ExpressionConditionBase type, and it is the visual style
        ' the rule applies when the condition holds.
        CType(condition1, ExpressionConditionBase).Format = New DevExpress.Xpf.Core.ConditionalFormatting.Format() With {
            .FontWeight = FontWeights.Bold,
            .Background = Brushes.LightCoral
        }
        ' Each call adds one more condition, so calling this method twice registers the same rule
        ' twice.
        gridEstadoCartera.FormatoCondiciones.Add(condition1)
    End Sub
#End Region

#Region "Funciones"
    ''' <summary>
    ''' Returns the cut-off date for the checked option. Saldo actual returns fechaUltDocumento. Aun
    ''' corte builds the last day of month corte in the working year; for example, corte 2 in
    ''' working year 2024 gives "2024/02/" plus DiasMes(2, 2024), cleaned by ArreglaFecha. With no
    ''' month selected it gives December 31 of the year before. With no option checked it returns
    ''' Nothing, which for Date is Date.MinValue.
    ''' </summary>
    Private Function FechaCorte(ByVal corte As Integer) As Date
        If rbnSaldoActual.IsChecked Then
            Return fechaUltDocumento
        ElseIf rbnAunCorte.IsChecked Then
            If Not IsNothing(cbxMesCorte.SelectedItem) Then
                ' The month is padded to two digits because ArreglaFecha reads the month from
                ' fixed character positions 6 and 7.
                Return ArreglaFecha(Format(Year(Parametros.FechaTrabajo), "0000") & "/" & Format(corte, "00") & "/" & DiasMes(corte, Year(Parametros.FechaTrabajo)))
            Else
                Return ArreglaFecha(Format(Year(Parametros.FechaTrabajo) - 1, "0000") & "/" & "12/31")
            End If
        ElseIf rbnCualquierFecha.IsChecked Then
            Return txbFecha.ValordelControl
        End If
        Return Nothing
    End Function

    ''' <summary>
    ''' Parses text in "yyyy/MM/dd" form by fixed positions: year from characters 1-4, month from
    ''' 6-7 and day from 9-10. For example, "2023/13/05" becomes month 12, giving 2023/12/5. Any
    ''' exception, such as a non-numeric part or text that is too short, is swallowed, and the
    ''' method then returns Nothing (Date.MinValue).
    ''' </summary>
    Public Function ArreglaFecha(ByVal Fecha As String) As Date
        Dim Dia, Mes, Anio As Integer
        Dim Resultado As Date
        Resultado = Nothing
        Try
            Dia = CInt(Mid(Fecha, 9, 2))
            Mes = CInt(Mid(Fecha, 6, 2))
            Anio = CInt(Mid(Fecha, 1, 4))
            ' Only the month and an oversized day are corrected. A day of 0 is left as it is, so
            ' CDate throws and the result stays Nothing.
            If Mes = 0 Then Mes = 1
            If Mes > 12 Then Mes = 12
            ' The day is cut down to DiasMes for that month and year, so "2023/02/31" becomes the
            ' last day DiasMes reports for that month.
            If Dia > DiasMes(Mes, Anio) Then Dia = DiasMes(Mes, Anio)
            Resultado = CDate(CStr(Anio) & "/" & CStr(Mes) & "/" & CStr(Dia))
        Catch ex As Exception
        End Try
        Return Resultado
    End Function
#End Region

#Region "Rbn Corte y Hasta la Foha"
    ''' <summary>
    ''' The three handlers keep the cut-off options mutually exclusive by unchecking the other two,
    ''' and they show only the input that FechaCorte reads for the chosen option. Here both inputs
    ''' are hidden and txbFecha's error flag is cleared, so a hidden box does not keep an error.
    ''' </summary>
    Private Sub ChbSaldoActual_Checked(sender As Object, e As RoutedEventArgs)
        rbnCualquierFecha.IsChecked = False
        rbnAunCorte.IsChecked = False
        cbxMesCorte.Visibility = Visibility.Hidden
        txbFecha.TieneErrorControl = False
        txbFecha.Visibility = Visibility.Hidden
    End Sub
    ''' <summary>
    ''' Shows the month combo that FechaCorte reads, clears its error flag and gives it focus.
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
    ''' Shows and focuses the free date box, whose value FechaCorte returns as it is.
    ''' </summary>
    Private Sub ChbCualquierFecha_Checked(sender As Object, e As RoutedEventArgs)
        rbnSaldoActual.IsChecked = False
        rbnAunCorte.IsChecked = False
        cbxMesCorte.Visibility = Visibility.Hidden
        txbFecha.Visibility = Visibility.Visible
        txbFecha.Enfocar()
    End Sub
#End Region

#Region " Busquedas "
    ''' <summary>
    ''' A blank lower account limit becomes the smallest Codigo in ListaCuentas, and in the next
    ''' handler a blank upper limit becomes the largest, so blank means the whole range. If
    ''' ListaCuentas is empty, the box stays blank.
    ''' </summary>
    Private Sub TxbCuentaDesde_SaleControl(sender As Object, e As EventArgs)
        If String.IsNullOrWhiteSpace(txbCuentaDesde.ValordelControl) Then
            If ListaCuentas.Count > 0 Then
                txbCuentaDesde.ValordelControl = ListaCuentas.Min(Function(c) c.Codigo)
            End If
        End If
    End Sub
    Private Sub TxbCuentaHasta_SaleControl(sender As Object, e As EventArgs)
        If String.IsNullOrWhiteSpace(txbCuentaHasta.ValordelControl) Then
            If ListaCuentas.Count > 0 Then
                txbCuentaHasta.ValordelControl = ListaCuentas.Max(Function(c) c.Codigo)
            End If
        End If
    End Sub
    Private Sub TxbNit_SaleControl(sender As Object, e As EventArgs)
        rbnTodosEstados.Focus()
    End Sub
#End Region

#Region " Opcion Estados "
    ''' <summary>
    ''' Enter goes to the date range only when both date boxes are enabled, which only
    ''' RbnVencenEntre_Checked does. Otherwise focus jumps to btnConsultar. Escape returns to
    ''' txbNit.
    ''' </summary>
    Private Sub rbnBarEstados_PresionaTecla(sender As Object, e As KeyEventArgs)
        If e.Key = Key.Enter Then
            If txbFechaDesde.IsEnabled And txbFechaHasta.IsEnabled Then
                txbFechaDesde.Enfocar()
            Else
                EnfocarControlAsync(btnConsultar)
            End If
        ElseIf e.Key = Key.Escape Then
            txbNit.Enfocar()
        End If
    End Sub

    Private Sub txbFechaHasta_PresionaTecla(sender As Object, e As KeyEventArgs)
        If e.Key = Key.Enter Then
            EnfocarControlAsync(btnConsultar)
        End If
    End Sub

    ''' <summary>
    ''' This option and Solo vencidas disable the date boxes and refilter the grid at once, without
    ''' a new query.
    ''' </summary>
    Private Sub RbnTodosEstados_Checked(sender As Object, e As RoutedEventArgs)
        txbFechaDesde.IsEnabled = False
        txbFechaHasta.IsEnabled = False
        ActualizarGrilla()
    End Sub

    Private Sub RbnSoloVencidas_Checked(sender As Object, e As RoutedEventArgs)
        txbFechaDesde.IsEnabled = False
        txbFechaHasta.IsEnabled = False
        ActualizarGrilla()
    End Sub

    Private Sub RbnSoloPorVencer_Checked(sender As Object, e As RoutedEventArgs)
        ' The XAML checks this option while the screen is being built, before the date boxes exist.
        If Not cargoForm Then Exit Sub
        txbFechaDesde.IsEnabled = False
        txbFechaHasta.IsEnabled = False
        ActualizarGrilla()
    End Sub

    ''' <summary>
    ''' Enables the date boxes before refiltering, so the range can be typed after the option is
    ''' chosen.
    ''' </summary>
    Private Sub RbnVencenEntre_Checked(sender As Object, e As RoutedEventArgs)
        txbFechaDesde.IsEnabled = True
        txbFechaHasta.IsEnabled = True
        ActualizarGrilla()
    End Sub

    ''' <summary>
    ''' Keeps the range from being inverted: if Hasta is earlier than Desde, Hasta is raised to
    ''' Desde. For example, Desde 10/03 and Hasta 05/03 give Hasta 10/03. The empty Then branch
    ''' means a valid range is left unchanged.
    ''' </summary>
    Private Sub TxbFechaDesde_SaleControl(sender As Object, e As EventArgs)
        Dim DateDesde = txbFechaDesde.ValordelControl
        Dim DateHasta = txbFechaHasta.ValordelControl
        If DateHasta >= DateDesde Then
        Else
            txbFechaHasta.ValordelControl = txbFechaDesde.ValordelControl
        End If
        ActualizarGrilla()
    End Sub

    ''' <summary>
    ''' The same rule applies here: even when the user edits Hasta, Hasta (not Desde) is the value
    ''' that gets overwritten before the refilter.
    ''' </summary>
    Private Sub TxbFechaHasta_SaleControl(sender As Object, e As EventArgs)
        Dim DateDesde = txbFechaDesde.ValordelControl
        Dim DateHasta = txbFechaHasta.ValordelControl
        If DateHasta >= DateDesde Then
        Else
            txbFechaHasta.ValordelControl = txbFechaDesde.ValordelControl
        End If
        ActualizarGrilla()
    End Sub

    Private Sub txbVendedorHasta_PresionaTecla(sender As Object, e As KeyEventArgs)
        If e.Key = Key.Return Then
            EnfocarControlAsync(btnConsultar)
        End If
    End Sub

    ''' <summary>
    ''' A blank upper vendor limit copies the lower one, making a single-vendor range. If both are
    ''' blank, nothing changes.
    ''' </summary>
    Private Sub txbVendedorHasta_SaleControl(sender As Object, e As EventArgs)
        If String.IsNullOrWhiteSpace(txbVendedorHasta.ValordelControl) Then
            If Not String.IsNullOrWhiteSpace(txbVendedorDesde.ValordelControl) Then
                txbVendedorHasta.ValordelControl = txbVendedorDesde.ValordelControl
            End If
        End If
    End Sub
    ''' <summary>
    ''' The same single-value rule applies to the NIT range.
    ''' </summary>
    Private Sub TxbNitHasta_SaleControl(sender As Object, e As EventArgs)
        If String.IsNullOrWhiteSpace(txbNitHasta.ValordelControl) Then
            If Not String.IsNullOrWhiteSpace(txbNitDesde.ValordelControl) Then
                txbNitHasta.ValordelControl = txbNitDesde.ValordelControl
            End If
        End If
    End Sub

    ''' <summary>
    ''' Enter jumps to btnConsultar only when both the vendor box and the municipality box are
    ''' collapsed. Otherwise this handler does nothing.
    ''' </summary>
    Private Sub txbNitHasta_PresionaTecla(sender As Object, e As KeyEventArgs)
        If e.Key = Key.Return Then
            If txbVendedorDesde.Visibility = Visibility.Collapsed And txbMunicipioDeudor.Visibility = Visibility.Collapsed Then
                EnfocarControlAsync(btnConsultar)
            End If
        End If
    End Sub

    Private Sub txbZonaDeudor_PresionaTecla(sender As Object, e As KeyEventArgs)
        If e.Key = Key.Return Then
            EnfocarControlAsync(btnConsultar)
        End If
    End Sub
#End Region

#Region "Agrupar"
    ''' <summary>
    ''' Regroups only when data is loaded. Existing grouping is cleared first so the groups do not
    ''' stack. Grouping by account sorts rows by Tercero inside each group, and the other branch
    ''' groups by Tercero and sorts by Cuenta. All groups are expanded afterward.
    ''' </summary>
    Private Sub rbtAgruparCuenta_Checked(sender As Object, e As RoutedEventArgs)
        If ListaSaldos.Count > 0 Then
            gridEstadoCartera.grid.ClearGrouping()
            If rbtAgruparCuenta.IsChecked Then
                gridEstadoCartera.AgregarAgrupamiento("Cuenta")
                gridEstadoCartera.grid.SortBy("Tercero")
            Else
                gridEstadoCartera.AgregarAgrupamiento("Tercero")
                gridEstadoCartera.grid.SortBy("Cuenta")
            End If
            gridEstadoCartera.grid.ExpandAllGroups()
        End If
    End Sub

    ''' <summary>
    ''' Only in the "vendedor" layout: separate reports can be chosen only while grouping by debtor,
    ''' and disabling the checkbox also unchecks it so the option cannot stay on unseen.
    ''' </summary>
    Private Sub rbtAgruparDeudor_Checked(sender As Object, e As RoutedEventArgs)
        If TipoForm = "vendedor" Then
            If rbtAgruparDeudor.IsChecked Then
                chbInformesSeparados.IsEnabled = True
            Else
                chbInformesSeparados.IsEnabled = False
                chbInformesSeparados.IsChecked = False
            End If
        End If
    End Sub

    ''' <summary>
    ''' Groups by municipality or by zone, with rows sorted by Tercero in both cases.
    ''' </summary>
    Private Sub rbtAgruparMunicipio_Checked(sender As Object, e As RoutedEventArgs)
        If ListaSaldos.Count > 0 Then
            gridEstadoCartera.grid.ClearGrouping()
            If rbtAgruparMunicipio.IsChecked Then
                gridEstadoCartera.AgregarAgrupamiento("MunicipioNombre")
                gridEstadoCartera.grid.SortBy("Tercero")
            Else
                gridEstadoCartera.AgregarAgrupamiento("ZonaNombre")
                gridEstadoCartera.grid.SortBy("Tercero")
            End If
            gridEstadoCartera.grid.ExpandAllGroups()
        End If
    End Sub

#End Region

#Region " Limpiar "
    ''' <summary>
    ''' Setting the radio buttons to checked raises their Checked handlers only if they were
    ''' unchecked. RbnTodosEstados_Checked then calls ActualizarGrilla while ListaSaldos still holds
    ''' the old rows, and the lines below then empty both the list and the grid.
    ''' </summary>
    Private Sub Limpiar()
        rbnSaldoActual.IsChecked = True
        rbnTodosEstados.IsChecked = True
        txbOficina.ValordelControl = 1
        txbNit.ValordelControl = ""
        lbTotalSaldos.Text = "$0.00"
        ' An empty list is used here instead of Nothing, so ActualizarGrilla still runs and the
        ' grouping handlers see Count 0 and skip.
        ListaSaldos = New List(Of SaldosDetalles)
        gridEstadoCartera.Datos = Nothing
        txbCuentaDesde.ValordelControl = ""
        txbCuentaHasta.ValordelControl = ""
        txbNitDesde.ValordelControl = ""
        txbNitHasta.ValordelControl = ""
        txbVendedorDesde.ValordelControl = Nothing
        txbVendedorHasta.ValordelControl = Nothing
        txbOficina.Enfocar()
        ' The report button stays disabled until data is loaded again.
        btnInforme.IsEnabled = False
    End Sub

    Private Sub BtnLimpiar_Click(sender As Object, e As RoutedEventArgs)
        Limpiar()
    End Sub
#End Region

#Region "Seleccted RadioButtos"
    ''' <summary>
    ''' The grid is emptied before filtering. If the "Vencen entre" upper date is missing, no rows are
    ''' assigned and the grid stays blank rather than showing the previous result.
    ''' </summary>
    Private Sub ActualizarGrilla()
        ' Nothing in ListaSaldos means no query has run, so the grid and the totals are left
        ' untouched.
        If Not IsNothing(ListaSaldos) Then
            gridEstadoCartera.Datos = Nothing
            If rbnTodosEstados.IsChecked Then
                gridEstadoCartera.Datos = ListaSaldos
            ElseIf rbnSoloVencidas.IsChecked Then
                ' The two middle options split the rows on the Vencido flag alone. No dates are
                ' involved.
                gridEstadoCartera.Datos = ListaSaldos.Where(Function(a) a.Vencido).ToList
            ElseIf rbnSoloPorVencer.IsChecked Then
                gridEstadoCartera.Datos = ListaSaldos.Where(Function(a) Not a.Vencido).ToList
            ElseIf rbnVencenEntre.IsChecked Then
                Dim FechaDesde = txbFechaDesde.ValordelControl
                Dim FechaHasta = txbFechaHasta.ValordelControl
                ' Both limits are inclusive: with Desde 01/03 and Hasta 31/03, a FechaVence of
                ' 31/03 is shown. When only Hasta is given, rows up to Hasta are shown. When only
                ' Desde is given, no rows are assigned.
                If Not String.IsNullOrEmpty(FechaDesde) Then
                    If Not String.IsNullOrEmpty(FechaHasta) Then
                        gridEstadoCartera.Datos = ListaSaldos.Where(Function(a) a.FechaVence <= FechaHasta And a.FechaVence >= FechaDesde).ToList
                    End If
                ElseIf Not String.IsNullOrEmpty(FechaHasta) Then
                    If Not String.IsNullOrEmpty(FechaHasta) Then
                        gridEstadoCartera.Datos = ListaSaldos.Where(Function(a) a.FechaVence <= FechaHasta).ToList
                    End If
                End If

            Else
                ' Used when no state option is checked, so all rows are shown.
                gridEstadoCartera.Datos = ListaSaldos
            End If
            ' Calcular runs after every filter, including when the grid was left empty.
            Calcular()
        End If
    End Sub

#End Region

End Class
