' Handles three button actions of the bank reconciliation form: loading a saved reconciliation
' picked from a search grid, running the automatic matching passes, and importing the previous
' month's unreconciled account entries. Each handler fetches data through ApiConciliacion on a
' background task, then works on the UI thread with the shared ConciliacionActual state and the
' form's grids. Loading replaces ConciliacionActual and AuditoriaConciliacion before the form
' refresh calls run. Importing appends to ConciliacionActual, so it expects a reconciliation to be
' set already.
Imports System.Threading
Imports System.Windows
Imports System.Windows.Controls
Imports Newtonsoft.Json
Imports VelraRo
Imports PeldenixApiConciliacionBancaria
Imports AlbeNor
Imports AlbeNor.PeldenixBusqueda

Partial Public Class frmCrearConciliacionBancaria
    Inherits UserControl

    ''' <summary>
    ''' The busy overlay is removed as soon as the query returns; if the result is not OK the
    ''' handler ends without any message.
    ''' </summary>
    Private Async Sub btnBuscar_Click(sender As Object, e As RoutedEventArgs)
        SetCargando(Me, "Cargando Conciliaciones...")
        Dim consulta = Await Task.Run(Function() ApiConciliacion.GetConciliados(0, "", 0, True))
        RemoveCargando(Me)
        If consulta.Item1.Resultado = ApiEstado.OK Then
            Dim datos As List(Of ConciliacionBancaria) = consulta.Item2

            If datos.Count > 0 Then
                Dim listaConciliacionGrilla = New ListaColumnaGrilla From {
                    New ColumnaGrilla With {.Dato = "NumConcilia", .Titulo = "Numero", .TipoDato = TipoDatoGrilla.Texto, .Alineacion = HorizontalAlignment.Right},
                    New ColumnaGrilla With {.Dato = "NombreMes", .Titulo = "mes", .TipoDato = TipoDatoGrilla.Texto, .Alineacion = HorizontalAlignment.Center, .AlineacionHeader = HorizontalAlignment.Center},
                    New ColumnaGrilla With {.Dato = "Cuenta", .Titulo = "Cuenta", .TipoDato = TipoDatoGrilla.Numero, .Alineacion = HorizontalAlignment.Center, .AlineacionHeader = HorizontalAlignment.Center},
                    New ColumnaGrilla With {.Dato = "NombreCuenta", .Titulo = "Nombre Cuenta", .TipoDato = TipoDatoGrilla.Numero},
                    New ColumnaGrilla With {.Dato = "Detalle", .Titulo = "Detalle", .AutoAncho = True},
                   New ColumnaGrilla With {.Dato = "Estado", .Titulo = "Estado", .TipoDato = TipoDatoGrilla.Texto, .Alineacion = HorizontalAlignment.Center}
    }
                ' The search dialog returns the NumConcilia value of the chosen row, or Nothing
                ' when the user closes it without choosing.
                Dim concilia = AbrirBusqueda(datos, listaConciliacionGrilla, Nothing, "Buscar Conciliaciones", Nothing, "NumConcilia", False, 0)
                If Not IsNothing(concilia) Then
                    Dim numeroConc = concilia.ToString
                    ' The key is compared as a string, and First expects a match, which holds
                    ' while the key comes from the same list shown in the dialog.
                    Dim conciliacion As ConciliacionBancaria = datos.First(Function(x) x.NumConcilia = numeroConc)

                    Await Task.Run(Sub()
                                       ' Espera a que se carguen los datos
                                       Thread.Sleep(100)
                                   End Sub)

                    ' When stored data exists, the working reconciliation and its audit list are
                    ' rebuilt from the saved JSON, and NumConcilia is taken from the stored record
                    ' rather than from the JSON. Otherwise the refresh below works on whatever
                    ' ConciliacionActual already held.
                    If Not conciliacion.DatosConciliacion Is Nothing Then
                        Dim datosBase = conciliacion.DatosConciliacion
                        Dim conciliabanco = JsonConvert.DeserializeObject(Of ConciliacionBancaria)(datosBase.JsonConcilia)
                        Me.AuditoriaConciliacion = JsonConvert.DeserializeObject(Of List(Of ConciliacionAuditoria))(datosBase.JsonAuditoria)
                        Me.ConciliacionActual = conciliabanco
                        Me.ConciliacionActual.NumConcilia = datosBase.NumConcilia
                    End If

                    ' Refresh order: apply the reconciliation to the form, save it to disk,
                    ' recompute unreconciled totals, update the name, then enable the buttons.
                    SetConciliacion()
                    SalvarDatosConciliacionADisco()
                    AgregarSumasTotalesNoCociliadas()
                    NombreConciliacion()
                    HabilitarBotones()
                    HabilitarAutoConcilia()
                End If

            Else
                PeldenixMensaje.Mostrar("No existen concilicaciones guardadas", "Información", MessageBoxButton.OK, MessageBoxImage.Information)
            End If
        End If

    End Sub

    ''' <summary>
    ''' Only the count returned by the combined pass decides which message is shown; the two earlier
    ''' passes do not affect it.
    ''' </summary>
    Private Async Sub btnAuto_Click(sender As Object, e As RoutedEventArgs)
        SetCargando(Me, "Conciliando Automaticamente...")

        Try
            Await Task.Run(Sub()
                               ' Espera a que se carguen los datos
                               Thread.Sleep(300)
                           End Sub)
            ' These passes run on the UI thread after the await, so the busy overlay stays up
            ' until BuscarConciliacionesCombinadas returns.
            LimpiarListaNoConciliadas()
            ConciliarPorMontoyFecha()
            ConciliarPorReferenciaExacta()

            Dim coincidencias = BuscarConciliacionesCombinadas()

            RemoveCargando(Me)

            If Not coincidencias Is Nothing AndAlso coincidencias.Count > 0 Then
                PeldenixMensaje.Mostrar("Proceso Terminado Correctamente", "Información", MessageBoxButton.OK, MessageBoxImage.Information)
            Else
                PeldenixMensaje.Mostrar("Proceso Terminado sin coincidencias", "Información", MessageBoxButton.OK, MessageBoxImage.Information)
            End If
        Catch ex As Exception
            ' The overlay is also removed here, so an exception from any pass does not leave the
            ' form blocked.
            RemoveCargando(Me)

            PeldenixMensaje.Mostrar($"Ocurrió un error: {ex.Message}")
        End Try

    End Sub

    Private Async Sub btnImportAuxsinconciliar_Click(sender As Object, e As RoutedEventArgs)

        ' The month must be 2 to 12, so the previous month is 1 to 11; for example, month 5 reads
        ' month 4. A month of 1 gets the same message as no month chosen.
        If Me.cbxCodigoMes.ValordelControl > 1 AndAlso Me.cbxCodigoMes.ValordelControl < 13 Then
            Dim codigoMesAnterior As Integer = Me.cbxCodigoMes.ValordelControl - 1
            ' An empty account code, or a failed API result, ends the handler silently and skips
            ' the totals.
            If Not Me.txbCodigoCuenta.ValordelControl = "" Then
                Dim codigoCuenta As String = Me.txbCodigoCuenta.ValordelControl

                Dim res = Await Task.Run(Function() ApiConciliacion.GetConciliados(1, codigoCuenta, codigoMesAnterior))

                If res.Item1.Resultado = ApiEstado.OK Then
                    Dim conciliaciones = res.Item2
                    ' Only the first reconciliation returned for that account and month is used.
                    Dim conciliacion = conciliaciones.FirstOrDefault()
                    If Not conciliacion Is Nothing AndAlso Not conciliacion.DatosConciliacion Is Nothing Then
                        Dim datosBase = conciliacion.DatosConciliacion
                        Dim conciliabanco = JsonConvert.DeserializeObject(Of ConciliacionBancaria)(datosBase.JsonConcilia)

                        ' Only entries whose CodigoMes equals the previous month are kept, and
                        ' they are appended as they are to the current list.
                        Dim noConciliados = conciliabanco.ListaNoConciliaCuenta.Where(Function(c) c.CodigoMes = codigoMesAnterior).ToList()
                        Dim cantidad = noConciliados.Count
                        If cantidad > 0 Then
                            Me.ConciliacionActual.ListaNoConciliaCuenta.AddRange(noConciliados)
                            PeldenixMensaje.Mostrar($"Se Adicionaron {cantidad} Registro a los no conciliados", "Información", MessageBoxButton.OK, MessageBoxImage.Information)
                            ' Datos is reassigned and then refreshed so the grid shows the
                            ' appended rows.
                            Me.gridNoConciliadasCuentas.Datos = Me.ConciliacionActual.ListaNoConciliaCuenta
                            Me.gridNoConciliadasCuentas.RefrescarDatos()
                        Else
                            PeldenixMensaje.Mostrar("NO se encontraron registros del mes anterior para adicionar.", "Información", MessageBoxButton.OK, MessageBoxImage.Information)
                        End If

                    Else
                        PeldenixMensaje.Mostrar("NO se encontraron registros del mes anterior para adicionar.", "Información", MessageBoxButton.OK, MessageBoxImage.Information)
                    End If
                    ' Totals are recomputed whenever the API answered OK, even if nothing was
                    ' added.
                    Me.AgregarSumasTotalesNoCociliadas()

                End If
            End If
        Else
            PeldenixMensaje.Mostrar("Falta elegir el mes de Conciliación.", "Información", MessageBoxButton.OK, MessageBoxImage.Information)

        End If
    End Sub

End Class
