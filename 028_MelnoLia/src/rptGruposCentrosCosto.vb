' Declares the rptGruposCentrosCosto class with an empty body, importing DevExpress and
' System.Drawing printing namespaces.
Imports DevExpress.XtraPrinting
Imports System.Drawing.Printing

Public Class rptGruposCentrosCosto


End Class
