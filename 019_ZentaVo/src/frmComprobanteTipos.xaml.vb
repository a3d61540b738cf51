' Maintains ComprobanteTipo records in a WPF user control, with a grid listing them, a side form
' editing one, and buttons to save, delete, print or close. On first load the control fills the
' format combo, defines the grid columns, sets the icons and fetches the types through
' ApiContabilidad on a worker thread. Double-clicking a row makes that row object TipoCompActual,
' so saving writes the form values straight into it, and clearing swaps in a fresh object. A
' successful save or delete clears the form, reloads the grid and notifies other views. When
' ModoFacturacion is set, both the format list and the loaded types are narrowed to formats 6, 13,
' 16 and 21.
Imports System.ComponentModel
Imports System.Runtime.CompilerServices
Imports DevExpress.XtraReports.UI
Imports DevExpress.XtraRichEdit.Layout.Export
Imports Microsoft.SqlServer.Server
Imports VelraRo
Imports ElreNor
Imports MelnoLia
Imports AlbeNor

Public Class frmComprobanteTipos

    ''' <summary>
    ''' The record being edited. It is either a fresh object or, after a grid double-click, the
    ''' grid's own row instance, and the save and delete handlers act on it.
    ''' </summary>
    Private Property TipoCompActual As New ComprobanteTipo
    ''' <summary>
    ''' Read when the format list is built on load and each time the types are reloaded, so it has
    ''' to be set before the control loads.
    ''' </summary>
    Public Property ModoFacturacion As Boolean = False


    ''' <summary>
    ''' These flags default to True and this class only reads them. PuedeGuardar gates the save
    ''' button once at load, while PuedeModificar and PuedeEliminar are checked at click time.
    ''' </summary>
    <PermisoSistema(2034)>
    Dim PuedeGuardar As Boolean = True
    <PermisoSistema(2035)>
    Dim PuedeModificar As Boolean = True
    <PermisoSistema(2036)>
    Dim PuedeEliminar As Boolean = True
    ''' <summary>
    ''' Set at the end of the first Loaded run, so later Loaded events, which WPF raises again when
    ''' the control re-enters the visual tree, do not reload or reset the form.
    ''' </summary>
    Dim cargoForm As Boolean

    Private Sub Transacciones()
        btnGuardar.IsEnabled = PuedeGuardar

    End Sub

    Private Sub CargarListaFormatos()
        Dim Lista = ComprobanteTipo.ListaNumerosFormato

        If ModoFacturacion Then
            ' Keeps only formats whose Codigo is 6, 13, 16 or 21. CargarTiposComprobantes applies
            ' the same set to NumeroFormato, so the listed types match the formats offered.
            Lista = (From t In Lista Where New Integer() {6, 13, 16, 21}.Contains(t.Codigo)).ToList
        End If

        cbxFormatoAsignado.ItemsSource = Lista
    End Sub

    Private Sub CreargrillaTiposComprobantes()
        Dim ListaColumna As New ListaColumnaGrilla
        ListaColumna.Add(New ColumnaGrilla() With {.Dato = "Codigo", .Titulo = "Codigo", .TipoDato = TipoDatoGrilla.Texto, .Alineacion = HorizontalAlignment.Center})
        ListaColumna.Add(New ColumnaGrilla() With {.Dato = "Nombre", .Titulo = "Nombre", .TipoDato = TipoDatoGrilla.Texto, .AutoAncho = True})
        ' Estado holds the raw code and stays hidden, and the visible column with the same title
        ' shows TextoEstado instead.
        ListaColumna.Add(New ColumnaGrilla() With {.Dato = "Estado", .Titulo = "Estado", .TipoDato = TipoDatoGrilla.Texto, .Alineacion = HorizontalAlignment.Center, .Visible = False})
        ListaColumna.Add(New ColumnaGrilla() With {.Dato = "TextoEstado", .Titulo = "Estado", .TipoDato = TipoDatoGrilla.Texto, .Alineacion = HorizontalAlignment.Center})
        ListaColumna.Add(New ColumnaGrilla() With {.Dato = "CantComprobantes", .Titulo = "Cant.", .TipoDato = TipoDatoGrilla.Texto, .Alineacion = HorizontalAlignment.Center})

        grillaTiposComprobantes.Columnas = ListaColumna
    End Sub

    Private Sub SetComprobanteTipo(ComprobanteTipo As ComprobanteTipo)
        TipoCompActual = ComprobanteTipo

        txbCodigoTipo.ValordelControl = TipoCompActual.Codigo
        txbNombre.ValordelControl = TipoCompActual.Nombre
        cbxEstado.SelectedValue = TipoCompActual.Estado
        cbxFormatoAsignado.SelectedValue = TipoCompActual.NumeroFormato
    End Sub

    Private Sub GrillaTiposComprobantes_SeleccionaItemDobleClick(sender As Object, e As KeyEventArgs)
        If IsNothing(grillaTiposComprobantes.ItemSeleccionado) Then Exit Sub

        TipoCompActual = grillaTiposComprobantes.ItemSeleccionado
        SetComprobanteTipo(TipoCompActual)
    End Sub

    Private Sub CargarImagenesFormulario()
        ImgBtnGuardar.Source = New BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/Guardar_32x32.png", UriKind.Relative))
        ImgBtnEliminar.Source = New BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/Eliminar_32x32.png", UriKind.Relative))
        ImgBtnLimpiar.Source = New BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/Limpiar_32x32.png", UriKind.Relative))
        ImgBtnImprimir.Source = New BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/Imprimir_32x32.png", UriKind.Relative))
        imgBtnSalir.Source = New BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/Cerrar_32x32.png", UriKind.Relative))
    End Sub

    Private Sub LimpiarFormulario()
        txbCodigoTipo.ValordelControl = ""
        txbNombre.ValordelControl = ""
        cbxFormatoAsignado.SelectedItem = Nothing
        cbxEstado.ValordelControl = "V"
        ' Replacing the object detaches the form from any grid row, so later edits no longer touch
        ' the displayed data.
        TipoCompActual = New ComprobanteTipo
    End Sub

    ''' <summary>
    ''' Writes the form values into TipoCompActual in place. After a grid selection that object is
    ''' the grid's own row, so BtnGuardar_Click puts the previous values back when saving is
    ''' cancelled or fails.
    ''' </summary>
    Private Function GetComprobanteTipo()
        TipoCompActual.Codigo = txbCodigoTipo.ValordelControl
        TipoCompActual.Estado = cbxEstado.SelectedValue
        TipoCompActual.Nombre = txbNombre.ValordelControl
        TipoCompActual.NumeroFormato = cbxFormatoAsignado.SelectedValue
        Return TipoCompActual
    End Function

    Private Sub RestaurarComprobanteTipo(Original As ComprobanteTipo)
        TipoCompActual.Codigo = Original.Codigo
        TipoCompActual.Estado = Original.Estado
        TipoCompActual.Nombre = Original.Nombre
        TipoCompActual.NumeroFormato = Original.NumeroFormato
    End Sub

    Private Async Sub UserControl_Loaded(sender As Object, e As RoutedEventArgs)
        If cargoForm Then Exit Sub
        CargarListaFormatos()
        CreargrillaTiposComprobantes()
        CargarImagenesFormulario()
        Await CargarTiposComprobantes()
        cbxEstado.SelectedValue = "V"
        txbCodigoTipo.Enfocar()

        Transacciones()
        cargoForm = True
    End Sub

    Private Sub BtnLimpiar_Click(sender As Object, e As RoutedEventArgs)
        LimpiarFormulario()
    End Sub


    Private Sub cbxEstado_PresionaTecla(sender As Object, e As KeyEventArgs)
        If e.Key = Key.Enter Then
            ' Enter on the state combo moves focus to the save button for keyboard entry.
            Helpers.EnfocarControlAsync(btnGuardar)
        End If
    End Sub

    Private Async Function CargarTiposComprobantes() As Task(Of Boolean)
        PeldenixCargando.SetCargando(Me, "Cargando Tipos de comprobantes...")
        ' Runs the blocking API call on a worker thread, and the Await resumes on the UI thread so
        ' the grid can be assigned directly.
        Dim res = Await Task.Run(Function() ApiContabilidad.GetComprobanteTipos(Nothing, Nothing, 0, True))

        ' The loading overlay is removed before the result is checked, so it clears on both
        ' success and error.
        PeldenixCargando.RemoveCargando(Me)
        If res.Item1.Resultado = ApiEstado.OK Then

            Dim TiposComprobantes As List(Of ComprobanteTipo) = res.Item2

            If ModoFacturacion Then
                ' Guards against a null list before filtering. Outside ModoFacturacion a null
                ' result goes to the grid as is, which is why BtnGuardar_Click checks Datos for
                ' Nothing.
                TiposComprobantes = If(TiposComprobantes, New List(Of ComprobanteTipo))
                TiposComprobantes = (From t In TiposComprobantes Where New Integer() {6, 13, 16, 21}.Contains(t.NumeroFormato)).ToList
            End If

            grillaTiposComprobantes.Datos = TiposComprobantes
        Else
            ' On error the grid keeps its previous data, and the function returns True in both
            ' branches.
            PeldenixMensaje.Mostrar(res.Item1.DetalleTexto)
        End If
        Return True
    End Function


    Private Async Sub BtnGuardar_Click(sender As Object, e As RoutedEventArgs)

        ' Snapshot taken before GetComprobanteTipo overwrites TipoCompActual, so each cancel or
        ' failure path below can put the old values back.
        Dim Original As New ComprobanteTipo With {.Codigo = TipoCompActual.Codigo, .Estado = TipoCompActual.Estado, .Nombre = TipoCompActual.Nombre, .NumeroFormato = TipoCompActual.NumeroFormato}
        Dim TipoComp As ComprobanteTipo = GetComprobanteTipo()
        Dim Lista As List(Of ComprobanteTipo) = grillaTiposComprobantes.Datos

        If Not IsNothing(Lista) Then
            ' A code already in the grid counts as an update rather than a new record. For
            ' example, with rows "01" and "02" in the grid, typing "02" is treated as modifying
            ' "02" and requires PuedeModificar.
            If (From t In Lista Where t.Codigo = TipoComp.Codigo).Count > 0 Then
                If Not PuedeModificar Then
                    PeldenixMensaje.Mostrar("Transaccion no autorizada (2035) no se puede modificar el Tipo de comprobante", "Error", MessageBoxButton.OK, MessageBoxImage.Error)
                    RestaurarComprobanteTipo(Original)
                    Exit Sub
                End If
            End If
        End If

        Dim GuardarOK As Boolean = False
        ' Confirmation is needed in two cases. Either the edited object is a grid row with a
        ' positive CantComprobantes, or the typed code matches such a row, which covers a fresh
        ' object whose own count is still zero.
        If TipoComp.CantComprobantes > 0 OrElse (Not IsNothing(Lista) AndAlso (From t In Lista Where t.Codigo = TipoComp.Codigo AndAlso t.CantComprobantes > 0).Count > 0) Then
            If PeldenixMensaje.Mostrar("Este tipo ya ha sido asignado a comprobantes, ¿Seguro que desea modificarlo?", "Confirmacion", MessageBoxButton.YesNo, MessageBoxImage.Question) = MessageBoxResult.Yes Then GuardarOK = True
        Else
            GuardarOK = True
        End If

        If GuardarOK Then
            PeldenixCargando.SetCargando(Me, "Guardando...")
            ' TipoComp is the same instance as TipoCompActual, so the object sent is exactly what
            ' the form wrote into it.
            Dim Respuesta = Await Task.Run(Function() ApiContabilidad.GuardarComprobanteTipo(TipoComp))

            PeldenixCargando.RemoveCargando(Me)

            ' On success, clear the form and reload first, then notify other views through
            ' ActualizarTiposComprobante.
            If Respuesta.Item1.Resultado = ApiEstado.OK Then
                LimpiarFormulario()
                Await CargarTiposComprobantes()
                Observable.Notify(TiposEventosObservables.ActualizarTiposComprobante)
                PeldenixMensaje.Mostrar("Datos guardados Correctamente", "Guardado correcto", MessageBoxButton.OK, MessageBoxImage.Information)
            Else
                ' Restoring matters when TipoCompActual is a grid row, since otherwise the grid
                ' would show values the server rejected.
                RestaurarComprobanteTipo(Original)
                PeldenixMensaje.Mostrar(Respuesta.Item1.DetalleTexto, "Error al guardar", MessageBoxButton.OK, MessageBoxImage.Error)
            End If
        Else
            ' Declining the confirmation also rolls back the in-place edits.
            RestaurarComprobanteTipo(Original)
        End If
    End Sub


    Private Async Sub btnEliminar_Click(sender As Object, e As RoutedEventArgs)
        ' Nothing is deleted when the current object carries no code.
        If IsNothing(TipoCompActual.Codigo) Then
            Exit Sub
        End If
        If Not PuedeEliminar Then
            PeldenixMensaje.Mostrar("Transaccion no autorizada (2036) no se puede Eliminar el Tipo de comprobante", "Error", MessageBoxButton.OK, MessageBoxImage.Error)
            Exit Sub
        End If

        ' Unlike saving, a positive CantComprobantes blocks deletion outright instead of
        ' prompting.
        If TipoCompActual.CantComprobantes > 0 Then
            PeldenixMensaje.Mostrar("No se puede eliminar el tipo de Comprobante porque tiene Comprobantes Relacionados.", "Información", MessageBoxButton.OK, MessageBoxImage.Information)
            Exit Sub
        End If

        If PeldenixMensaje.Mostrar("¿Está seguro que desea eliminar el Tipo de Comprobante Actual?", "Confirmacion", MessageBoxButton.YesNo, MessageBoxImage.Question) = MessageBoxResult.Yes Then
            PeldenixCargando.SetCargando(Me, "Eliminado Tipo Comprobante...")
            ' Deletes by TipoCompActual.Codigo, the code of the loaded record, not the text
            ' currently typed in the code box.
            Dim Respuesta = Await Task.Run(Function() ApiContabilidad.EliminarComprobanteTipo(TipoCompActual.Codigo))

            PeldenixCargando.RemoveCargando(Me)

            If Respuesta.Item1.Resultado = ApiEstado.OK Then
                LimpiarFormulario()
                Await CargarTiposComprobantes()
                Observable.Notify(TiposEventosObservables.ActualizarTiposComprobante)
                PeldenixMensaje.Mostrar("Datos Eliminados Correctamente", "Eliminado", MessageBoxButton.OK, MessageBoxImage.Information)
            Else
                PeldenixMensaje.Mostrar(Respuesta.Item1.DetalleTexto, "Error al Eliminar Tipo Comprobante", MessageBoxButton.OK, MessageBoxImage.Error)
            End If
        End If

    End Sub

    Private Async Sub BtnImprimir_Click(sender As Object, e As RoutedEventArgs)
        PeldenixCargando.SetCargando(Me, "Preparando La Impresión del Documento...")

        ' The report is built from the grid's current columns and rows, so in ModoFacturacion it
        ' prints only the filtered types.
        Dim rpt = Await ReportHelper.GetReporteFromGrilla(grillaTiposComprobantes, "Tipos de Comprobantes", Nothing, False, "", TipoLogoReporte.Ninguno, TipoLogoReporte.Ninguno)

        PeldenixCargando.RemoveCargando(Me)
        PeldenixRptVisualizar.PrevisualizarReporte(rpt, Nothing, True)
    End Sub

    Private Sub BtnSalir_Click(sender As Object, e As RoutedEventArgs)
        PeldenixVentana.Cerrar(Nothing, Me)
    End Sub
End Class
