Imports System.Drawing.Printing
Imports DevExpress.XtraPrinting


''' <summary>
''' All layout, bindings and whole-report totals live in InitializeComponent.
''' </summary>
Public Class rptOrdenCompraProveedores

End Class
