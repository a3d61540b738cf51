' Shows budget sources in a grid where only the enable checkbox can be edited, and returns the
' checked ones when the window closes. The caller fills FuentesPresupuestales before load. On
' Loaded, columns are built, icons set, then the list is bound to the grid. Accepting closes with
' the checked subset; exiting closes with Nothing.
Imports System.Windows
Imports System.Windows.Media
Imports VelraRo
Imports AlbeNor

Public Class frmAsignarfuentesPresupuestales

    ''' <summary>
    ''' Must be filled before Loaded fires, because CargarDatos reads it only then.
    ''' </summary>
    Public FuentesPresupuestales As New List(Of FuentesF)

#Region "Eventos del control"
    Private Sub UserControl_Loaded(sender As Object, e As RoutedEventArgs)
        CrearColumnasGrilla()
        CargarImagenesFormulario()
        CargarDatos()
    End Sub

#End Region

#Region "Metodos"

    Private Sub CargarDatos()
        gridFuentePresupuestal.Datos = FuentesPresupuestales
    End Sub
    Private Sub CrearColumnasGrilla()
        Dim Lc As New ListaColumnaGrilla

        Lc.Add(New ColumnaGrilla() With {.Dato = "CodFuenteF", .Titulo = "Código", .Editable = False, .TipoDato = TipoDatoGrilla.Texto})
        Lc.Add(New ColumnaGrilla() With {.Dato = "NomFuente", .Titulo = "Nombre", .Editable = False, .TipoDato = TipoDatoGrilla.Texto, .AutoAncho = True})
        ' This is the only editable column, and its checkbox state is what BtnAgregarLista_Click
        ' filters on.
        Lc.Add(New ColumnaGrilla() With {.Dato = "Habilitado", .Titulo = "Habilitar", .Editable = True, .TipoDato = TipoDatoGrilla.Booleano, .ColorFondo = Brushes.AliceBlue})

        gridFuentePresupuestal.Columnas = Lc
    End Sub
    Private Sub CargarImagenesFormulario()
        ImgBtnAgregarLista.Source = New Windows.Media.Imaging.BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/AgregarLista_32x32.png", UriKind.Relative))
        ImgBtnSalir.Source = New Windows.Media.Imaging.BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/Cerrar_32x32.png", UriKind.Relative))
    End Sub
#End Region
#Region "Botones"
    Private Sub BtnAgregarLista_Click(sender As Object, e As RoutedEventArgs)
        Dim datos As List(Of FuentesF) = gridFuentePresupuestal.Datos

        ' An empty grid shows a warning and leaves the window open.
        If Not IsNothing(datos) AndAlso datos.Count() = 0 Then
            PeldenixMensaje.Mostrar("No se ha seleccionado ningun item de la lista", "Mensaje", MessageBoxButton.OK, MessageBoxImage.Exclamation)
            Exit Sub
        End If
        ' If no row is checked, this gives an empty list, which is still returned.
        datos = datos.Where(Function(s) s.Habilitado = True).ToList()

        PeldenixVentana.Cerrar(datos, Me)
    End Sub

    Private Sub BtnSalir_Click(sender As Object, e As RoutedEventArgs)
        ' Returning Nothing lets the caller tell a cancel apart from an empty selection.
        PeldenixVentana.Cerrar(Nothing, Me)
    End Sub
#End Region
End Class
