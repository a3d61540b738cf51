Imports DevExpress.XtraReports.UI

''' <summary>
''' Transactions of a cash session. Plain form of its layout, which is not in the repository: one
''' row per ConsultaProcesoCaja with its main fields, company and office lines at the top, user and
''' machine in the page footer; the transactions (listaTransacciones) and payment media
''' (listaMedios) of the session print below it.
''' </summary>
Public Class rptTransaccionCaja
    Inherits XtraReport

    Public ReadOnly lbLineaEmpresa1 As XRLabel = Etiqueta("lbLineaEmpresa1")
    Public ReadOnly lbLineaOficina As XRLabel = Etiqueta("lbLineaOficina")
    Public ReadOnly lbUsuario As XRLabel = Etiqueta("lbUsuario")
    Public ReadOnly lbPc As XRLabel = Etiqueta("lbPc")

    Public Sub New()
        Armar(Me, {lbLineaEmpresa1, lbLineaOficina}, {"CodProceso", "TipoProceso", "NombreCaja", "NombreCajero", "fecha", "baseinicial", "valor", "TotalEfectivo"}, {lbUsuario, lbPc})
        Detalle(Me, "DetalleTransacciones", "listaTransacciones", {"SecTran", "TipoTran", "FechaTran", "Detalle", "Valor"})
        Detalle(Me, "DetalleMedios", "listaMedios", {"NomMedio", "VrRecibido", "VrCambio", "VrNeto", "Referencia"})
    End Sub

End Class
