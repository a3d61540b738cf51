Partial Public Class frmPrincipal
    Inherits System.Windows.Controls.UserControl

    Friend WithEvents pnlContenedorRecientes As MaterialDesignThemes.Wpf.ColorZone
    Friend WithEvents pnlAccesosRecientes As System.Windows.Controls.StackPanel
    Friend WithEvents pnlDatosEmpresa As System.Windows.Controls.Grid
    Friend WithEvents lbEmpresa As System.Windows.Documents.Run
    Friend WithEvents lbOficina As System.Windows.Documents.Run

    Friend WithEvents pnlBarManager As MaterialDesignThemes.Wpf.Card
    Friend WithEvents barManager As DevExpress.Xpf.Bars.BarManager
    Friend WithEvents mainMenuBar As DevExpress.Xpf.Bars.Bar
    Friend WithEvents pnlPrincipal As System.Windows.Controls.Grid
    Friend WithEvents sliderContent As DevExpress.Xpf.WindowsUI.FlipView
    Friend WithEvents pnlImagen As System.Windows.Controls.Grid
    Friend WithEvents imgFondo As System.Windows.Controls.Image
    Friend WithEvents pnlInfo As System.Windows.Controls.Grid
    Friend WithEvents pnlForms As System.Windows.Controls.ContentControl
    Friend WithEvents pnlFormularios As DevExpress.Xpf.Docking.DockLayoutManager
    Friend WithEvents mdiContainer As DevExpress.Xpf.Docking.DocumentGroup
    Friend WithEvents pnlNotasVersion As System.Windows.Controls.Border
    Friend WithEvents btnCerrarNotasVersion As System.Windows.Controls.Button
    Friend WithEvents scrollNotasVersion As System.Windows.Controls.ScrollViewer
    Friend WithEvents pnlListaNotasVersion As System.Windows.Controls.StackPanel
    Friend WithEvents pnlFooter As System.Windows.Controls.Grid
    Friend WithEvents pnlMensajeSubiendoDocs As System.Windows.Controls.Primitives.StatusBarItem
    Friend WithEvents lbInfoSubiendoDocs As System.Windows.Controls.TextBlock
    Friend WithEvents pnlMensajeAyuda As System.Windows.Controls.Primitives.StatusBarItem
    Friend WithEvents lbInfo As System.Windows.Controls.TextBlock
    Friend WithEvents btnAvisoAuditoria As System.Windows.Controls.Button
    Friend WithEvents pnlDatosIngreso As System.Windows.Controls.StackPanel
    Friend WithEvents fondoRed As System.Windows.Controls.Border
    Friend WithEvents iconRed As MaterialDesignThemes.Wpf.PackIcon
    Friend WithEvents lbServidor As System.Windows.Documents.Run
    Friend WithEvents lbEmpresaTrabajo As System.Windows.Documents.Run
    Friend WithEvents pnlTextoResponsableIva As System.Windows.Controls.StackPanel
    Friend WithEvents lbResponsableIva As System.Windows.Documents.Run
    Friend WithEvents lbOficinaTrabajo As System.Windows.Documents.Run
    Friend WithEvents lbFechaTrabajo As System.Windows.Documents.Run
    Friend WithEvents lbUsuarioTrabajo As System.Windows.Documents.Run
    Friend WithEvents btnVerCartera As System.Windows.Controls.Button
    Public WithEvents lbVersion As System.Windows.Documents.Run
    Public WithEvents lbCanal As System.Windows.Documents.Run
    Friend WithEvents cbxZoom As System.Windows.Controls.ComboBox
    Friend WithEvents itmAuto As System.Windows.Controls.ComboBoxItem
    Friend WithEvents pnlAdvertencia As System.Windows.Controls.Grid
    Friend WithEvents lbMensajeAdvertencia As System.Windows.Documents.Run
End Class
