' Rebuilds the report's document whenever the printing system's margins change, so pages are laid
' out again with the new margins.
Imports DevExpress.XtraReports.UI
Imports DevExpress.XtraReports.Parameters
Imports DevExpress.Utils

Public Class rptDocumento

    Public Sub New()
        MyBase.New()
        InitializeComponent()
        AddHandler Me.PrintingSystem.AfterMarginsChange, AddressOf Me.PrintingSystem_AfterMarginsChange

    End Sub
    Private Sub PrintingSystem_AfterMarginsChange(
        sender As Object, e As DevExpress.XtraPrinting.MarginsChangeEventArgs)
        ' Without regenerating, pages already built keep the layout from the old margins.
        Me.CreateDocument()
    End Sub
End Class
