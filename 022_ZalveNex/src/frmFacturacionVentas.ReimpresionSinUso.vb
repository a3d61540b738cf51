' Reprints point-of-sale invoices and inventory documents for the current voucher, reacts to
' observer notifications about new or updated documents, and loads a single document. Server calls
' in the reprint routines run through Task.Run and are awaited in sequence. ComprobanteActual and
' DocumentoActual are the shared state that picks which voucher, prefix and document each call
' targets.
Imports VelraRo
Imports ZalvaBex
Imports BelneLio
Imports MelnoLia
Imports AlbeNor
Imports DevExpress.Xpf.Bars
Imports DevExpress.Xpf.Core
Imports DevExpress.Xpf.Ribbon
Imports Peldenix.Components
Imports DevExpress.Xpf.Grid
Imports DevExpress.Xpf.Grid.LookUp
Imports Newtonsoft.Json
Imports DevExpress.Xpo
Imports DevExpress.Xpf.Charts
Imports System.Windows.Threading
Imports MaterialDesignThemes
Imports System.Threading.Tasks
Imports BrariNor
Imports DevExpress.Xpf.Editors.Flyout
Imports DradeNo
Imports System.Linq
Imports BelveRo
Imports ElreNor
Imports RenraVik
Imports System.Windows.Forms
Imports PeldenixOffline

Partial Public Class frmFacturacionVentas
    Inherits System.Windows.Controls.UserControl
    Implements IObserver

    ''' <summary>
    ''' Loads the cash registers tied to the current voucher type and id, then each register's
    ''' invoices, and prints each invoice. Being Async Sub, it returns to its caller at the first
    ''' Await.
    ''' </summary>
    Private Async Sub ReemprimirFacturasPOS()

        ' Only Item2 of the returned tuple is read, as the collection of registers.
        Dim filtrosCaja = Await Task.Run(Function() ApiPos.GetCajas(0, 0, ComprobanteActual.TipoComprobante, CInt(ComprobanteActual.IdComprobante)))

        For Each caja In filtrosCaja.Item2

            Dim filtrosFacturas = Await Task.Run(Function() ApiPos.GetFacturasCaja(0, 0, caja.SecCaja))

            For Each factura In filtrosFacturas.Item2
                ' Each print is awaited before the next starts, so invoices print one at a time in
                ' list order.
                Await Task.Run(Function() ApiPos.ImprimirFacturaPos(factura.Secuencial))
            Next

        Next

    End Sub

    ''' <summary>
    ''' Lets the user pick a print format for the current voucher and prefix, then prints
    ''' DocumentoActual, passing origen through unchanged.
    ''' </summary>
    Private Async Sub ReemprimirDocumento(origen As Integer)
        Dim parametrosFormato = Await Task.Run(Function() ApiGeneral.GetParametrosImpresionComprobante(ComprobanteActual.IdComprobante, ComprobanteActual.Prefijo))

        Dim accion = frmParametrosFormatoDocumento.ElegirFormatoDocumento("Reemprimir", parametrosFormato)

        If accion = TipoAccionModal.Cancelada Then Exit Sub

        ' The loop body runs at most once, because it ends with Exit Sub or Exit While. If this
        ' setting is three or less, IdParametroFormatoDocumento is not assigned here, and the
        ' print uses whatever value DocumentoActual already holds.
        If ParametrosPeldenix.CantidadImpresionFormatosComprobante > 3 Then
            ' Reloads the formats and asks once more when more than three are returned. A cancel
            ' there ends the reprint before anything is printed.
            While parametrosFormato.Count > 3 And Not accion = TipoAccionModal.Cancelada

                If Not accion = TipoAccionModal.Cancelada Then

                    parametrosFormato = Await Task.Run(Function() ApiGeneral.GetParametrosImpresionComprobante(ComprobanteActual.IdComprobante, ComprobanteActual.Prefijo))

                    accion = frmParametrosFormatoDocumento.ElegirFormatoDocumento("Reemprimir", parametrosFormato)
                    If accion = TipoAccionModal.Cancelada Then Exit Sub
                    ' The value returned by the chooser is stored directly as the format id.
                    DocumentoActual.IdParametroFormatoDocumento = accion
                    Exit While
                End If

            End While
        End If


        Await Task.Run(Function() ApiFacturacion.ImprimirDocumentoInventario(DocumentoActual.Secuencial, ComprobanteActual.Prefijo,
                                                                           InclusionFormato.DetalleDescuentoMovimiento, origen, DocumentoActual.IdParametroFormatoDocumento))

    End Sub


    ''' <summary>
    ''' Ignores every notification except a new or updated document. Its receptor must be an Integer
    ''' equal to the current voucher id, and its payload must be a DocumentoInventarioConsulta. The
    ''' row is inserted before the document is opened by its Secuencial.
    ''' </summary>
    Public Sub Notificar(info As DataCallBack) Implements IObserver.Notificar
        If (info.codigo = CodigosNotificacion.NuevoDocumentoCreado Or info.codigo = CodigosNotificacion.DocumentoActualizado) Then
            If (info.receptor IsNot Nothing AndAlso TypeOf info.receptor Is Integer AndAlso CInt(info.receptor) = ComprobanteActual.IdComprobante) Then
                If (info.info IsNot Nothing AndAlso TypeOf info.info Is DocumentoInventarioConsulta) Then
                    Dim doc = CType(info.info, DocumentoInventarioConsulta)
                    InsertarDocEnTabla(doc)
                    AbrirDocumento(doc.Secuencial)
                End If
            End If
        End If
    End Sub
    ''' <summary>
    ''' Obtiene la información de un documento de facturación según un identificador
    ''' </summary>
    ''' <param name="idDocumento">Identificador numérico del documento</param>
    ''' <returns>Devuelve la información del documento como un objeto DocumentoInventarioGet</returns>
    Private Function ObtenerInformacionDocumento(idDocumento As Integer, Optional recargarCantidadImpresiones As Boolean = False) As DocumentoInventarioGet

        ' Runs synchronously on the caller's thread and may yield Nothing.
        Dim documento As DocumentoInventarioGet = ApiFacturacion.GetDocumentosInventario(idDocumento, ComprobanteActual.TipoComprobante)

        ' When the flag is set, the print count is reset to 0 on the returned object only.
        If documento IsNot Nothing AndAlso recargarCantidadImpresiones Then
            documento.NumeroImpresiones = 0
        End If

        Return documento
    End Function

End Class
