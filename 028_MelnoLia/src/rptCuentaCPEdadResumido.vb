' Declares an empty rptCuentaCPEdadResumido class, importing the DevExpress object-binding and
' ElreNor namespaces.
Imports DevExpress.DataAccess.ObjectBinding
Imports ElreNor

Public Class rptCuentaCPEdadResumido
End Class
