Imports DevExpress.XtraReports.UI

''' <summary>
''' Taxes of a 5 cm POS receipt. Plain form of its layout, which is not in the repository: one row
''' per ImpuestosDocumento with its main fields.
''' </summary>
Public Class RptFacturaPos5Impuestos
    Inherits XtraReport


    Public Sub New()
        Armar(Me, {}, {"Nombre", "Porcentaje", "ValorBase", "ValorImp"}, {})
    End Sub

End Class
