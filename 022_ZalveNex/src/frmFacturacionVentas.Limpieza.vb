' Resets the sales billing form to a blank new document. It clears the header fields, swaps in a
' fresh DocumentoInventario and rebinds the movement panel to that document's movement list. It
' then recalculates totals and restores the buttons used for new entry.
#Region "Imports"

Imports System.Windows
Imports System.Windows.Controls
Imports System.Windows.Media
Imports DevExpress.Utils
Imports VelraRo
Imports ElreNor
Imports ZalvaBex
Imports BelneLio
Imports RenraVik
Imports DradeNo
Imports ZalveNex.Ventas
Imports PeldenixOffline.Utilidad
Imports MelnoLia.Formatos
Imports AlbeNor
Imports AlbeNor.Parametros
Imports Impuesto = ZalvaBex.Impuesto

#End Region

Partial Public Class frmFacturacionVentas
    Inherits System.Windows.Controls.UserControl

#Region "Metodos"


#Region "Limpiar"
    ''' <summary>
    ''' Passing limpiarTercero as False keeps the selected third party, so a new document can start
    ''' for the same customer.
    ''' </summary>
    Private Async Sub LimpiarFormulario(Optional limpiarTercero As Boolean = True)
        ' For "VE" documents, the date is editable only when the inventory parameter allows it.
        ' Other document types keep their current read-only state.
        If TipoDoc = "VE" Then txbFechaDocumento.SoloLectura = Not ParametrosInventario.PermitirModificarFechaVentas

        cbxTipoDocumentoElectronico.SelectedIndex = 0
        txbTercero.SoloLectura = False
        If limpiarTercero Then txbTercero.ValordelControl = Nothing
        txbVendedor.ValordelControl = Nothing
        txbComp.ValordelControl = Nothing
        txbNumero.ValordelControl = Nothing

        ' Sales documents default to FechaVentas, and every other type defaults to FechaTrabajo.
        txbFechaDocumento.ValordelControl = If(TipoDoc = "VE", FechaVentas, FechaTrabajo)

        cbxMoneda.SelectedValue = 0
        txbTrm.ValordelControl = 1
        txbOrdenDIAN.ValordelControl = Nothing
        txbComentario.ValordelControl = Nothing
        txbNumProveedor.ValordelControl = Nothing
        DocumentoDevolver = Nothing
        DocumentoFacturado = Nothing
        DocumentoActual = New DocumentoInventario()

        ' The panel must point at the new document's list, otherwise new entries would go to the
        ' discarded document.
        pnlMovimiento.ControlDocumento.ListaMovimientos = DocumentoActual.Movimientos
        pnlMovimiento.ListaMovFacturado = Nothing
        ActualizarDatosDevolucion()
        ' Because this is an Async Sub, callers cannot await the reset. Only the steps after this
        ' line wait for MostrarDatosComp.
        Await MostrarDatosComp(False)
        pnlMovimiento.LimpiarFormularioMovimiento(True, True)
        gridMovimientos.Datos = Nothing
        CalcularTotales()
        ValidarDevolucionElectronica()
        ' A blank document has not been saved yet, so print and void are hidden while save is
        ' shown.
        btnImprimir.Visibility = Visibility.Collapsed
        btnAnular.Visibility = Visibility.Collapsed
        btnGuardar.Visibility = Visibility.Visible
        btnResumenImpuestos.Visibility = Visibility.Collapsed
        btnVerCliente.Background = Brushes.White
        CType(pknTercero, System.Windows.Controls.Control).Foreground = Brushes.DodgerBlue
        lbFacturasVencidas.Visibility = Visibility.Collapsed
        editoSecDocumento = False
        CotizacionFacturar = New Cotizacion

        If TipoDoc = "VE" Then
            ' For sales, the third party becomes an empty string and gets focus, so entry starts
            ' there.
            If limpiarTercero Then txbTercero.ValordelControl = ""
            txbTercero.Enfocar()
        End If

    End Sub

#End Region

#End Region

End Class
