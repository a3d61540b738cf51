' Declares an empty public class and imports the DevExpress XtraReports UI and VelraRo namespaces.
Imports DevExpress.XtraReports.UI
Imports VelraRo
Public Class rptProductosSaldos
End Class
