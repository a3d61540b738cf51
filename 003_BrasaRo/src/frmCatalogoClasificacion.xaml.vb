' WPF user control that switches between two tab layouts of one TabControl. Each mode method sets
' the visibility of all eight tabs and then selects a visible one. The two Checked handlers call
' these methods. Loading sets the initial mode through the classification radio button and loads
' the close button icon.
Imports System.Windows
Imports System.Windows.Controls
Imports System.Windows.Media.Imaging
Imports AlbeNor

Public Class frmCatalogoClasificacion
    
    ''' <summary>
    ''' Setting IsChecked raises Checked only when the value actually changes, so the initial tab
    ''' layout depends on the button starting unchecked.
    ''' </summary>
    Private Sub UserControl_Loaded(sender As Object, e As System.Windows.RoutedEventArgs)
        rbnGestionClasificacion.IsChecked = True

        CargarImagenesFormulario()
    End Sub

    Private Sub CargarImagenesFormulario()
        ' Icono del botón cerrar.
        ImgBtnSalir.Source = New BitmapImage(
            New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/Cerrar_32x32.png", UriKind.Relative))
    End Sub

    ''' <summary>
    ''' Modo "Gestión de Clasificación": muestra solo la pestaña
    ''' «Grupos de bienes» y la selecciona.
    ''' </summary>
    Private Sub MostrarTabsGestionClasificacion()
        ' Only the groups tab stays visible in this mode. The selection below must point at that
        ' tab so the TabControl does not stay on a collapsed one.
        tabGestionarGrupos.Visibility = Visibility.Visible
        tabGestionarBienes.Visibility = Visibility.Collapsed
        tabGestionarComportamientos.Visibility = Visibility.Collapsed
        tabGestionarPlantillas.Visibility = Visibility.Collapsed
        tabGestionarVidasUtiles.Visibility = Visibility.Collapsed
        tabGestionarPlantillasSerial.Visibility = Visibility.Collapsed
        tabGestionarPlantillasPlaca.Visibility = Visibility.Collapsed
        tabGestionarEstados.Visibility = Visibility.Collapsed

        xTabGestionClasificacion.SelectedItem = tabGestionarGrupos
    End Sub

    ''' <summary>
    ''' Modo "Gestión de Reutilizables": oculta «Grupos de bienes», muestra
    ''' Bienes, Comportamientos, Plantillas, Vidas útiles, Plantillas de
    ''' serial y de placa y Estados, y selecciona Bienes.
    ''' </summary>
    Private Sub MostrarTabsGestionReutilizables()
        ' This is the inverse of the classification mode: groups is collapsed and the other seven
        ' tabs are shown.
        tabGestionarGrupos.Visibility = Visibility.Collapsed
        tabGestionarBienes.Visibility = Visibility.Visible
        tabGestionarComportamientos.Visibility = Visibility.Visible
        tabGestionarPlantillas.Visibility = Visibility.Visible
        tabGestionarVidasUtiles.Visibility = Visibility.Visible
        tabGestionarPlantillasSerial.Visibility = Visibility.Visible
        tabGestionarPlantillasPlaca.Visibility = Visibility.Visible
        tabGestionarEstados.Visibility = Visibility.Visible

        xTabGestionClasificacion.SelectedItem = tabGestionarBienes
    End Sub

    Private Sub rbnGestionClasificacion_Checked(sender As Object, e As RoutedEventArgs)
        MostrarTabsGestionClasificacion()
    End Sub

    ''' <summary>
    ''' Every mode method rewrites the visibility of all eight tabs, so leaving a mode needs no
    ''' undo.
    ''' </summary>
    Private Sub rbnGestionClasificacion_Unchecked(sender As Object, e As RoutedEventArgs)
        ' Sin acción necesaria
    End Sub

    Private Sub rbnGestionReutilizables_Checked(sender As Object, e As RoutedEventArgs)
        MostrarTabsGestionReutilizables()
    End Sub

    Private Sub rbnGestionReutilizables_Unchecked(sender As Object, e As RoutedEventArgs)
        ' Sin acción necesaria
    End Sub

	Private Sub btnSalir_Click(ByVal sender As Object, ByVal e As RoutedEventArgs)
		' Closing is handed to PeldenixVentana.Cerrar, which receives Nothing and this control.
		PeldenixVentana.Cerrar(Nothing, Me)
	End Sub

End Class
