' Styles one side-bar entry by its item kind: the title's font size and weight, the icon size,
' which panels show, and, for menu-search results, a colored badge chosen by module name.
' AjustarControl holds all of this styling. It runs on load and whenever TipoMenu or Icono is set,
' so the latest kind and icon win. Titulo, Subtitulo and TextoAdicional only change text. The
' badge color is read from TextoAdicional only inside AjustarControl, so that text must be set
' before the kind, the icon or load.
Imports System.Windows
Imports System.Windows.Media
Imports MaterialDesignThemes.Wpf

Partial Public Class ItemSideBar
    ''' <summary>
    ''' Backing value for TipoMenu. Until it is set, it holds the enum's zero member, Categoria.
    ''' </summary>
    Private _tipoItem As TipoItemSideBar


    ''' <summary>
    ''' Reapplies styling on load, so values assigned earlier, including TextoAdicional, show up.
    ''' </summary>
    Private Sub UserControl_Loaded(sender As Object, e As RoutedEventArgs)
        AjustarControl()
    End Sub

    ''' <summary>
    ''' Applies the settings for the current kind, then shows the icon only if it has a source. Each
    ''' kind sets only what it changes and nothing is reset, so a panel collapsed or shown by one
    ''' kind stays that way if another kind is chosen later.
    ''' </summary>
    Private Sub AjustarControl()
        Select Case _tipoItem
            Case TipoItemSideBar.Categoria
                lbTitulo.FontSize = 16
                lbTitulo.FontWeight = FontWeights.Bold

                pbxImage.Height = 20
                pbxImage.Width = 20
            Case TipoItemSideBar.Menu
                lbTitulo.FontSize = 11
                lbTitulo.FontWeight = FontWeights.DemiBold

                pbxImage.Height = 20
                pbxImage.Width = 20
            Case TipoItemSideBar.AccesoRapido
                ' Quick-access entries show only the icon.
                pnlTitulo.Visibility = Visibility.Collapsed

                pbxImage.Height = 20
                pbxImage.Width = 20
            Case TipoItemSideBar.BusquedaMenus
                ' Search results show the module badge beside the title, with a smaller subtitle.
                pnlTextoAdicional.Visibility = Visibility.Visible
                lbTitulo.FontWeight = FontWeights.DemiBold
                lbTitulo.FontSize = 12


                pbxImage.Height = 23
                pbxImage.Width = 23
                lbSubtitulo.FontSize = 9
                ColorModulos()

        End Select

        ' Collapsed rather than hidden, so an entry without an icon takes no space. This runs
        ' after every kind, so any Icono change updates it.
        If IsNothing(pbxImage.Source) Then
            pbxImage.Visibility = Visibility.Collapsed
        Else
            pbxImage.Visibility = Visibility.Visible
        End If
    End Sub

    ''' <summary>
    ''' Matches TextoAdicional exactly and case-sensitively. An empty value or an unlisted name
    ''' leaves the current background unchanged. Each color string is parsed again on every call.
    ''' </summary>
    Private Sub ColorModulos()
        If Not String.IsNullOrEmpty(TextoAdicional) Then

            If TextoAdicional = "Contabilidad" Then
                pnlTextoAdicional.Background = CType(New BrushConverter().ConvertFromString("#558b2f"), SolidColorBrush)
            ElseIf TextoAdicional = "Inventario" Then
                pnlTextoAdicional.Background = CType(New BrushConverter().ConvertFromString("#2E7D32"), SolidColorBrush)
            ElseIf TextoAdicional = "Facturacion" Then
                pnlTextoAdicional.Background = CType(New BrushConverter().ConvertFromString("#ff8f00"), SolidColorBrush)
            ElseIf TextoAdicional = "General" Then
                pnlTextoAdicional.Background = CType(New BrushConverter().ConvertFromString("#424242"), SolidColorBrush)
            ElseIf TextoAdicional = "Pedidos" Then
                pnlTextoAdicional.Background = CType(New BrushConverter().ConvertFromString("#283593"), SolidColorBrush)
            ElseIf TextoAdicional = "Administracion" Then
                pnlTextoAdicional.Background = CType(New BrushConverter().ConvertFromString("#6a1b9a"), SolidColorBrush)
            ElseIf TextoAdicional = "ActivosFijos" Then
                pnlTextoAdicional.Background = CType(New BrushConverter().ConvertFromString("#4e342e"), SolidColorBrush)
            ElseIf TextoAdicional = "Despachos" Then
                pnlTextoAdicional.Background = CType(New BrushConverter().ConvertFromString("#00695c"), SolidColorBrush)
            ElseIf TextoAdicional = "Nomina" Then
                pnlTextoAdicional.Background = CType(New BrushConverter().ConvertFromString("#c62828"), SolidColorBrush)
            ElseIf TextoAdicional = "ConciliacionBancaria" Then
                pnlTextoAdicional.Background = CType(New BrushConverter().ConvertFromString("#3f51b5"), SolidColorBrush)
            ElseIf TextoAdicional = "Tesoreria" Then
                pnlTextoAdicional.Background = CType(New BrushConverter().ConvertFromString("#e7c250"), SolidColorBrush)
            ElseIf TextoAdicional = "Presupuesto" Then
                pnlTextoAdicional.Background = CType(New BrushConverter().ConvertFromString("#607D8B"), SolidColorBrush)
            ElseIf TextoAdicional = "VigenciaFutura" Then
                ' VigenciaFutura and Almacen use the same color.
                pnlTextoAdicional.Background = CType(New BrushConverter().ConvertFromString("#7E57C2"), SolidColorBrush)
            ElseIf TextoAdicional = "Almacen" Then
                pnlTextoAdicional.Background = CType(New BrushConverter().ConvertFromString("#7E57C2"), SolidColorBrush)
            End If


        End If
    End Sub

    Public Enum TipoItemSideBar
        Categoria
        Menu
        AccesoRapido
        BusquedaMenus
    End Enum

    Public Property TipoMenu As TipoItemSideBar
        Get
            Return _tipoItem
        End Get
        Set(value As TipoItemSideBar)
            ' Restyles at once, so the new kind shows without waiting for load.
            _tipoItem = value
            AjustarControl()
        End Set
    End Property

    Public Property Icono As ImageSource
        Get
            Return pbxImage.Source
        End Get
        Set(value As ImageSource)
            ' Restyling after setting the source updates the icon's visibility, and a null source
            ' collapses it.
            pbxImage.Source = value
            AjustarControl()
        End Set
    End Property

    Public Property Titulo As String
        Get
            Return lbTitulo.Text
        End Get
        Set(value As String)
            lbTitulo.Text = value
        End Set
    End Property

    Public Property Subtitulo As String
        Get
            Return lbSubtitulo.Text
        End Get
        Set(value As String)
            lbSubtitulo.Text = value
        End Set
    End Property

    Public Property TextoAdicional As String
        Get
            Return lbTextoAdicional.Text
        End Get
        Set(value As String)
            ' The badge color does not change here; it follows on the next AjustarControl call.
            lbTextoAdicional.Text = value
        End Set
    End Property
End Class
