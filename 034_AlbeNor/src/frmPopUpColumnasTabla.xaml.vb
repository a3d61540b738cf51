Imports BelneLio
Imports VelraRo

''' <summary>
''' Columns of one table of the company database (name, type and size), opened from
''' frmPopUpTablasBD when a table is chosen.
''' </summary>
Public Class frmPopUpColumnasTabla
    Property TablaActual As String
    Property BaseDatos As String

    ''' <summary>
    ''' TablaActual and BaseDatos must be set before this control loads, because the grid title and
    ''' the request both read them here.
    ''' </summary>
    Private Async Sub UserControl_Loaded(sender As Object, e As RoutedEventArgs)
        Me.GridColumnasTabla.Columnas = New ListaColumnaGrilla From {
            New ColumnaGrilla() With {.Dato = "Columna", .Titulo = "Columna", .TipoDato = TipoDatoGrilla.Texto, .AutoAncho = True},
            New ColumnaGrilla() With {.Dato = "TipoDato", .Titulo = "Tipo de Dato", .TipoDato = TipoDatoGrilla.Texto},
            New ColumnaGrilla() With {.Dato = "Tamano_GB", .Titulo = "Peso GB", .TipoDato = TipoDatoGrilla.Texto, .Alineacion = HorizontalAlignment.Right}
        }
        Me.GridColumnasTabla.Titulo = $"Columnas de la tabla {Me.TablaActual}"

        PeldenixCargando.SetCargando(Me, "Cargando columnas de la tabla")
        ' Task.Run moves the request off the UI thread, so the window stays responsive while the
        ' loading indicator shows. Item1 carries the status and Item2 the rows.
        Dim tuplaResp = Await Task.Run(Function() ApiGeneral.GetInformacionColumnasTabla(Me.BaseDatos, Me.TablaActual))
        PeldenixCargando.RemoveCargando(Me)

        If tuplaResp.Item1.Resultado = ApiEstado.OK Then
            Me.GridColumnasTabla.Datos = tuplaResp.Item2
            Me.GridColumnasTabla.RefrescarDatos()
        Else
            ' On failure the grid keeps its columns and title but gets no rows.
            PeldenixMensaje.Mostrar(tuplaResp.Item1.DetalleTexto(), "Error", MessageBoxButton.OK, MessageBoxImage.Error)
        End If
    End Sub

    Private Sub BtnCerrar_Click(sender As Object, e As RoutedEventArgs)
        ' Closes with Nothing whether or not the rows were loaded.
        PeldenixVentana.Cerrar(Nothing, Me)
    End Sub
End Class
