' Declares the public class RptFacturaPos8_3, with no members in this declaration.
Imports DevExpress.XtraPrinting.BarCode
Imports ZalvaBex


Public Class RptFacturaPos8_3
End Class
