' Shows a loading overlay on a window whose content is a Grid. SetCargando creates the overlay,
' adds it to that Grid above the other children, stores it in the window's Tag and disables the
' window. The shared SetText finds the overlay by scanning the Grid's children. RemoveCargando
' instead takes the overlay from the Tag, removes it and re-enables the window, so it has to
' follow SetCargando on the same window.
Imports System.Windows
Imports System.Windows.Controls

Public Class PeldenixCargando

    Public Sub New()

        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        imgCargando.Visibility = Visibility.Collapsed
        Mensaje.Visibility = Visibility.Visible
    End Sub
    Public Sub ModoCarga()
        Mostrar()
        imgCargando.Visibility = Visibility.Visible
        Mensaje.Visibility = Visibility.Visible
    End Sub
    Public Sub SetText(ByVal text As String)
        Mensaje.Text = text
    End Sub
    Public Sub Ocultar()
        Visibility = Visibility.Collapsed

    End Sub

    Public Sub Mostrar()
        Visibility = Visibility.Visible
    End Sub

    ''' <summary>
    ''' The window must be a ContentControl whose Content is a Grid, or the casts throw. When text
    ''' is Nothing the message keeps the text it was created with.
    ''' </summary>
    Public Shared Sub SetCargando(ByVal ventana As Object, Optional ByVal text As String = Nothing)
        Dim loadingCargando As New PeldenixCargando
        loadingCargando.ModoCarga()
        If (text IsNot Nothing) Then
            loadingCargando.SetText(text)
        End If
        ' A z-index of 10 and spans of 10 rows and columns place the overlay above its siblings
        ' and across a grid of up to ten rows and columns.
        Panel.SetZIndex(loadingCargando, 10)
        Grid.SetColumnSpan(loadingCargando, 10)
        Grid.SetRowSpan(loadingCargando, 10)
        Dim ventanaGrid As New Grid
        Dim control As New UIElement
        CType(CType(ventana, ContentControl).Content, Grid).Children.Add(loadingCargando)
        With CType(ventana, ContentControl)
            ' RemoveCargando finds the overlay only through this Tag, and the window stays
            ' disabled until then.
            .Tag = loadingCargando
            .IsEnabled = False
        End With
    End Sub
    Public Shared Function GetLoadingControl(ByVal ventana As Object) As PeldenixCargando
        Dim ventanaGrid As New Grid
        Dim control As New UIElement
        ventanaGrid = CType(ventana, ContentControl).Content
        Dim embedCargando As PeldenixCargando = Nothing
        ' Takes the first PeldenixCargando child. Other children fail the cast and are skipped;
        ' returns Nothing if none is found.
        For Each control In ventanaGrid.Children
            Try
                embedCargando = CType(control, PeldenixCargando)
                Exit For
            Catch

            End Try
        Next
        Return embedCargando
    End Function
    ''' <summary>
    ''' Does nothing when no overlay is found among the window grid's children.
    ''' </summary>
    Public Shared Sub SetText(ByVal text As String, ByVal ventana As Object)
        Dim loadingCargando As PeldenixCargando = PeldenixCargando.GetLoadingControl(ventana)
        If (loadingCargando IsNot Nothing) Then
            loadingCargando.SetText(text)
        End If
    End Sub

    Public Shared Sub RemoveCargando(ByVal ventana As Object)
        Dim ventanaGrid As New Grid
        Dim control As New UIElement
        ventanaGrid = CType(ventana, ContentControl).Content
        ' When the Tag is Nothing, nothing is removed, but the window is still re-enabled.
        Dim embedcargando As PeldenixCargando = CType(CType(ventana, ContentControl).Tag, PeldenixCargando)
        If Not IsNothing(embedcargando) Then
            ventanaGrid.Children.Remove(embedcargando)
        End If
        CType(ventana, ContentControl).Tag = Nothing
        CType(ventana, ContentControl).IsEnabled = True
    End Sub
    
End Class
