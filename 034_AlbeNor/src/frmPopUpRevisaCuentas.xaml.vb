' Shows a table of accounts in a grid, highlights rows whose TieneError column is true, and lets
' the user filter by error or non-error rows and start a repair. The caller fills listaCuentas
' before the control loads. The Loaded handler adds the highlight rule, binds the table and
' enables the repair button only when an error row exists. Repair calls
' ApiContabilidad.RepararPlanDeCuentas off the UI thread, then re-runs the account check, which
' rebinds the grid with the returned rows or calls PeldenixVentana.Cerrar when none come back.
Imports System.Windows
Imports System.Windows.Media
Imports DevExpress.Xpf.Grid
Imports VelraRo
Imports ElreNor

Public Class frmPopUpRevisaCuentas
    Public Property listaCuentas As New DataTable
    ''' <summary>
    ''' Set after the first load. It keeps a repeated WPF Loaded event from adding a second format
    ''' condition, and it keeps FiltrarLista from acting while the checkboxes change during setup.
    ''' </summary>
    Private cargoForm As Boolean

    Private Sub UserControl_Loaded(sender As Object, e As RoutedEventArgs)
        If cargoForm = False Then
            CrearCondicionesGrilla()
            gridCuentas.Datos = listaCuentas
            VerificaCuentasConError()
            cargoForm = True
        End If
    End Sub

    Private Sub BtnSalir_Click(sender As Object, e As RoutedEventArgs)
        PeldenixVentana.Cerrar(Nothing, Me)
    End Sub

    Public Sub CrearCondicionesGrilla()
        Dim CondicionCuentasConError As New FormatCondition() With {
            .ApplyToRow = True,
            .Expression = "[TieneError] = True",
            .Format = New DevExpress.Xpf.Core.ConditionalFormatting.Format() With {
                .FontWeight = FontWeights.Bold,
                .Background = Brushes.LightCoral
            }
        }
        ' The rule sits on the grid, so it still applies after VerificaCuentas swaps the data
        ' source.
        gridCuentas.FormatoCondiciones.Add(CondicionCuentasConError)
    End Sub

    Private Sub chbTieneError_CambiaSeleccion(sender As Object, e As EventArgs)
        FiltrarLista()
    End Sub

    ''' <summary>
    ''' Builds an OR of the checked options. With both checked the filter is "([TieneError] == True)
    ''' OR ([TieneError] == False)", which matches every row. With neither checked it becomes
    ''' "(False)", which hides all rows instead of clearing the filter.
    ''' </summary>
    Private Sub FiltrarLista()
        If cargoForm Then
            Dim filtro As String = ""
            If chbTieneError.Seleccionado Then
                If String.IsNullOrWhiteSpace(filtro) = False Then
                    filtro &= " OR "
                End If
                filtro &= "([TieneError] == True)"
            End If
            If chbAdvertencia.Seleccionado Then
                If String.IsNullOrWhiteSpace(filtro) = False Then
                    filtro &= " OR "
                End If
                filtro &= "([TieneError] == False)"
            End If
            If String.IsNullOrWhiteSpace(filtro) Then filtro = "(False)"
            gridCuentas.grid.FilterString = filtro.Trim
        End If
    End Sub

    Private Sub VerificaCuentasConError()
        ' This uses DataTable.Select on the bound table, not the grid, so the result ignores the
        ' current grid filter.
        If listaCuentas.Select("TieneError = True").Length > 0 Then
            btnReparar.IsEnabled = True
        Else
            btnReparar.IsEnabled = False
        End If
    End Sub

    Private Async Sub btnReparar_Click(sender As Object, e As RoutedEventArgs)
        Dim msj As MessageBoxResult = PeldenixMensaje.Mostrar("Este proceso repara las cuentas." & vbNewLine &
                 "Esto puede demorar de uno a varios minutos dependiendo de la cantidad de cuentas.",
                 "Confirmacion de Proceso",
                 MessageBoxButton.OKCancel, MessageBoxImage.Question)
        If msj <> MessageBoxResult.OK Then
            Exit Sub
        End If

        PeldenixCargando.SetCargando(Me, "Reparando Cuentas...")
        ' Running the API call through Task.Run keeps the UI thread free while the loading overlay
        ' is shown.
        Dim rp As ApiResponse = Await Task.Run(Function()
                                                   Return ApiContabilidad.RepararPlanDeCuentas()
                                               End Function)
        PeldenixCargando.RemoveCargando(Me)
        If rp.Resultado = ApiEstado.Ok Then
            PeldenixMensaje.Mostrar(rp.ObjetoRes, "Mensaje",
                                 MessageBoxButton.OK, MessageBoxImage.Information)
            ' Re-checks the accounts so the grid and button reflect the repair.
            Await VerificaCuentas()
        Else
            PeldenixMensaje.Mostrar(rp.DetalleTexto, "ERROR", MessageBoxButton.OK, MessageBoxImage.Error)
        End If
    End Sub

    Private Async Function VerificaCuentas() As Task(Of Boolean)
        PeldenixCargando.SetCargando(Me, "Revisando Cuentas...")
        Dim res = Await Task.Run(Function()
                                     Return ApiContabilidad.RevisarPlandeCuentas()
                                 End Function)
        PeldenixCargando.RemoveCargando(Me)

        If res.Item1.Resultado = ApiEstado.Ok Then
            ' An empty result means nothing is left to review. In that case listaCuentas is not
            ' replaced, so the next line evaluates the previous table.
            If res.Item2.Rows.Count > 0 Then
                listaCuentas = res.Item2
                gridCuentas.Datos = Nothing
                gridCuentas.Datos = listaCuentas
            Else
                PeldenixVentana.Cerrar(Nothing, Me)
            End If
            VerificaCuentasConError()
        Else
            PeldenixMensaje.Mostrar(res.Item1.DetalleTexto, "ERROR", MessageBoxButton.OK, MessageBoxImage.Error)
        End If
        ' Returns True on every path, including when the check fails.
        Return True
    End Function
End Class
