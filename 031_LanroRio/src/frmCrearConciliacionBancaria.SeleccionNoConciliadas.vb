' Handles the selection step of building a bank reconciliation. Double-clicking rows in the
' unreconciled ledger and bank grids toggles them into or out of the current reconciliation
' number. Only one direction is allowed at a time, incoming ("E") or outgoing ("S"), and the first
' row picked decides which. After each toggle CalcularSumas totals the selected amounts on both
' sides and colours and enables the reconcile button from those totals. The shared field _SumaTipo
' links these steps: the first selection sets it, and it is cleared once both totals fall to zero.
' The working reconciliation can also be saved to ArchivoBackup as indented JSON, deleted, or
' reloaded from it.
Imports System.Windows.Controls
Imports System.Windows.Controls.Primitives
Imports System.Windows.Media
Imports DevExpress.Mvvm.Native
Imports DevExpress.Xpf.Grid
Imports PeldenixApiConciliacionBancaria
Imports VelraRo
Imports ElreNor
Imports MelnoLia
Imports AlbeNor
Imports System.IO
Imports Newtonsoft.Json


Partial Public Class frmCrearConciliacionBancaria
    Inherits UserControl

    ''' <summary>
    ''' Toggles every selected ledger row, not just the double-clicked one, looking each one up in
    ''' ListaNoConciliadasCuentas by Comprobante.
    ''' </summary>
    Private Sub gridNoConciliadasCuentas_DobleClick(sender As Object, e As DevExpress.Xpf.Grid.RowDoubleClickEventArgs)
        If ListaNoConciliadasCuentas.Count > 0 Then
            Dim ListaSelecCta As IList(Of GridRowInfo) = gridNoConciliadasCuentas.GetItemsSeleccionados()
            For Each cta As GridRowInfo In ListaSelecCta
                Dim RegistroSelecCta As ListaConciliacionBancaria = cta.Row

                ' With no direction fixed yet, the first row sets it: a positive ValorEntra gives
                ' "E", and anything else gives "S", including a zero ValorEntra.
                If _SumaTipo = "" Then
                    ' First throws if no list item has this Comprobante. With duplicate
                    ' Comprobante values, only the first match is read and toggled.
                    If ListaNoConciliadasCuentas.First(Function(x) x.Comprobante = RegistroSelecCta.Comprobante).ValorEntra > 0 Then
                        _SumaTipo = "E"
                    Else
                        _SumaTipo = "S"
                    End If
                End If
                ' Rows on the other side are skipped. For example, once "E" is fixed by a row with
                ' ValorEntra 100, a row with only ValorSale 40 stays unselected until both totals
                ' return to zero.
                If _SumaTipo = "E" Then
                    If ListaNoConciliadasCuentas.First(Function(x) x.Comprobante = RegistroSelecCta.Comprobante).ValorEntra > 0 Then
                        If ListaNoConciliadasCuentas.First(Function(x) x.Comprobante = RegistroSelecCta.Comprobante).Seleccionado Then
                            ListaNoConciliadasCuentas.First(Function(x) x.Comprobante = RegistroSelecCta.Comprobante).Seleccionado = False
                            ListaNoConciliadasCuentas.First(Function(x) x.Comprobante = RegistroSelecCta.Comprobante).NumeroConciliacion = Nothing
                        Else
                            ListaNoConciliadasCuentas.First(Function(x) x.Comprobante = RegistroSelecCta.Comprobante).Seleccionado = True
                            ListaNoConciliadasCuentas.First(Function(x) x.Comprobante = RegistroSelecCta.Comprobante).NumeroConciliacion = _NumConcilia
                        End If
                    End If
                Else
                    If ListaNoConciliadasCuentas.First(Function(x) x.Comprobante = RegistroSelecCta.Comprobante).ValorSale > 0 Then
                        If ListaNoConciliadasCuentas.First(Function(x) x.Comprobante = RegistroSelecCta.Comprobante).Seleccionado Then
                            ListaNoConciliadasCuentas.First(Function(x) x.Comprobante = RegistroSelecCta.Comprobante).Seleccionado = False
                            ListaNoConciliadasCuentas.First(Function(x) x.Comprobante = RegistroSelecCta.Comprobante).NumeroConciliacion = Nothing
                        Else
                            ListaNoConciliadasCuentas.First(Function(x) x.Comprobante = RegistroSelecCta.Comprobante).Seleccionado = True
                            ListaNoConciliadasCuentas.First(Function(x) x.Comprobante = RegistroSelecCta.Comprobante).NumeroConciliacion = _NumConcilia
                        End If
                    End If
                End If
            Next

            ' Reassigning the list and refreshing makes the grid show the new Seleccionado and
            ' NumeroConciliacion values.
            gridNoConciliadasCuentas.Datos = ListaNoConciliadasCuentas
            gridNoConciliadasCuentas.RefrescarDatos()
        End If
        ' Runs even when the list is empty, so the totals and button state are always recomputed.
        CalcularSumas()
        HabilitarAutoConcilia()

    End Sub
    ''' <summary>
    ''' Stores both selected totals in _SumaSelecAux and _SumaSelecBancos, shows them as currency,
    ''' and switches between the green, enabled reconcile state and the white, disabled one. Any
    ''' exception is swallowed, leaving the previous display in place.
    ''' </summary>
    Private Sub CalcularSumas()
        Try
            _SumaSelecAux = SumaSelecAux()
            _SumaSelecBancos = SumaSelecBanco()
            lbSumaNoSelecAux.Text = FormatCurrency(_SumaSelecAux)
            lbSumaNoSelecBancos.Text = FormatCurrency(_SumaSelecBancos)
            If _SumaSelecAux = _SumaSelecBancos AndAlso (_SumaSelecAux And _SumaSelecBancos) > 0 Then
                pnlNoSelecAux.Background = Brushes.LightGreen
                pnlNoSelecBancos.Background = Brushes.LightGreen
                btnConciliar.Background = Brushes.Green
                pknConciliar.Foreground = Brushes.White
                lbConciliar.Foreground = Brushes.White
                btnConciliar.IsEnabled = True
            Else
                pnlNoSelecAux.Background = Brushes.White
                pnlNoSelecBancos.Background = Brushes.White
                btnConciliar.Background = Brushes.White
                pknConciliar.Foreground = Brushes.Green
                lbConciliar.Foreground = Brushes.Green
                btnConciliar.IsEnabled = False
            End If

            ' Clearing the direction here lets the next double-click choose "E" or "S" afresh.
            If _SumaSelecAux = 0 And _SumaSelecBancos = 0 Then _SumaTipo = ""
        Catch ex As Exception

        End Try
    End Sub
    ''' <summary>
    ''' Sums the selected ledger rows on the current side. For example, under "E", selected
    ''' ValorEntra values 100 and 50 give 150. When _SumaTipo is empty, ValorSale is summed.
    ''' </summary>
    Private Function SumaSelecAux() As Decimal
        Dim ValorSumaTotal As Decimal = 0

        If _SumaTipo = "E" Then
            ValorSumaTotal = ListaNoConciliadasCuentas.Where(Function(z) z.Seleccionado).Sum(Function(x) x.ValorEntra)
        Else
            ValorSumaTotal = ListaNoConciliadasCuentas.Where(Function(z) z.Seleccionado).Sum(Function(x) x.ValorSale)
        End If

        Return ValorSumaTotal
    End Function
    ''' <summary>
    ''' Same rule as SumaSelecAux, applied to the bank list, so both totals always compare like with
    ''' like.
    ''' </summary>
    Private Function SumaSelecBanco() As Decimal
        Dim ValorSumaTotal As Decimal = 0
        If _SumaTipo = "E" Then
            ValorSumaTotal = ListaNoConciliadasBancos.Where(Function(z) z.Seleccionado).Sum(Function(x) x.ValorEntra)
        Else
            ValorSumaTotal = ListaNoConciliadasBancos.Where(Function(z) z.Seleccionado).Sum(Function(x) x.ValorSale)
        End If

        Return ValorSumaTotal
    End Function
    Private Sub SalvarDatosConciliacionADisco()
        Try
            ' GetConciliacion is called first so that ConciliacionActual holds the screen's
            ' current state before it is serialized.
            GetConciliacion()

            ' Serializar el objeto a un json
            Dim json As String = JsonConvert.SerializeObject(ConciliacionActual, Formatting.Indented)
            EscribirArchivoJson(json)

            AlertSave("OK", Nothing)

        Catch ex As Exception
            ' Catches the exception rethrown by EscribirArchivoJson and shows its message to the
            ' user.
            AlertSave("ERROR", $"Error al guardar en disco los archivos.{vbCrLf}{ex.Message}")

        End Try
    End Sub
    Private Sub EscribirArchivoJson(json As String)
        Try
            ' Deleting first makes the append-mode writer below produce a file containing only
            ' this JSON.
            If File.Exists(ArchivoBackup) Then File.Delete(ArchivoBackup)
            Dim sw As New StreamWriter(ArchivoBackup, True)
            sw.WriteLine(json)
            sw.Flush()
            sw.Close()
        Catch ex As Exception
            ' Rethrows so that the caller reports the failure instead of showing success.
            Throw
        End Try
    End Sub
    ''' <summary>
    ''' Errors are ignored, so a file that cannot be removed stays on disk silently.
    ''' </summary>
    Private Sub EliminarArchivoJson()
        Try
            If File.Exists(ArchivoBackup) Then File.Delete(ArchivoBackup)
        Catch ex As Exception

        End Try

    End Sub
    Public Sub CargarListaDesdeJSON()
        Try
            Dim jsonLeido As ConciliacionBancaria
            If File.Exists(ArchivoBackup) Then
                Dim json As String = File.ReadAllText(ArchivoBackup)

                jsonLeido = JsonConvert.DeserializeObject(Of ConciliacionBancaria)(json)


                If jsonLeido IsNot Nothing Then
                    ' A saved draft is only taken if it belongs to the logged-in company and to
                    ' the year of the working date. Otherwise ConciliacionActual keeps whatever it
                    ' already held.
                    If jsonLeido.Empresa = Parametros.EmpresaIngreso.Codigo And jsonLeido.Año = Parametros.FechaTrabajo.Year Then
                        ConciliacionActual = jsonLeido
                    End If
                End If
            Else
                ' With no backup file, a fresh empty reconciliation is loaded instead.
                ConciliacionActual = New ConciliacionBancaria
            End If

            ' Pushes ConciliacionActual onto the screen and then refreshes which buttons are
            ' enabled.
            SetConciliacion()

            HabilitarBotones()
        Catch ex As Exception
            ' UserControl_Loaded ran Limpiar first, so the screen is reset; the user is told the draft
            ' could not be read.
            PeldenixMensaje.Mostrar(ex.Message, "Error leyendo la conciliación guardada en disco", MessageBoxButton.OK, MessageBoxImage.Error)
        End Try

    End Sub

    Private Sub NombreConciliacion()
        ' Builds the title from the chosen month and account. If either is missing, only the
        ' generic title is shown.
        Dim NombreMes As CodigoNombreTipo = Parametros.ListaMeses.Where(Function(m) m.Codigo = cbxCodigoMes.ValordelControl).FirstOrDefault
        Dim Codigo As PlanDeCuentas = txbCodigoCuenta.ItemSeleccionado
        If NombreMes IsNot Nothing AndAlso Codigo IsNot Nothing Then
            lbNameConciliacion.Text = $"Conciliación Bancaria SAMIT SQL del Mes: {NombreMes.Nombre} Cuenta: {Codigo.Codigo}-{Codigo.NombreCuenta}"
        Else
            lbNameConciliacion.Text = "Conciliación Bancaria SAMIT SQL"
        End If

    End Sub

    ''' <summary>
    ''' Works like the ledger handler, but reads and changes the grid's row object directly instead
    ''' of looking it up by Comprobante.
    ''' </summary>
    Private Sub gridNoConciliadasBancos_DobleClick(sender As Object, e As DevExpress.Xpf.Grid.RowDoubleClickEventArgs)
        If ListaNoConciliadasBancos.Count > 0 Then
            Dim ListaSelecCta As IList(Of GridRowInfo) = gridNoConciliadasBancos.GetItemsSeleccionados()
            For Each cta As GridRowInfo In ListaSelecCta
                Dim RegistroSelecCta As ListaConciliacionBancaria = cta.Row

                ' The direction is shared with the ledger grid, so whichever grid is clicked first
                ' fixes "E" or "S" for both.
                If _SumaTipo = "" Then
                    If RegistroSelecCta.ValorEntra > 0 Then
                        _SumaTipo = "E"
                    Else
                        _SumaTipo = "S"
                    End If
                End If

                If _SumaTipo = "E" Then
                    If RegistroSelecCta.ValorEntra > 0 Then
                        If RegistroSelecCta.Seleccionado Then
                            RegistroSelecCta.Seleccionado = False
                            RegistroSelecCta.NumeroConciliacion = Nothing
                        Else
                            RegistroSelecCta.Seleccionado = True
                            RegistroSelecCta.NumeroConciliacion = _NumConcilia
                        End If
                    End If
                Else
                    If RegistroSelecCta.ValorSale > 0 Then
                        If RegistroSelecCta.Seleccionado Then
                            RegistroSelecCta.Seleccionado = False
                            RegistroSelecCta.NumeroConciliacion = Nothing
                        Else
                            RegistroSelecCta.Seleccionado = True
                            RegistroSelecCta.NumeroConciliacion = _NumConcilia
                        End If
                    End If
                End If

            Next

            ' Reassigning ListaNoConciliadasBancos to the grid and refreshing it shows the toggled
            ' state, and the totals are then recomputed.
            gridNoConciliadasBancos.Datos = ListaNoConciliadasBancos
            gridNoConciliadasBancos.RefrescarDatos()
        End If
        CalcularSumas()
        HabilitarAutoConcilia()
    End Sub

End Class
