' Lets the user pick one of three menu panel layouts, shown as image buttons that are filled in
' when the control loads. Each button stores a string code in
' VelraRo.RegistroWindows.Inicio.TipoPanelMenus and closes the popup with no result, so the caller
' reads the choice from that setting.
Imports System.Windows
Imports System.Windows.Controls

Public Class frmPopUpPaneles

    Private Sub UserControl_Loaded(sender As Object, e As RoutedEventArgs)
        ' These relative pack URIs point to image resources compiled into the AlbeNor assembly,
        ' and the images are set again on every Loaded event.
        ImgBtnEstandar.Source = New Media.Imaging.BitmapImage(New Uri("/AlbeNor;component/Recursos/Paneles/Estandar.png", UriKind.Relative))
        ImgBtnHorizontal.Source = New Media.Imaging.BitmapImage(New Uri("/AlbeNor;component/Recursos/Paneles/Horizontal.png", UriKind.Relative))
        ImgBtnSuperior.Source = New Media.Imaging.BitmapImage(New Uri("/AlbeNor;component/Recursos/Paneles/Superior.png", UriKind.Relative))
    End Sub

    Private Sub BtnEstandar_Click(sender As Object, e As RoutedEventArgs)
        ' The three handlers differ only in the code they store: "1", "2" or "3".
        VelraRo.RegistroWindows.Inicio.TipoPanelMenus = "1"
        PeldenixVentana.Cerrar(Nothing, Me)
    End Sub

    Private Sub BtnHorizontal_Click(sender As Object, e As RoutedEventArgs)
        VelraRo.RegistroWindows.Inicio.TipoPanelMenus = "2"
        PeldenixVentana.Cerrar(Nothing, Me)
    End Sub

    Private Sub BtnSuperior_Click(sender As Object, e As RoutedEventArgs)
        VelraRo.RegistroWindows.Inicio.TipoPanelMenus = "3"
        PeldenixVentana.Cerrar(Nothing, Me)
    End Sub

End Class
