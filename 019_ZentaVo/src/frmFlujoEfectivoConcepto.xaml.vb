' A WPF user control for keeping cash-flow concepts, each with a code, an activity type and a
' detail text, shown in a grid and edited through input boxes. On load it sets up the grid
' columns, fetches the concepts through ApiContabilidad on a worker thread, and gives the same
' list to the grid and to the code box's lookup. Leaving the code box or pressing Enter in it
' either loads the matching concept or proposes the next free code. Selecting, editing, saving and
' deleting all read and write the shared ConceptoActual, and each successful save or delete
' reloads the list.
Imports System.Windows
Imports System.Windows.Media.Imaging
Imports VelraRo
Imports ElreNor
Imports AlbeNor

Public Class frmFlujoEfectivoConcepto

    ''' <summary>
    ''' The record being edited. GetConcepto writes the form values into this same instance, and a
    ''' grid or lookup selection replaces it.
    ''' </summary>
    Dim ConceptoActual As New FlujoEfectivoConcepto
    ''' <summary>
    ''' Set only after the first successful pass through UserControl_Loaded, so the images, columns
    ''' and data load once even if Loaded fires again.
    ''' </summary>
    Dim cargoForm As Boolean
    Dim listaConceptos As New List(Of FlujoEfectivoConcepto)
    ''' <summary>
    ''' Holds the code box value from when focus entered it, so leaving the box runs a lookup only
    ''' if the code changed.
    ''' </summary>
    Dim CodConcepto As String
#Region "Metodos Iniciales"
    Private Sub CargarImagenesFormulario()
        ImgBtnLimpiar.Source = New BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/Limpiar_32x32.png", UriKind.Relative))
        ImgBtnEliminar.Source = New BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/Eliminar_32x32.png", UriKind.Relative))
        ImgBtnAgregar.Source = New BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/Guardar_32x32.png", UriKind.Relative))
        ImgBtnSalir.Source = New BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/Cerrar_32x32.png", UriKind.Relative))

    End Sub

    Private Sub CrearGrillaConceptos()
        Dim listacolumnas As New ListaColumnaGrilla
        listacolumnas.Add(New ColumnaGrilla With {.Dato = "Tipo", .Titulo = "Actividad", .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = System.Windows.HorizontalAlignment.Center})
        listacolumnas.Add(New ColumnaGrilla With {.Dato = "FE_Codigo", .Titulo = "Codigo", .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = System.Windows.HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Center})
        listacolumnas.Add(New ColumnaGrilla With {.Dato = "FE_Detalle", .Titulo = "Detalle", .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = System.Windows.HorizontalAlignment.Center, .AutoAncho = True})

        gridConceptos.Columnas = listacolumnas
    End Sub
#End Region

