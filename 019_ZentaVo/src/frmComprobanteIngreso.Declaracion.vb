Imports System.Windows.Controls.Primitives
Imports System.Windows.Threading
Imports DevExpress.XtraPrinting
Imports DevExpress.XtraReports.UI
Imports VelraRo
Imports ElreNor
Imports MelnoLia.reportContabilidad
Imports AlbeNor
Imports AlbeNor.Helpers

Partial Public Class frmComprobanteIngreso
    Inherits System.Windows.Controls.UserControl
    Implements IObserver

End Class
