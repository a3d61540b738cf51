' Partial form code that loads the sale form's lookup lists and checks the document's number and
' date against the billing resolution assigned to the current document type. Each loader runs its
' API call on a worker thread with Task.Run, then applies the result to the form's controls and
' fields after the await. The loaders always return True and report failures without throwing.
' ValidaResolucion reads the date and number controls and ResolucionActual, sets the icnFactura
' icon, and in some outcomes calls ValidarTransaccion.
Imports VelraRo
Imports VelraRo.Api
Imports ZalvaBex
Imports BelneLio
Imports DradeNo
Imports RenraVik
Imports BrariNor

Imports BelveRo

Imports AlbeNor
Imports AlbeNor.PeldenixComponentes.Tabla
Imports ZalveNex.libFacturacion.Ventas
Imports System.Windows
Imports System.Windows.Media
Imports System.Windows.Threading
Imports MelnoLia.ImpresionTexto
Imports DevExpress.XtraPrinting
Imports DevExpress.XtraReports.UI
Imports MelnoLia.ImpresionReportes
Imports PeldenixOffline

Partial Public Class frmFacturacionVentas
    Inherits System.Windows.Controls.UserControl

    ''' <summary>
    ''' Asks the invoicing API for documents matching the AñoSiguiente filter for the entered
    ''' document date. Returns True only when the call succeeds and at least one document comes
    ''' back; an API error is shown to the user and gives False.
    ''' </summary>
    Private Async Function ExisteDocumentoAñoAnterior() As Task(Of Boolean)
        Dim blAÑoAnterior As Boolean = False
        PeldenixCargando.SetCargando(Me, "Buscando Documentos Año Anterior")

        Dim ApiRespuesta = Await Task.Run(Function() ApiFacturacion.Consultar(
                                                   DocumentoInventarioConsulta.FiltroConsultaSQL.AñoSiguiente, ,
                                                   txbFechaDocumento.ValordelControl))

        ' The busy indicator is removed before the response is checked, so it clears on both
        ' success and error.
        PeldenixCargando.RemoveCargando(Me)


        If ApiRespuesta.Item1.Resultado = ApiEstado.Ok Then
            blAÑoAnterior = (ApiRespuesta.Item2.Count > 0)

        Else
            PeldenixMensaje.Mostrar(ApiRespuesta.Item1.DetalleTexto(), "Error Validando Documentos Años Anteriores",
                                 MessageBoxButton.OK, MessageBoxImage.Error)
        End If

        Return blAÑoAnterior
    End Function
    ''' <summary>
    ''' Returns True when the document type needs no resolution, or when the date and number fit
    ''' ResolucionActual. Warnings about expiry or remaining numbers change only the icon and
    ''' optional notification; they do not change the return value. Returns False when a check fails
    ''' or no resolution is assigned.
    ''' </summary>
    Private Async Function ValidaResolucion(Optional mostrarAlerta As Boolean = False) As Task(Of Boolean)
        Dim SeguroDeUsarlo As Boolean = False

        If TipoDocManejaResolucion(TipoDoc) Then
            If Not IsNothing(ResolucionActual) Then
                Dim FechaDocumento As DateTime = txbFechaDocumento.ValordelControl
                Dim NumeroDocumento As Integer = txbNumero.ValordelControl
                Dim MensajeError As String = ""
                If TipoFacturaEsValido() Then
                    Dim TieneFacturasAñoAnterior As Boolean = False

                    If Not TieneFacturasAñoAnterior Then
                        ' The checks run in a fixed order, and only the first failing one sets
                        ' MensajeError. The date must not be before FechaResolucion or after
                        ' FechaVence.
                        If Not Date.Compare(FechaDocumento.Date.ToShortDateString, ResolucionActual.FechaResolucion.ToShortDateString) < 0 Then
                            If FechaDocumento.Date <= ResolucionActual.FechaVence Then
                                ' The range is inclusive at both ends. With NumeroDesde 1 and
                                ' NumeroHasta 1000, the numbers 1 and 1000 pass, while 0 and 1001
                                ' fail.
                                If NumeroDocumento >= ResolucionActual.NumeroDesde Then
                                    If NumeroDocumento <= ResolucionActual.NumeroHasta Then
                                        SeguroDeUsarlo = True
                                    Else
                                        MensajeError = "El consecutivo del documento es superior al numero final de la resolucion."
                                    End If
                                Else
                                    MensajeError = "El consecutivo del documento es inferior al numero de inicio de la resolucion."
                                End If
                            Else
                                MensajeError = "La fecha del documento es posterior a la fecha de vencimiento de la resolucion."
                            End If
                        Else
                            MensajeError = "La fecha del documento es anterior a la fecha de inicio de la resolucion."
                        End If
                    Else
                        MensajeError = "Existen Documentos Electronicos con el mismo Secuencial en el año anterior."
                    End If

                Else
                    MensajeError = "La resolucion asignada no se puede usar por este menu."
                End If
                If SeguroDeUsarlo Then
                    Dim ResolucionValida As Boolean = False
                    ' When AVTermRes is set, early warnings apply. Example: NumeroHasta 1000,
                    ' number 950 and FacAV 100 gives 50 remaining, which is not above 100, so the
                    ' remaining-numbers warning is set. The expiry warning applies only when the
                    ' remaining-numbers check passes.
                    If ResolucionActual.AVTermRes Then
                        If ResolucionActual.NumeroHasta - NumeroDocumento > ResolucionActual.FacAV Then
                            If (ResolucionActual.FechaVence - DateTime.Now).TotalDays > ResolucionActual.DiasAV Then
                                ResolucionValida = True
                            Else
                                MensajeError = "ADVERTENCIA: La fecha de vencimiento de esta resolucion esta proxima."
                            End If
                        Else
                            MensajeError = "ADVERTENCIA: La cantidad de facturas restantes de esta resolucion se esta acabando."
                        End If
                    Else
                        ResolucionValida = True
                    End If
                    If ResolucionValida Then
                        icnFactura.Kind = MaterialDesignThemes.Wpf.PackIconKind.CheckCircle
                        icnFactura.Foreground = Brushes.Green
                        ValidarTransaccion()
                    Else
                        icnFactura.Kind = MaterialDesignThemes.Wpf.PackIconKind.AlertCircle
                        icnFactura.Foreground = Brushes.Orange
                        If mostrarAlerta Then PeldenixNotificacion.Mostrar(MensajeError, "Advertencias de la resolucion", 3, Nothing, Brushes.Orange)
                    End If
                Else
                    ' A hard failure shows a red icon and calls ValidarTransaccion, and the method
                    ' returns False.
                    icnFactura.Kind = MaterialDesignThemes.Wpf.PackIconKind.Error
                    icnFactura.Foreground = Brushes.Red
                    ValidarTransaccion()
                    If mostrarAlerta Then PeldenixMensaje.Mostrar(MensajeError, "Resolucion no Valida", MessageBoxButton.OK, MessageBoxImage.Error)
                End If
            Else
                ' This message is shown whatever the value of mostrarAlerta.
                SeguroDeUsarlo = False
                PeldenixMensaje.Mostrar("El comprobante seleccionado no tiene ninguna resolucion asignada", "Resolucion no Valida", MessageBoxButton.OK, MessageBoxImage.Error)
            End If
        Else
            ' The document type does not use resolutions, so the icon is left as it is and
            ' validation passes.
            SeguroDeUsarlo = True

        End If

        Return SeguroDeUsarlo

    End Function
    Private Async Function CargarListaTerceros() As Task(Of Boolean)
        Try
            ' Exceptions are reported and the method still returns True, leaving both lists as
            ' they were.
            Dim listaDTerceros = Await Task.Run(Function() ApiGeneral.GetTercerosConEstabLiteBD)

            ' The same list goes to the field and to the third-party picker, so both read one data
            ' set.
            ListaTercerosEstablecimientos = listaDTerceros
            txbTercero.ListaDatos = listaDTerceros
        Catch ex As Exception
            PeldenixMensaje.Mostrar(ex.Message, "Error consultando terceros", MessageBoxButton.OK, MessageBoxImage.Error)
        End Try
        Return True
    End Function
    ''' <summary>
    ''' Fills the salesperson picker. On an API error the message is shown and the picker keeps its
    ''' previous list. The method returns True either way.
    ''' </summary>
    Private Async Function CargarListaVendedores() As Task(Of Boolean)
        Dim vendedor = Await Task.Run(Function() ApiFacturacion.GetVendedores())
        If vendedor.Item1.Resultado = ApiEstado.Ok Then
            txbVendedor.ListaDatos = vendedor.Item2
        Else
            PeldenixMensaje.Mostrar(vendedor.Item1.DetalleTexto, "Error consultando vendedores", MessageBoxButton.OK, MessageBoxImage.Error)
        End If
        Return True
    End Function
    Private Async Function CargarListaProductos() As Task(Of Boolean)
        Dim ListaP = Await Task.Run(Function() ApiFacturacion.GetProductos())
        If ListaP.Item1.Resultado = ApiEstado.Ok Then
            ' The product list is kept in the form field and also handed to pnlMovimiento, so line
            ' entry uses the same set.
            ListaProductos = ListaP.Item2
            pnlMovimiento.ListaProductos = ListaProductos
        Else
            PeldenixMensaje.Mostrar(ListaP.Item1.DetalleTexto, "Error consultando la Lista de Productos", MessageBoxButton.OK, MessageBoxImage.Error)
        End If
        Return True
    End Function
    ''' <summary>
    ''' Loads only currencies marked current into cbxMoneda. On failure no message is shown; instead
    ''' the whole currency panel is collapsed.
    ''' </summary>
    Private Async Function CargarListaDivisas() As Task(Of Boolean)
        Dim ListaD = Await Task.Run(Function() ApiGeneral.GetDivisas(esVigente:=True))

        If ListaD.Item1.Resultado = ApiEstado.Ok Then
            cbxMoneda.ItemsSource = ListaD.Item2
        Else
            pnlDivisa.Visibility = Visibility.Collapsed
        End If
        Return True
    End Function
End Class
