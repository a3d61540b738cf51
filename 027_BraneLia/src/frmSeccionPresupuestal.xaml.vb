' A selection dialog lists the SeccionPresupuestal items given in SeccionesPresupuestalesFiltradas
' in a grid, where the user ticks Habilitado and may edit DescripcionSeccion. On load it defines
' the grid columns and row formatting, sets the button icons, and only then binds the list. The
' add button closes the window with the ticked items, while the exit button closes it with
' Nothing.
Imports VelraRo
Imports AlbeNor

Public Class frmSeccionPresupuestal
    ''' <summary>
    ''' CargarDatos hands this list to the grid when the control loads, so the caller should fill it
    ''' before then.
    ''' </summary>
    Public SeccionesPresupuestalesFiltradas As New List(Of SeccionPresupuestal)

#Region "Métodos y propiedades de la forma"

    ''' <summary>
    ''' Evento que es ejecutado cuando el control ha sido cargado y es visible.
    ''' </summary>
    Private Sub UserControl_Loaded(ByVal sender As Object, ByVal e As System.Windows.RoutedEventArgs)
        CrearColumnasGrilla()
        CargarImagenesFormulario()
        CargarDatos()
    End Sub

    ''' <summary>
    ''' Carga los datos que son requeridos en el formulario
    ''' </summary>
    Private Sub CargarDatos()
        Me.gridSeccionPresupuestal.Datos = Me.SeccionesPresupuestalesFiltradas
    End Sub

    Private Sub CrearColumnasGrilla()
        Dim columnas = New ListaColumnaGrilla From {
            New ColumnaGrilla With {.Dato = "CodSeccion", .Titulo = "Código", .Editable = False, .TipoDato = TipoDatoGrilla.Texto},
            New ColumnaGrilla With {.Dato = "Descripcion", .Titulo = "Nombre", .Editable = False, .TipoDato = TipoDatoGrilla.Texto, .AutoAncho = True},
            New ColumnaGrilla With {.Dato = "DescripcionSeccion", .Titulo = "Descripción Sección", .Editable = True, .TipoDato = TipoDatoGrilla.Texto, .AutoAncho = True},
            New ColumnaGrilla With {.Dato = "Habilitado", .Titulo = "Habilitar", .Editable = True, .TipoDato = TipoDatoGrilla.Booleano, .ColorFondo = System.Windows.Media.Brushes.AliceBlue}
            }
        ' Shades the whole row, not just the cell, whenever DescripcionSeccion equals Nothing, so
        ' rows still lacking that value stand out.
        Dim formato As New DevExpress.Xpf.Grid.FormatCondition() With {
                .ApplyToRow = True,
                .FieldName = "DescripcionSeccion",
                .ValueRule = DevExpress.Xpf.Core.ConditionalFormatting.ConditionRule.Equal,
            .Value1 = Nothing
            }
        Dim formatoObligatorio = New DevExpress.Xpf.Core.ConditionalFormatting.Format With {
            .Background = System.Windows.Media.Brushes.WhiteSmoke
            }
        formato.Format = formatoObligatorio

        Me.gridSeccionPresupuestal.Columnas = columnas

        Me.gridSeccionPresupuestal.FormatoCondiciones.Add(formato)

    End Sub

    Private Sub CargarImagenesFormulario()
        ImgBtnAgregarLista.Source = New System.Windows.Media.Imaging.BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/AgregarLista_32x32.png", UriKind.Relative))
        ImgBtnSalir.Source = New System.Windows.Media.Imaging.BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/Cerrar_32x32.png", UriKind.Relative))
    End Sub

#End Region

    Private Sub BtnAgregarLista_Click(sender As Object, e As System.Windows.RoutedEventArgs)
        Dim secciones As List(Of SeccionPresupuestal)
        ' The grid's data is read back here, so ticks and description edits made in the grid take
        ' part in the checks below.
        secciones = Me.gridSeccionPresupuestal.Datos

        ' This checks the enabled rows. If no row is enabled, a warning is shown and the dialog
        ' stays open.
        If Not IsNothing(secciones) AndAlso Not secciones.Any(Function(s) s.Habilitado) Then
            PeldenixMensaje.Mostrar("No se ha seleccionado ningun item de la lista", "Mensaje", System.Windows.MessageBoxButton.OK, System.Windows.MessageBoxImage.Exclamation)
        Else

            'Filtramos los campos
            secciones = secciones.Where(Function(s) s.Habilitado).ToList()
            ' Fills any empty or whitespace-only description from Descripcion. For example, an
            ' item with DescripcionSeccion "  " and Descripcion "Obras" is returned with "Obras".
            For Each seccion In secciones
                If String.IsNullOrWhiteSpace(seccion.DescripcionSeccion) Then
                    seccion.DescripcionSeccion = seccion.Descripcion
                End If
            Next

            ' The enabled items become the window's result, and items that were not ticked are
            ' dropped.
            PeldenixVentana.Cerrar(secciones, Me)
        End If
    End Sub

    Private Sub BtnSalir_Click(sender As Object, e As System.Windows.RoutedEventArgs)
        ' Closing with Nothing as the result lets the caller tell a cancel apart from a selection.
        PeldenixVentana.Cerrar(Nothing, Me)
    End Sub
End Class
