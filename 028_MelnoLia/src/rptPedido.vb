' Declares rptPedido with an empty body and imports DevExpress object-binding types.
Imports DevExpress.DataAccess.ObjectBinding
Imports RenraVik


Public Class rptPedido
End Class
