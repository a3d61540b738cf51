' Income voucher entry logic: choosing a voucher type, then checking a typed document number
' against the accounting API, with API calls run on background threads. A type change stores the
' voucher in both comprobanteSeleccionado and ComprobanteActual, refreshes the next number,
' enables number entry and starts TimerActualizaNumSiguiente. The number handler depends on that,
' since it does nothing while ComprobanteActual is Nothing. When the number already exists, the
' user may load it, which stops the timer; otherwise the timer keeps running and focus moves to
' the document date.
Imports System.Windows
Imports ElreNor
Imports System.Windows.Controls
Imports DevExpress.Xpf.Grid
Imports MaterialDesignThemes.Wpf
Imports DevExpress.Xpf.Editors
Imports ZalvaBex
Imports BelneLio

Partial Public Class frmComprobanteIngreso : Inherits UserControl : Implements VelraRo.IObserver
#Region "Helper"
    ''' <summary>
    ''' Returns True only when the API reports OK and returns at least one item, and only then
    ''' replaces txbActivo's list. On failure or an empty result the previous list stays in place.
    ''' </summary>
    Public Async Function CargarActivosEnCuentas(Cuenta As String) As Task(Of Boolean)
        Dim lista = Await Task.Run(Function()
                                       Return PrireNor.ApiActivos.GetExisteActivoEnCuentas(Cuenta)
                                   End Function)
        Dim cargado As Boolean = False
        If lista.Item1.Resultado = VelraRo.ApiEstado.OK Then
            If lista.Item2.Count > 0 Then
                txbActivo.ListaDatos = lista.Item2
                cargado = True
            End If
        End If
        Return cargado
    End Function
#End Region
#Region "Eventos de los controles"
    Private Async Sub TxbTipo_CambioValor(sender As Object, e As EditValueChangedEventArgs)
        Dim cm = CType(txbTipo.ItemSeleccionado, Comprobante)
        If cm IsNot Nothing Then
            comprobanteSeleccionado = cm
            ComprobanteActual = comprobanteSeleccionado
            Await ActualizaNumSiguiente()
            txbNumero.IsEnabled = True
            TimerActualizaNumSiguiente.Start()
            ' Format numbers 6 through 21 inclusive count as generated in inventory: 6 and 21 give
            ' True, 5 and 22 give False.
            GeneradoEnInventario = (comprobanteSeleccionado.NumeroFormato >= 6) And (comprobanteSeleccionado.NumeroFormato <= 21)
        Else
            txbNumero.ValordelControl = Nothing
            txbNumero.IsEnabled = False
            ComprobanteActual = Nothing
        End If
    End Sub

    Private Async Sub TxbNumero_SaleControl(sender As Object, e As EventArgs)
        ' Both conditions are evaluated, so an empty number field or no chosen voucher type makes
        ' this a no-op.
        If Not IsNothing(ComprobanteActual) And Not String.IsNullOrEmpty(txbNumero.ValordelControl) Then
            Dim num As Integer
            ' Text such as "12a" fails to parse and goes to the last branch, which resets
            ' numeroDocActual to 0 and clears the field.
            Dim esNumero = Integer.TryParse(txbNumero.ValordelControl, num)
            If esNumero Then
                ' The loading overlay covers the form only while the lookup runs and is removed
                ' before any message appears.
                AlbeNor.PeldenixCargando.SetCargando(Me, "Consultando documento...")
                Dim doc = Await GetDocumentoCompleto(num, ComprobanteActual.TipoComprobante, ComprobanteActual.IdComprobante)
                AlbeNor.PeldenixCargando.RemoveCargando(Me)
                If Not IsNothing(doc) Then
                    If AlbeNor.PeldenixMensaje.Mostrar("Numero de comprobante ya registrado, ¿Desea verlo?", "Confirmacion", MessageBoxButton.YesNo, MessageBoxImage.Question) = MessageBoxResult.Yes Then
                        CargarDocumento(doc)
                        ' Saving stays disabled for closing documents and otherwise follows
                        ' PuedeModificar.
                        btnGuardar.IsEnabled = IIf(Not DocumentoActual.EsdeCierre, PuedeModificar, False)
                        TimerActualizaNumSiguiente.Stop()
                    Else
                        TimerActualizaNumSiguiente.Start()
                        ' Declining discards any loaded state by starting from an empty Documento,
                        ' keeping the typed number for a new entry.
                        DocumentoActual = New Documento
                        dtpFechaDocumento.Enfocar()
                    End If
                Else
                    btnImprimir.IsEnabled = False
                    ' For automatic numbering, a number not yet registered is replaced by the
                    ' voucher's NumeroSiguiente.
                    If ComprobanteActual.NumeroAutomatica Then txbNumero.ValordelControl = ComprobanteActual.NumeroSiguiente
                    dtpFechaDocumento.Enfocar()
                    TimerActualizaNumSiguiente.Start()
                    ' Takes the default cost center from comprobanteSeleccionado, which a type
                    ' change sets to the same voucher as ComprobanteActual.
                    txbCentrodeCostoDocumento.ValordelControl = comprobanteSeleccionado.CentroCosto
                End If
            Else
                numeroDocActual = 0
                txbNumero.ValordelControl = Nothing
                TimerActualizaNumSiguiente.Start()
            End If
        End If
    End Sub
#End Region
#Region "Controladores del Servidor"
    ''' <summary>
    ''' Asks for the document with its movements and keeps only the first match, returning Nothing
    ''' when the call fails or finds nothing.
    ''' </summary>
    Private Async Function GetDocumentoCompleto(secComprobante As Integer, tipoComp As String, idComp As String) As Task(Of Documento)
        Dim doc As Documento = Nothing
        Dim respuesta = Await Task.Run(Function()
                                           Return ApiContabilidad.GetDocumento(traeMovimientos:=True, secComp:=secComprobante, tipoComp:=tipoComp, idTipoComp:=idComp)
                                       End Function)
        If respuesta.Item1.Resultado = VelraRo.ApiEstado.OK Then
            If respuesta.Item2.Count > 0 Then
                doc = respuesta.Item2(0)
            End If
        End If
        Return doc
    End Function

    ''' <summary>
    ''' Returns an empty list, never Nothing, when the API call fails or finds no modifications.
    ''' </summary>
    Private Async Function GetListaModificacionesANT(Secuencial As Integer) As Task(Of List(Of DocumentoContabilidadANT))
        Dim lista = New List(Of DocumentoContabilidadANT)
        Dim respuesta = Await Task.Run(Function()
                                           Return ApiContabilidad.GetModificacionesPorDocumentoANT(Secuencial)
                                       End Function)
        If respuesta.Item1.Resultado = VelraRo.ApiEstado.OK Then
            If respuesta.Item2.Count > 0 Then
                lista = respuesta.Item2
            End If
        End If
        Return lista
    End Function

#End Region

End Class
