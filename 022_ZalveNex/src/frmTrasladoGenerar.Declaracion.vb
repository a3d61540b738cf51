Imports ZalvaBex
Imports ElreNor
Imports RenraVik
Imports BrariNor
Imports DevExpress.Xpf.Grid
Imports VelraRo
Imports MelnoLia
Imports DevExpress.XtraReports.UI
Imports System.ValueTuple
Partial Public Class frmTrasladoGenerar
    Inherits System.Windows.Controls.UserControl
    Implements IObserver

End Class
