' Checks a third party's open receivables or payables and flags the overdue ones in the invoicing
' form. The async Sub runs the lookup on a worker thread through the Function overload, which
' reads the IdTercero value back out of the filter array and calls the API. Back on the UI thread,
' it totals every balance and keeps the items whose due date is before the working date. It then
' sets labels, button colors, the warning label and TimerFacturaVencidas, and updates the shared
' SaldoCartera and tieneFacturasVencidas fields.
Imports DevExpress.Charts.Native
Imports Newtonsoft.Json
Imports VelraRo
Imports PeldenixApiConstantes
Imports ElreNor
Imports BrariNor.Ubicaciones
Imports ZalvaBex
Imports RenraVik
Imports PeldenixOffline
Imports AlbeNor
Imports AlbeNor.BasicForm

Partial Public Class frmFacturacionVentas
    Inherits System.Windows.Controls.UserControl

#Region "VALIDAR FACTURAS"

    Private Async Sub ValidarFacturasVencidas(Tercero As Long, Optional Establecimiento As Integer = 0)
        If Me.TipoDoc <> "NA" Then
            ' "VE" and "DV" documents query category "C"; every other type except "NA" queries
            ' "P".
            Dim TipoCategoria = If(Me.TipoDoc = "VE" Or Me.TipoDoc = "DV", "C", "P")
            ' Task.Run moves the API call off the UI thread, and Await resumes where the controls
            ' below can be set.
            Dim vencidasCliente = Await Task.Run(Function()
                                                     Dim Filtros As ClassFiltro() = {New ClassFiltro() With {.Propiedad = NameOf(FiltroCuentasCobrar.IdTercero), .Filtro = Tercero}}
                                                     Return ValidarFacturasVencidas(TipoCategoria, Filtros)
                                                 End Function)

            'LISTA TODAS LAS FACTURAS VCENIDAS PARA SUMAR EL TOTAL
            Dim countCarteraVencida As New List(Of ValidarFacturasVencidas)()

            ' On an API error, the labels and flags keep their previous values, but the cartera
            ' border is still shown below.
            If vencidasCliente.Item1.Resultado = ApiEstado.OK Then

                If vencidasCliente.Item2.Count > 0 Then
                    'actualiza el saldo de cartera y el numero de cuentaas x cobrar siempre
                    SaldoCartera = vencidasCliente.Item2.Sum(Function(c) c.SaldoFinal)
                    lbSaldoCartera.Text = SaldoCartera.ToString("$#,##0.00")
                    lbNumCuentasCobrar.Text = vencidasCliente.Item2.Count

                    For Each item In vencidasCliente.Item2
                        ' Only the date parts are compared, so an item due on the working date
                        ' itself is not overdue. Example: due on the 10th with a working date of
                        ' the 11th gives -1, so the item is counted.
                        Dim menor = Date.Compare(item.FechaVence.Date, Parametros.FechaTrabajo.Date)

                        If menor < 0 Then
                            countCarteraVencida.Add(item)
                        End If
                    Next
                Else
                    ' With an empty list, countCarteraVencida also stays empty, so the Else branch
                    ' below resets the overdue labels and colors too.
                    tieneFacturasVencidas = False
                    SaldoCartera = 0
                    lbSaldoCartera.Text = "$0.00"
                    lbNumCuentasCobrar.Text = "0"
                End If

                If countCarteraVencida.Count > 0 Then
                    lbTotalCarteraVencida.Text = countCarteraVencida.Sum(Function(c) c.SaldoFinal).ToString("$#,##0.00")
                    lbNumFacturasVencidas.Text = countCarteraVencida.Count
                    tieneFacturasVencidas = True
                    btnVerCliente.Background = System.Windows.Media.Brushes.Red
                    pknTercero.Foreground = Brushes.White
                    lbFacturasVencidas.Visibility = Visibility.Visible
                    TimerFacturaVencidas.Start()
                Else
                    lbTotalCarteraVencida.Text = "$0.00"
                    lbNumFacturasVencidas.Text = "0"
                    tieneFacturasVencidas = False
                    btnVerCliente.Background = System.Windows.Media.Brushes.White
                    pknTercero.Foreground = Brushes.DodgerBlue
                    lbFacturasVencidas.Visibility = Visibility.Collapsed
                    TimerFacturaVencidas.Stop()
                End If

            Else
                PeldenixMensaje.Mostrar(vencidasCliente.Item1.DetalleTexto(), "Error", Windows.MessageBoxButton.OK, Windows.MessageBoxImage.[Error])
            End If


            borderCartera.Visibility = Visibility.Visible
            pnlCupo.Visibility = If(TipoDoc = "VE" Or TipoDoc = "DV", Visibility.Visible, Visibility.Collapsed)
        End If
    End Sub

    ''' <summary>
    ''' Overdue invoices of category CobrarOPagar ("C" receivable, "P" payable) for the third party
    ''' of the IdTercero filter.
    ''' </summary>
    Private Function ValidarFacturasVencidas(CobrarOPagar As String, Filtros As ClassFiltro()) As (res As ApiResponse, listfacturasvencidas As List(Of ValidarFacturasVencidas))
        ' First throws if no IdTercero filter is present; any other filters are ignored.
        Dim Tercero = Filtros.First(Function(f) f.Propiedad = NameOf(FiltroCuentasCobrar.IdTercero)).Filtro
        Return ApiFacturacion.ValidarFacturasVencidasTercero(Tercero, CobrarOPagar)
    End Function

#End Region

End Class

''' <summary>
''' One filter of a query: the name of the property filtered and its value.
''' </summary>
Public Class ClassFiltro
    Public Property Propiedad As String
    ''' <summary>
    ''' Object, so it carries the boxed Long third-party id passed in by ValidarFacturasVencidas.
    ''' </summary>
    Public Property Filtro As Object
End Class

''' <summary>
''' Fields the receivables queries filter by.
''' </summary>
Public Class FiltroCuentasCobrar
    Public Property IdTercero As Long
End Class
