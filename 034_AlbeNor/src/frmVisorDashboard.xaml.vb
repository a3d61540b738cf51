Partial Public Class frmVisorDashboard
End Class
