' Code-behind for a WPF user control that edits the header data of an inventory document. Callers
' set its properties: the current document, its voucher, the third party's establishments and its
' credit figures. CargarRetenciones splits the document's Otros entries by class into three lists
' and binds them to grids. OcultaTabs classifies the document's movements by debit/credit sign,
' and OcultarTabsModoOffline enables or disables two tabs based on the offline parameter.
Imports VelraRo
Imports ZalvaBex

Partial Public Class frmPopupDatosDocumento
    Inherits System.Windows.Controls.UserControl

    Property DocumentoActual As DocumentoInventario
    Property ComprobanteDocumento As ElreNor.Comprobante
    Property ListaTercerosEstablecimientos As New List(Of BelneLio.ClientesEstabConsulta)
    Property ValorTotalFactura As Decimal = 0
    Property SaldoCarteraTercero As Decimal = 0
    Property CupoCreditoTercero As Decimal = 0
    Property TieneFacturasVencidas As Boolean


    ''' <summary>
    ''' Este proedimiento es para ocultar algunas pestañas, para el caso de la factura en modo offline
    ''' </summary>
    Private Sub OcultarTabsModoOffline()

        ' The else branch re-enables both tabs, so calling this again after offline mode ends
        ' unlocks them.
        If AlbeNor.Parametros.ModoOffline Then
            tabOtrosCargos.IsEnabled = False
            tabOtrosDctos.IsEnabled = False
        Else
            tabOtrosCargos.IsEnabled = True
            tabOtrosDctos.IsEnabled = True
        End If
    End Sub

    ''' <summary>
    ''' Este procedimiento valida si el movimiento tiene 
    ''' </summary>
    Private Function OcultaTabs() As String
        Dim tipoSigno As String = ""

        ' With no movements the result stays an empty string. Otherwise D and C together give
        ' "Ambas", D alone gives "Entrada", and anything else gives "Salida", including movements
        ' whose DC is neither letter; for example, 2 D and 0 C yields "Entrada".
        If DocumentoActual.Movimientos.Count > 0 Then

            Dim contDebito As Integer = DocumentoActual.Movimientos.Where(Function(M) M.DC = "D").Count
            Dim contCredito As Integer = DocumentoActual.Movimientos.Where(Function(M) M.DC = "C").Count


            If contDebito > 0 And contCredito > 0 Then
                tipoSigno = "Ambas"
            ElseIf contDebito > 0 Then
                tipoSigno = "Entrada"
            Else
                tipoSigno = "Salida"
            End If
        End If

        Return tipoSigno

    End Function

    Private ListaMediosPago As New List(Of ZalvaBex.DocumentoOtros)

    Private ListaOtrosDescuentos As New List(Of ZalvaBex.DocumentoOtros)

    Private ListaOtrosCargos As New List(Of DocumentoOtros)

    Private ListaDocumentosAdjuntos As New List(Of DocumentoInventarioAdjunto)

    Private ListaRetencionConceptos As New List(Of ElreNor.RetencionConceptos)

    Private Sub CargarRetenciones()

        ' When Otros is Nothing or empty, nothing is reassigned, so the lists and grids keep their
        ' previous contents.
        If Not IsNothing(DocumentoActual) Then
            If Not IsNothing(DocumentoActual.Otros) AndAlso DocumentoActual.Otros.Count > 0 Then
                ' Classes FP, R and C become payment methods, discounts and charges; any other
                ' class reaches no grid.
                Dim listaMedios = DocumentoActual.Otros.Where(Function(a) a.Clase = "FP").ToList
                Dim listaDescuentos = DocumentoActual.Otros.Where(Function(a) a.Clase = "R").ToList
                Dim listaCargos = DocumentoActual.Otros.Where(Function(a) a.Clase = "C").ToList

                Me.ListaMediosPago = listaMedios
                Me.ListaOtrosDescuentos = listaDescuentos
                Me.ListaOtrosCargos = listaCargos


                If ListaMediosPago.Count > 0 Then

                    For Each medio In ListaMediosPago
                        If Not IsNothing(DocumentoActual) Then
                            ' The document's third party is copied onto each payment method only
                            ' when Tercero is positive.
                            If DocumentoActual.Tercero > 0 Then
                                medio.tercero = DocumentoActual.Tercero
                                medio.TerEstab = CShort(DocumentoActual.Estado)
                            End If
                        End If
                    Next

                End If

                gridMediosPago.Datos = ListaMediosPago
                gridOtrosDesctos.Datos = ListaOtrosDescuentos
                gridOtrosCargos.Datos = ListaOtrosCargos

                ' Runs only after all three grids have received the new lists.
                MostarFaltante()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Nullable, so "not yet determined" stays distinct from True and False.
    ''' </summary>
    Private TerceroTieneCuentasPorCobrar As Boolean?

    Private SeleccionCxP As Boolean? = Nothing

    Private esVentas = False
    Private esCompras = False

    Private CuentActual As ElreNor.PlanDeCuentas

    ''' <summary>
    ''' Shared, so every instance of this control uses one rounding object.
    ''' </summary>
    Private Shared RedondearUseCase As IRedondear = New RedondearValoresImpl

    ''' <summary>
    ''' Corresponde al permiso para facturar clientes que tengan un valor superior a su cupo de credito
    ''' </summary>
    <AlbeNor.PermisoSistema(3542)>
    Private PermiteFacturarCupoExcedido As Boolean = True

    Private cargoForm As Boolean = False

    Private ModificoDocumentoCxP As Boolean

    Private ListaConceptosDescuentos As New List(Of ZalvaBex.CargoDeduccionesConcepto)

    Private seleccionAdjunto As New Microsoft.Win32.OpenFileDialog

End Class
