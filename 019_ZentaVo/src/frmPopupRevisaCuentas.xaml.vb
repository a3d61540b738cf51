' Shows a grid of accounts passed in through listaCuentas and highlights rows whose TieneError
' column is True. Two checkboxes filter which rows are visible. On the first load, the highlight
' rule is installed, the table is bound and the repair button is enabled only if some row has an
' error. Repairing runs on a background task, then the accounts are reviewed again: a non-empty
' result replaces and rebinds the table, and an empty one closes the window.
Imports System.Windows

Public Class frmPopupRevisaCuentas
    Public Property listaCuentas As New DataTable
    ''' <summary>
    ''' Set at the end of the first Loaded pass, so setup does not repeat if Loaded fires again and
    ''' filtering does nothing before the grid is bound.
    ''' </summary>
    Dim cargoForm As Boolean

    Private Sub UserControl_Loaded(sender As Object, e As RoutedEventArgs)
        If cargoForm = False Then
            CrearCondicionesGrilla()
            gridCuentas.Datos = Me.listaCuentas
            VerificaCuentasConError()
            cargoForm = True
        End If
    End Sub

    Private Sub BtnSalir_Click(sender As Object, e As RoutedEventArgs)
        AlbeNor.PeldenixVentana.Cerrar(Nothing, Me)
    End Sub

    Public Sub CrearCondicionesGrilla()
        Dim condicion As DevExpress.Xpf.Grid.FormatCondition
        condicion = New DevExpress.Xpf.Grid.FormatCondition()
        ' ApplyToRow makes the bold coral format cover the whole row instead of a single cell.
        condicion.ApplyToRow = True
        condicion.Expression = "[TieneError] = True"
        condicion.Format = New DevExpress.Xpf.Core.ConditionalFormatting.Format() With {.FontWeight = FontWeights.Bold, .Background = Media.Brushes.LightCoral}
        gridCuentas.FormatoCondiciones.Add(condicion)
    End Sub
    Private Sub chbTieneError_CambiaSeleccion(sender As Object, e As EventArgs)
        FiltrarLista()
    End Sub
    Private Sub FiltrarLista()
        If cargoForm = True Then
            ' Joins the checked options with OR. With both checked the filter is "([TieneError] ==
            ' True) OR ([TieneError] == False)", which shows every row; with none checked it
            ' becomes "(False)", which hides all rows.
            Dim filtroTitulo As String = ""
            If chbTieneError.Seleccionado Then
                If Not String.IsNullOrWhiteSpace(filtroTitulo) Then filtroTitulo &= " OR "
                filtroTitulo &= "([TieneError] == True)"
            End If
            If chbAdvertencia.Seleccionado Then
                If Not String.IsNullOrWhiteSpace(filtroTitulo) Then filtroTitulo &= " OR "
                filtroTitulo &= "([TieneError] == False)"
            End If

            If String.IsNullOrWhiteSpace(filtroTitulo) Then
                filtroTitulo = "(False)"
            End If
            gridCuentas.grid.FilterString = filtroTitulo.Trim()
        End If
    End Sub

    Private Sub VerificaCuentasConError()
        ' DataTable.Select returns the matching rows, and only their count is used to decide the
        ' button state.
        Dim numerop As Integer = listaCuentas.Select("TieneError = True").Length
        If numerop > 0 Then
            btnReparar.IsEnabled = True
        Else
            btnReparar.IsEnabled = False
        End If
    End Sub

    Private Async Sub btnReparar_Click(sender As Object, e As RoutedEventArgs)
        If AlbeNor.PeldenixMensaje.Mostrar("Este proceso repara las cuentas." & vbNewLine & "Esto puede demorar de uno a varios minutos dependiendo de la cantidad de cuentas.", "Confirmacion de Proceso", MessageBoxButton.OKCancel, MessageBoxImage.Question) = MessageBoxResult.OK Then
            AlbeNor.PeldenixCargando.SetCargando(Me, "Reparando Cuentas...")
            ' The repair call runs on a worker thread so the window stays responsive while the
            ' loading overlay is shown.
            Dim response As VelraRo.ApiResponse = Await Task.Run(Function() ElreNor.ApiContabilidad.RepararPlanDeCuentas())
            AlbeNor.PeldenixCargando.RemoveCargando(Me)
            If response.Resultado = VelraRo.ApiEstado.OK Then
                AlbeNor.PeldenixMensaje.Mostrar(CStr(response.ObjetoRes), "Mensaje", MessageBoxButton.OK, MessageBoxImage.Error)
                Await VerificaCuentas()
            Else
                AlbeNor.PeldenixMensaje.Mostrar(response.DetalleTexto(), "ERROR", MessageBoxButton.OK, MessageBoxImage.Error)
            End If
        End If
    End Sub

    Private Async Function VerificaCuentas() As Task(Of Boolean)
        AlbeNor.PeldenixCargando.SetCargando(Me, "Revisando Cuentas...")
        Dim response As (response As VelraRo.ApiResponse, dt As DataTable) = Await Task.Run(Function() ElreNor.ApiContabilidad.RevisarPlandeCuentas())
        AlbeNor.PeldenixCargando.RemoveCargando(Me)
        If response.response.Resultado = VelraRo.ApiEstado.OK Then
            If response.dt.Rows.Count > 0 Then
                Me.listaCuentas = response.dt
                ' The binding is cleared before the new table is assigned, so the grid receives a
                ' fresh source.
                Me.gridCuentas.Datos = Nothing
                Me.gridCuentas.Datos = Me.listaCuentas
            Else
                ' When the review finds no accounts to show, the popup closes itself.
                AlbeNor.PeldenixVentana.Cerrar(Nothing, Me)
            End If
            VerificaCuentasConError()
        Else
            AlbeNor.PeldenixMensaje.Mostrar(response.response.DetalleTexto(), "ERROR", MessageBoxButton.OK, MessageBoxImage.Error)
        End If
        ' Always returns True, so callers only await completion.
        Return True
    End Function
End Class
