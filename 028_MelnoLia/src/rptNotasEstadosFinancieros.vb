' Declares a class with no members, importing the DevExpress XtraReports UI namespace.
Imports DevExpress.XtraReports.UI
Imports VelraRo.resources
Imports ElreNor
Imports BelneLio
Public Class rptNotasEstadosFinancieros

End Class
