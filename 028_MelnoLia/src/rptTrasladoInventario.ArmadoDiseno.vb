Imports DevExpress.XtraReports.UI

''' <summary>
''' Builds the layout of the transfer note, whose designer procedure is not in the repository, in
''' its plain form: the header subreport with the document number and date, the origin and
''' destination offices, warehouses and documents, and the description; one row per
''' TrasladoInventario line with its lot in reportLote and its serials (ListaSeriales) below; the
''' amount in words and who made it in the report footer and the user in the page footer. The
''' other declared controls are not part of the plain form.
''' </summary>
Partial Public Class rptTrasladoInventario

    Public Sub New()
        subHeader = Subreporte("subHeader")
        lbDocNo = Etiqueta("lbDocNo")
        lbFechaDoc = Etiqueta("lbFechaDoc")
        lbOficinaOrigen = Etiqueta("lbOficinaOrigen")
        lbBodegaOrigen = Etiqueta("lbBodegaOrigen")
        lbDocumentoOrigen = Etiqueta("lbDocumentoOrigen")
        lbOficinaDestino = Etiqueta("lbOficinaDestino")
        lbBodegaDestino = Etiqueta("lbBodegaDestino")
        lbDocumentoDestino = Etiqueta("lbDocumentoDestino")
        lbDescripcion = Etiqueta("lbDescripcion")
        lbValorEnLetras = Etiqueta("lbValorEnLetras")
        lbElaboro = Etiqueta("lbElaboro")
        lbUsuario = Etiqueta("lbUsuario")
        lblLote = Campo("Lote", "lblLote")
        reportLote = Alinear(New SubBand With {.Name = "reportLote"}, Etiqueta("ttLote", "Lote"), lblLote, Etiqueta("ttFechaVence", "Vence"), Campo("FechaVence"))
        Dim filas = Armar(Me, {subHeader,
                               Alinear(New XRPanel With {.Name = "pnlDocumento"}, Etiqueta("ttDocNo", "Documento"), lbDocNo, Etiqueta("ttFechaDoc", "Fecha"), lbFechaDoc),
                               Alinear(New XRPanel With {.Name = "pnlOrigen"}, Etiqueta("ttOrigen", "Origen"), lbOficinaOrigen, lbBodegaOrigen, lbDocumentoOrigen),
                               Alinear(New XRPanel With {.Name = "pnlDestino"}, Etiqueta("ttDestino", "Destino"), lbOficinaDestino, lbBodegaDestino, lbDocumentoDestino),
                               lbDescripcion},
                          {"Producto", "Nombre", "Presenta", "CantPres", "Cantidad", "Costo", "ValorC"}, {lbUsuario})
        filas.SubBands.Add(reportLote)
        DetailReport = Detalle(Me, "DetailReport", "ListaSeriales", {"Serial", "FechaVence"})
        Agregar(Me, New ReportFooterBand With {.Name = "ReportFooter"}, lbValorEnLetras, Etiqueta("ttElaboro", "Elaboró"), lbElaboro)
    End Sub

End Class