#Region "Metodos Iniciales de limpiar Editar Consultar "
    Private Sub Limpiar()
        ConceptoActual = New ElreNor.FlujoEfectivoConcepto

        ' Activity type goes back to 1, the same default UserControl_Loaded sets. The code box is
        ' left alone, so a failed lookup keeps the code the user typed or the one that was
        ' generated.
        txbTipoActividad.ValordelControl = 1
        txbDescripcion.ValordelControl = ""
        btnEliminar.IsEnabled = False
    End Sub

    Private Sub BtnLimpiar_Click(sender As Object, e As RoutedEventArgs)
        Limpiar()
        ' Limpiar does not touch the code, so this button clears it as well.
        txbCodigo.ValordelControl = Nothing
        txbCodigo.Enfocar()
    End Sub

    Private Sub SetConcepto(ByVal concepto As FlujoEfectivoConcepto)
        txbCodigo.ValordelControl = concepto.FE_Codigo
        txbTipoActividad.ValordelControl = concepto.FE_TipoAC
        txbDescripcion.ValordelControl = concepto.FE_Detalle
        btnEliminar.IsEnabled = True
    End Sub

    Private Sub GridConceptos_SeleccionaItem(sender As Object, e As EventArgs)
        If Not IsNothing(gridConceptos.ItemSeleccionado) Then
            ' The selected grid item becomes ConceptoActual, so a later save sends this record
            ' with the edited values.
            ConceptoActual = gridConceptos.ItemSeleccionado
            SetConcepto(ConceptoActual)
            btnEliminar.IsEnabled = True
        End If
    End Sub

    ''' <summary>
    ''' Returns the same ConceptoActual instance after overwriting its fields. This is why
    ''' BtnAgregar_Click keeps the old values before calling it.
    ''' </summary>
    Private Function GetConcepto() As FlujoEfectivoConcepto
        ConceptoActual.FE_Codigo = txbCodigo.ValordelControl
        ConceptoActual.FE_TipoAC = txbTipoActividad.ValordelControl
        ConceptoActual.FE_Detalle = txbDescripcion.ValordelControl
        Return ConceptoActual
    End Function
    Private Sub GridConceptos_PresionaBotonExportar(sender As Object, e As ComponentModel.CancelEventArgs)
        gridConceptos.ExportarExcel("", Nothing)
    End Sub

    Private Sub ConsultarConcepto()
        Dim concepto As FlujoEfectivoConcepto = txbCodigo.ItemSeleccionado

        If IsNothing(concepto) Then
            Limpiar()
        Else
            ConceptoActual = concepto

            SetConcepto(concepto)
        End If

    End Sub


    ''' <summary>
    ''' Runs before ConsultarConcepto. If the code box has no matching item, a generated code
    ''' replaces what was typed, and ConsultarConcepto then clears the other fields.
    ''' </summary>
    Private Sub verificarCodigo()
        Dim concepto As FlujoEfectivoConcepto = txbCodigo.ItemSeleccionado
        If IsNothing(concepto) Then
            GenerarCodigo()
        End If
    End Sub
    Private Sub GenerarCodigo()
        Dim codigo As Integer
        If listaConceptos.Count > 0 Then
            ' The last item after sorting by FE_Codigo, plus one. For example, codes 3, 7 and 5
            ' give 8. With an empty list the code is 1.
            Dim conceptoUltimo As FlujoEfectivoConcepto = listaConceptos.OrderBy(Function(p) p.FE_Codigo).ToList.Last
            codigo = conceptoUltimo.FE_Codigo + 1
            txbCodigo.ValordelControl = codigo
        Else
            txbCodigo.ValordelControl = 1
        End If

    End Sub
#End Region

#Region "Controles"

    Private Sub txbCodigo_SaleControl(sender As Object, e As EventArgs)
        If Not String.IsNullOrWhiteSpace(txbCodigo.ValordelControl) Then
            ' Example: entering with 5 and leaving with 5 does nothing, while leaving with 9
            ' stores 9 and runs the lookup.
            If txbCodigo.ValordelControl <> CodConcepto Then
                CodConcepto = txbCodigo.ValordelControl
                verificarCodigo()
                ConsultarConcepto()
            End If
        End If

    End Sub

    Private Sub txbCodigo_EntraControl(sender As Object, e As EventArgs)
        CodConcepto = txbCodigo.ValordelControl
    End Sub

    Private Sub TxbCodigo_PresionaTecla(sender As Object, e As Input.KeyEventArgs)
        ' Enter always runs the lookup, even when the code is unchanged. Marking the key handled
        ' stops it going further before focus moves to the description.
        If e.Key = Input.Key.Return Then
            e.Handled = True
            verificarCodigo()
            ConsultarConcepto()
            txbDescripcion.Enfocar()
        End If
    End Sub

    Private Sub txbTipoActividad_PresionaTecla(sender As Object, e As Input.KeyEventArgs)
        If e.Key = Input.Key.Return Then
            Helpers.EnfocarControlAsync(btnAgregar)
        End If
    End Sub
#End Region


