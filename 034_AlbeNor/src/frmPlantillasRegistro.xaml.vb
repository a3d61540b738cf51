' Maintains the document templates of one type. It loads them from the API into a grid, fills the
' edit fields when a row is picked, and saves or deletes the current template before clearing the
' form and reloading the grid. PlantillaActual is the state every handler shares: picking a row
' sets it, LimpiarFormulario replaces it with a new Plantilla, and saving sends whatever it holds.
' Body text, watermark and margins are edited in a separate RTF editor window and copied back only
' when that window returns a result. Tipo must be assigned before the control loads, because it
' filters the list and preselects the type.
Imports System.Net
Imports System.Windows
Imports System.Windows.Controls
Imports System.Windows.Input
Imports System.Windows.Media.Imaging
Imports VelraRo
Imports BelneLio

Public Class frmPlantillasRegistro
    ''' <summary>
    ''' Drives the load: it is sent as the filter to GetPlantillas, preselected in cbxTipo, and the
    ''' value "COTIZACION" makes the delete button visible.
    ''' </summary>
    Public Property Tipo As String
    Public Property PlantillaActual As New Plantilla
    Public Event CierraFormulario As EventHandler
    ''' <summary>
    ''' Set only at the end of a completed Loaded run, so the grid setup and first load happen once
    ''' even if Loaded fires again.
    ''' </summary>
    Private cargoForm As Boolean

    Private Sub CargarImagenesFormulario()
        ImgBtnGuardar.Source = New BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/Guardar_32x32.png", UriKind.Relative))
        ImgBtnLimpiar.Source = New BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/Limpiar_32x32.png", UriKind.Relative))
        imgBtnSalir.Source = New BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/Cerrar_32x32.png", UriKind.Relative))
    End Sub

    Private Sub CrearGrillaPlantillas()

        Dim listaColumnas As New ListaColumnaGrilla From {
            New ColumnaGrilla() With {.Dato = "Nombre", .Titulo = "Nombre", .TipoDato = TipoDatoGrilla.Texto, .AutoAncho = True},
            New ColumnaGrilla() With {.Dato = "Tipo", .Titulo = "Tipo", .TipoDato = TipoDatoGrilla.Texto, .Alineacion = HorizontalAlignment.Center},
            New ColumnaGrilla() With {.Dato = "Vigente", .Titulo = "Vigente", .TipoDato = TipoDatoGrilla.Booleano, .Alineacion = HorizontalAlignment.Center}
        }

        gridPlantillas.Columnas = listaColumnas

    End Sub

    ''' <summary>
    ''' The grid's selected object itself becomes PlantillaActual; enabling the editor and delete
    ''' buttons here means they are usable only after a row is picked.
    ''' </summary>
    Private Sub SetObjeto(ByVal plantillaSeleccionada As Plantilla)
        PlantillaActual = plantillaSeleccionada
        txbNombre.ValordelControl = PlantillaActual.Nombre
        cbxTipo.SelectedValue = PlantillaActual.Tipo
        cbxEstado.SelectedValue = PlantillaActual.Vigente
        btnPlantilla.IsEnabled = True
        btnEliminarPlantilla.IsEnabled = True
    End Sub

    ''' <summary>
    ''' cbxTipo is left untouched, so the type chosen at load stays in place after saving or
    ''' deleting.
    ''' </summary>
    Private Sub LimpiarFormulario()
        PlantillaActual = New Plantilla
        txbNombre.ValordelControl = ""
        cbxEstado.SelectedValue = True
        btnPlantilla.IsEnabled = False
        btnEliminarPlantilla.IsEnabled = False
        txbNombre.Enfocar()
    End Sub

    Private Sub BtnLimpiar_Click(sender As Object, e As RoutedEventArgs)
        LimpiarFormulario()
    End Sub

    ''' <summary>
    ''' The editor receives the watermark as an image, converted from the stored bytes; a Nothing
    ''' result means the editor was closed without accepting, and then PlantillaActual is left
    ''' unchanged.
    ''' </summary>
    Private Sub BtnPlantilla_Click(sender As Object, e As RoutedEventArgs)

        Dim formularioPlantilla As New frmRtfEditar With {
            .TextoRTF = PlantillaActual.TextoRTF,
            .MarcaAgua = ByteToImageAlt(PlantillaActual.MarcaAgua),
            .Margenes = PlantillaActual.Margenes
        }
        Dim result As Object = PeldenixVentana.Mostrar(formularioPlantilla, "", Me, 600, 1000, False, False, 0, SizeToContent.Manual, 0D, 0D, 0D)
        If Not IsNothing(result) Then
            PlantillaActual.TextoRTF = result
            ' The watermark is converted back to bytes because that is the form Plantilla stores
            ' and GuardarPlantilla sends.
            PlantillaActual.MarcaAgua = ImageToByte(formularioPlantilla.MarcaAgua)
            PlantillaActual.Margenes = formularioPlantilla.Margenes
            EnfocarControlAsync(btnGuardar)
        End If
    End Sub

    Private Sub cbxEstado_PresionaTecla(sender As Object, e As KeyEventArgs)
        If e.Key = Key.Enter Then
            EnfocarControlAsync(btnGuardar)
        End If
    End Sub

    Private Sub BtnSalir_Click(sender As Object, e As RoutedEventArgs)
        RaiseEvent CierraFormulario(Me, Nothing)
    End Sub

    ''' <summary>
    ''' Columns are defined before data arrives, and the type is preselected only after the list has
    ''' loaded; any exception skips the rest, leaves cargoForm False and lets the next Loaded retry.
    ''' </summary>
    Private Async Sub UserControl_Loaded(sender As Object, e As RoutedEventArgs)
        Try
            If Not cargoForm Then
                CrearGrillaPlantillas()
                CargarImagenesFormulario()
                PeldenixCargando.SetCargando(Me, "Cargando plantillas...")
                Await CargarPlantillas()
                PeldenixCargando.RemoveCargando(Me)
                cbxTipo.SelectedValue = Tipo
                cbxTipo.IsEnabled = True
                cbxEstado.SelectedValue = True
                txbNombre.Enfocar()
                If Tipo = "COTIZACION" Then
                    btnEliminarPlantilla.Visibility = Visibility.Visible
                End If
                cargoForm = True
            End If
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' The API call runs on a worker thread, and the grid is filled back on the UI thread after the
    ''' Await. Item1 carries the status and Item2 the list. True is returned on failure too, with
    ''' only an error message shown.
    ''' </summary>
    Private Async Function CargarPlantillas() As Task(Of Boolean)
        Dim resultado = Await Task.Run(Function() ApiGeneral.GetPlantillas(0, Tipo, Nothing))
        If resultado.Item1.Resultado = ApiEstado.OK Then
            gridPlantillas.Datos = resultado.Item2
        Else
            PeldenixMensaje.Mostrar(resultado.Item1.DetalleTexto(), "ERROR", MessageBoxButton.OK, MessageBoxImage.Error)
        End If
        Return True
    End Function

    ''' <summary>
    ''' Fields are filled at once, then the watermark bytes are fetched from the image handler by
    ''' Secuencial and token; if the download fails, MarcaAgua keeps whatever value the row already
    ''' had.
    ''' </summary>
    Private Async Sub GridPlantillas_SeleccionaItem(sender As Object, e As EventArgs)
        If Not IsNothing(gridPlantillas.ItemSeleccionado) Then
            PlantillaActual = CType(gridPlantillas.ItemSeleccionado, Plantilla)
            SetObjeto(PlantillaActual)
            PeldenixCargando.SetCargando(Me, "Cargando Plantilla...")
            Try
                Using wc = New WebClient()
                Dim imageBytes = Await Task.Run(Function() wc.DownloadData(Api.HttpUrlServidor & "/Media/GetImage.ashx" & "?tipo=" & "plantillaMarcaAgua" & "&id=" & PlantillaActual.Secuencial & "&token=" & Api.Token))
                PlantillaActual.MarcaAgua = imageBytes
                End Using
            Catch
            End Try
            PeldenixCargando.RemoveCargando(Me)
        End If
    End Sub

    ''' <summary>
    ''' Form values are copied into PlantillaActual first, so RTF, watermark and margin edits from
    ''' the editor travel with them. On error the form is kept so the user can retry.
    ''' </summary>
    Private Async Sub BtnGuardar_Click(sender As Object, e As RoutedEventArgs)
        PlantillaActual.Nombre = txbNombre.ValordelControl
        PlantillaActual.Tipo = cbxTipo.SelectedValue
        PlantillaActual.Vigente = cbxEstado.SelectedValue
        PeldenixCargando.SetCargando(Me, "Guardando Plantilla...")
        Dim response = Await Task.Run(Function() ApiGeneral.GuardarPlantilla(PlantillaActual))
        PeldenixCargando.RemoveCargando(Me)
        If response.Resultado = ApiEstado.OK Then
            PeldenixMensaje.Mostrar("Datos guardados Correctamente", "Guardado correcto", MessageBoxButton.OK, MessageBoxImage.Information)
            LimpiarFormulario()
            Await CargarPlantillas()
        Else
            PeldenixMensaje.Mostrar(response.DetalleTexto(), "Error al guardar", MessageBoxButton.OK, MessageBoxImage.Error)
        End If
    End Sub

    ''' <summary>
    ''' The button is enabled only by SetObjeto and shown only for the "COTIZACION" type, so the
    ''' Secuencial sent normally belongs to a row picked from the grid.
    ''' </summary>
    Private Async Sub btnEliminarPlantilla_Click(sender As Object, e As RoutedEventArgs)
        If IsNothing(PlantillaActual) Then
            Return
        End If
        PeldenixCargando.SetCargando(Me, "Eliminando Plantilla...")
        Dim response = Await Task.Run(Function() ApiGeneral.EliminarPlantilla(PlantillaActual.Secuencial))
        PeldenixCargando.RemoveCargando(Me)
        If response.Resultado = ApiEstado.OK Then
            PeldenixMensaje.Mostrar("Platilla Eliminada Correctamente", "", MessageBoxButton.OK, MessageBoxImage.Information)
            LimpiarFormulario()
            Await CargarPlantillas()
        Else
            PeldenixMensaje.Mostrar(response.DetalleTexto(), "Error al Eliminar", MessageBoxButton.OK, MessageBoxImage.Error)
        End If
    End Sub

End Class
