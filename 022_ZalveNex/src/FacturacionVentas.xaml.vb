' Handles voucher selection for the sales invoicing control. It loads the office's vouchers in the
' background and shows them in a search window. When the user picks one, it reloads that voucher
' and its resolutions from the server. It then fills the prefix, number, third-party and date
' fields, and for some resolution types it trims the electronic document type list.
' SeleccionarComprobante must run first, because MostrarDatosComp and ConsultarComprobanteActual
' both read the ComprobanteActual it sets.
Imports System.Windows
Imports System.Windows.Controls
Imports System.Windows.Data
Imports VelraRo
Imports ElreNor
Imports DradeNo
Imports ZentaVo
Imports PeldenixOffline
Imports AlbeNor

Partial Public Class frmFacturacionVentas
    Inherits UserControl
    Implements IObserver

    ''' <summary>
    ''' Returns False and closes the window when the user cancels the search or ValidaResolucion
    ''' rejects the voucher, so callers should stop on False.
    ''' </summary>
    Private Async Function SeleccionarComprobante() As Task(Of Boolean)
        PeldenixCargando.SetCargando(Me, "Cargando...")
        ' Runs the server query on a thread-pool thread so the UI stays responsive while the
        ' loading indicator is shown.
        Dim response = Await Task.Run(Function() ApiContabilidad.GetComprobante(Nothing, 0, Parametros.OficinaIngreso.Codigo, True, NumeroFormato, False, False))
        PeldenixCargando.RemoveCargando(Me)
        Dim ComprobantesBusqueda = response.Item2
        ' The hidden Codigo column keeps the key in the row data without displaying it, and
        ' AutoAncho lets the name column take the remaining width.
        Dim Columnas As New ListaColumnaGrilla From {
            New ColumnaGrilla With {.Dato = "Codigo", .Titulo = "", .Visible = False},
            New ColumnaGrilla With {.Dato = "TipoComprobante", .Titulo = "Tipo"},
            New ColumnaGrilla With {.Dato = "IdComprobante", .Titulo = "Cod."},
            New ColumnaGrilla With {.Dato = "DescripcionComprobante", .Titulo = "Nombre", .AutoAncho = True}
        }
        Dim sbComprobantes As New PeldenixBusqueda With {.Datos = ComprobantesBusqueda, .Columnas = Columnas}
        Dim oResp = PeldenixVentana.Mostrar(sbComprobantes, "Seleccione comprobante, Oficina: " & Parametros.OficinaIngreso.Codigo & "-" & Parametros.OficinaIngreso.Nombre, Me, 0, 0, False, False, 0, SizeToContent.Manual)
        ' A Nothing result means the search window was dismissed without choosing a row.
        If IsNothing(oResp) Then PeldenixVentana.Cerrar(Nothing, Me) : Return False
        ComprobanteActual = sbComprobantes.ItemSeleccionado
        ' The cost center is taken from the search row before MostrarDatosComp replaces
        ' ComprobanteActual with the server copy.
        pnlMovimiento.CentroCosto = ComprobanteActual.CentroCosto
        Await MostrarDatosComp(True)
        Dim okComp As Boolean = Await ValidaResolucion(True)
        If okComp = False Then PeldenixVentana.Cerrar(Nothing, Me) : Return False

        Return True
    End Function
    ''' <summary>
    ''' Skips the fetch when ComprobanteActual.Codigo is not positive. Always returns True, even
    ''' after showing an API error, and in that case the existing resolution list is left unchanged.
    ''' </summary>
    Private Async Function CargarComprobanteResDian(Codigo As Short) As Task(Of Boolean)
        If ComprobanteActual.Codigo > 0 Then
            Dim ComprobantesResDian = Await Task.Run(Function() ApiContabilidad.GetComprobanteResDian(Codigo))
            If ComprobantesResDian.Item1.Resultado = ApiEstado.OK Then
                ComprobanteActual.ListaComprobanteResDian = ComprobantesResDian.Item2
            Else
                PeldenixMensaje.Mostrar(ComprobantesResDian.Item1.DetalleTexto, "Error", MessageBoxButton.OK, MessageBoxImage.Error)
            End If
        End If
        Return True
    End Function
    ''' <summary>
    ''' Always returns True; when no voucher is selected it does nothing.
    ''' </summary>
    Private Async Function MostrarDatosComp(recargar As Boolean) As Task(Of Boolean)
        If IsNothing(ComprobanteActual) Then Return True
        If recargar = True Then
            Dim response = Await Task.Run(AddressOf ConsultarComprobanteActual)
            ' An empty server result keeps the copy from the search row.
            If response.Item2.Count > 0 Then
                ComprobanteActual = response.Item2(0)
            End If
        End If
        ' Resolutions are fetched only on reload and only for document types that handle them.
        If TipoDocManejaResolucion(TipoDoc) AndAlso recargar = True Then
            Await CargarComprobanteResDian(ComprobanteActual.Codigo)
        End If
        If ComprobanteActual.TerceroPredeterminado > 0 Then
            txbTercero.ValordelControl = ComprobanteActual.TerceroPredeterminado
        End If
        If ComprobanteActual.ListaComprobanteResDian.Count > 0 Then
            ' Takes the first entry whose Resolucion is not "No definida."; if every entry has
            ' that text, ResolucionActual is Nothing and the prefix and number are not set here.
            ResolucionActual = ComprobanteActual.ListaComprobanteResDian.FirstOrDefault(Function(x) x.Resolucion <> "No definida.")
            If Not IsNothing(ResolucionActual) Then
                txbComp.ValordelControl = ResolucionActual.Prefijo
                txbNumero.ValordelControl = ComprobanteActual.NumeroSiguiente
                If ComprobanteActual.NumeroAutomatica Then txbNumero.SoloLectura = True
            End If
            If Not IsNothing(ResolucionActual) Then
                ' For VE or DV with TipoFactura "4", the export item is removed from the combo's
                ' CompositeCollection by matching its DataContext in upper case. A later call
                ' finds nothing to remove.
                If (TipoDoc = "VE" Or TipoDoc = "DV") And ResolucionActual.TipoFactura = "4" Then
                    Dim itemsSource = TryCast(cbxTipoDocumentoElectronico.ItemsSource, CompositeCollection)
                    If Not itemsSource Is Nothing Then
                        Dim itemExportacion As ComboBoxItem
                        itemExportacion = itemsSource.OfType(Of ComboBoxItem).FirstOrDefault(Function(p) p.DataContext.toupper = "EXPORTACION")
                        If Not itemExportacion Is Nothing Then
                            itemsSource.Remove(itemExportacion)
                        End If
                    End If
                    MostrarListaTipoFacturas()
                ElseIf (TipoDoc = "VE" Or TipoDoc = "DV") And ResolucionActual.TipoFactura = FactElect_TipoRes.PosElectronica Then
                    MostrarListaTipoFacturas()
                End If
            End If
        Else
            txbComp.ValordelControl = ComprobanteActual.CodigoConTipo
            ' A "CO" document starts with an empty number for the user to enter.
            If TipoDoc = "CO" Then
                txbNumero.ValordelControl = ""
            Else
                txbNumero.ValordelControl = ComprobanteActual.NumeroSiguiente
                If ComprobanteActual.NumeroAutomatica Then
                    txbNumero.SoloLectura = True
                End If
            End If
        End If
        ' Sales documents default to FechaVentas; all other types default to the working date.
        txbFechaDocumento.ValordelControl = If(TipoDoc = "VE", FechaVentas, Parametros.FechaTrabajo)


        ' lbTitulos and lbDatos act as two aligned columns. Every title line needs exactly one
        ' matching data line, so a new field must be appended to both.
        lbTitulos.Text = "● Datos Comprobante" & vbCrLf
        lbDatos.Text = vbCrLf
        lbTitulos.Text &= " Tipo: " & vbCrLf
        lbDatos.Text &= ComprobanteActual.TipoComprobante & vbCrLf
        lbTitulos.Text &= " Codigo: " & vbCrLf
        lbDatos.Text &= ComprobanteActual.IdComprobante & vbCrLf
        lbTitulos.Text &= " Nombre: " & vbCrLf
        lbDatos.Text &= ComprobanteActual.DescripcionComprobante & vbCrLf

        lbTitulos.Text &= vbCrLf
        lbDatos.Text &= vbCrLf

        If TipoDocManejaResolucion(TipoDoc) Then
            ' Disables and closes the control but still returns True, so SeleccionarComprobante
            ' continues on to ValidaResolucion.
            If IsNothing(ResolucionActual) Then
                IsEnabled = False
                PeldenixMensaje.Mostrar("El comprobante seleccionado no tiene ninguna resolución asignada.", "Resolución Invalida", MessageBoxButton.OK, MessageBoxImage.Error)
                PeldenixVentana.Cerrar(Nothing, Me)
            Else
                lbTitulos.Text &= "● Datos Resolucion" & vbCrLf
                lbDatos.Text &= vbCrLf
                lbTitulos.Text &= " Numero: " & vbCrLf
                lbDatos.Text &= ResolucionActual.Resolucion & vbCrLf
                lbTitulos.Text &= " Fecha Inicio: " & vbCrLf
                ' Dates are shown as day/month/year.
                lbDatos.Text &= ResolucionActual.FechaResolucion.ToString("dd/MM/yyyy") & vbCrLf
                lbTitulos.Text &= " Fecha Vence: " & vbCrLf
                lbDatos.Text &= ResolucionActual.FechaVence.ToString("dd/MM/yyyy") & vbCrLf
                lbTitulos.Text &= " Numero Desde: " & vbCrLf
                lbDatos.Text &= ResolucionActual.NumeroDesde & vbCrLf
                lbTitulos.Text &= " Numero Hasta: " & vbCrLf
                lbDatos.Text &= ResolucionActual.NumeroHasta & vbCrLf
            End If
        End If
        ' Enabled on every path that gets this far, including the one that closes the window.
        btnInfo.IsEnabled = True

        Return True
    End Function

    ''' <summary>
    ''' Reloads the chosen voucher (type and id) from the server.
    ''' </summary>
    Private Function ConsultarComprobanteActual() As (ApiResponse, List(Of Comprobante))
        ' Looks the voucher up by type and id; MostrarDatosComp uses only the first returned row.
        Return ApiContabilidad.GetComprobante(ComprobanteActual.TipoComprobante, ComprobanteActual.IdComprobante)
    End Function
End Class