#Region "Metodos de los botones"
    Private Sub BtnSalir_Click(sender As Object, e As RoutedEventArgs)
        PeldenixVentana.Cerrar(Nothing, Me)
    End Sub

    Private Async Sub BtnAgregar_Click(sender As Object, e As RoutedEventArgs)
        Dim datosValidos As Boolean = True

        ' Both fields are checked before returning, so both errors can show at once.
        If String.IsNullOrWhiteSpace(txbCodigo.ValordelControl) Then
            txbCodigo.TieneErrorControl = True
            datosValidos = False
        End If

        If String.IsNullOrWhiteSpace(txbDescripcion.ValordelControl) Then
            txbDescripcion.TieneErrorControl = True
            datosValidos = False
        End If

        If Not datosValidos Then
            Return
        End If

        ' Keeps the current values, because GetConcepto is about to overwrite them in place.
        Dim codigoAnterior = ConceptoActual.FE_Codigo
        Dim tipoAnterior = ConceptoActual.FE_TipoAC
        Dim detalleAnterior = ConceptoActual.FE_Detalle
        Dim concepto As FlujoEfectivoConcepto = GetConcepto()
        PeldenixCargando.SetCargando(Me, "Guardando...")
        ' The save runs off the UI thread while the loading overlay is shown. The lambda captures
        ' the local concepto.
        Dim result = Await Task.Run(Function() ApiContabilidad.GuardarConceptoFlujoEfectivo(concepto))
        PeldenixCargando.RemoveCargando(Me)

        If result.Item1.Resultado = ApiEstado.Ok Then
            PeldenixMensaje.Mostrar("Datos guardados Correctamente", "Guardado correcto", MessageBoxButton.OK, MessageBoxImage.Information)
            Limpiar()
            txbCodigo.Enfocar()
            Await CargarConceptos()
        Else
            ' On failure the record gets its earlier values back, while the boxes still show the
            ' user's edits for a retry.
            concepto.FE_Codigo = codigoAnterior
            concepto.FE_TipoAC = tipoAnterior
            concepto.FE_Detalle = detalleAnterior
            PeldenixMensaje.Mostrar(result.Item1.DetalleTexto, "Error al guardar", MessageBoxButton.OK, MessageBoxImage.Error)
        End If
    End Sub

    Private Async Sub BtnEliminar_Click(sender As Object, e As RoutedEventArgs)
        ' Only a concept with a code above zero can be deleted, and only after the user confirms.
        If ConceptoActual.FE_Codigo > 0 Then
            If PeldenixMensaje.Mostrar("Esta Seguro que desea eliminar la Concepto", "", MessageBoxButton.YesNo) = MessageBoxResult.Yes Then
                PeldenixCargando.SetCargando(Me, "Guardando Datos...")

                ' The code is copied to a local before the Await, so the background call uses the
                ' value as it was when the user confirmed.
                Dim codigoEliminar = ConceptoActual.FE_Codigo
                Dim result = Await Task.Run(Function() ApiContabilidad.EliminarConceptoFlujoEfectivo(codigoEliminar))

                PeldenixCargando.RemoveCargando(Me)

                If result.Item1.Resultado = ApiEstado.Ok Then
                    Await CargarConceptos()
                    Limpiar()
                    btnEliminar.IsEnabled = False
                    txbCodigo.ValordelControl = Nothing
                    txbCodigo.Enfocar()
                Else
                    PeldenixMensaje.Mostrar(result.Item1.DetalleTexto, "Error")
                    ' Even when the delete fails, the form is cleared after showing the error.
                    ' Unlike the success path, the code box keeps its value.
                    Limpiar()
                    btnEliminar.IsEnabled = False

                End If
            End If
        End If
    End Sub

#End Region

    Private Async Sub UserControl_Loaded(sender As Object, e As RoutedEventArgs)
        ' Setup happens in order: the columns are defined before CargarConceptos fills the grid,
        ' and the code box gets focus once data is ready.
        If Not cargoForm Then
            CargarImagenesFormulario()
            CrearGrillaConceptos()

            PeldenixCargando.SetCargando(Me, "Cargando Conceptos...")

            Await CargarConceptos()

            PeldenixCargando.RemoveCargando(Me)
            txbTipoActividad.ValordelControl = 1
            txbCodigo.Enfocar()
            cargoForm = True
        End If
    End Sub
    Private Async Function CargarConceptos() As Task(Of Boolean)
        ' Runs on a worker thread. The grid and code box are then updated after the Await, back in
        ' the calling context.
        Dim resultConcepto = Await Task.Run(Function() ApiContabilidad.GetFlujoEfectivoConceptos(0))
        If resultConcepto.Item1.Resultado = ApiEstado.Ok Then
            ' On success the fetched list replaces listaConceptos. GenerarCodigo later reads this
            ' list to propose the next code.
            listaConceptos = resultConcepto.Item2
            If listaConceptos.Count > 0 Then
                gridConceptos.Datos = listaConceptos
                txbCodigo.ListaDatos = listaConceptos
            Else
                ' With an empty result the grid is cleared and txbCodigo gets the empty list.
                gridConceptos.Datos = Nothing
                txbCodigo.ListaDatos = listaConceptos
            End If
        Else
            ' On failure listaConceptos and the grid keep their previous contents.
            PeldenixMensaje.Mostrar(resultConcepto.Item1.DetalleTexto, "Error Cargando Conceptos", MessageBoxButton.OK, MessageBoxImage.Error)
        End If
        ' Returns True whether or not the load worked. Callers rely on the error message, not on
        ' this value.
        Return True
    End Function

End Class
