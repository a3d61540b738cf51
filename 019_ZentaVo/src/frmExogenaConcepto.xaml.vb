' A WPF form for keeping a list of concept records, each a numeric code and a name, in step with
' the server through ApiGeneral. On its first Loaded event it sets the button icons and grid
' columns, then fills listaConceptos and the grid through CargarConceptos. Picking a grid row, or
' leaving the code box with a code that is already in the list, loads that record into
' ConceptoActual and locks the code. Save and delete send ConceptoActual on a background task. On
' success LimpiarFormulario resets the fields and reloads the list.
Imports System.Windows
Imports System.Windows.Controls
Imports System.Windows.Media.Imaging
Imports BelneLio
Imports AlbeNor

Partial Public Class frmExogenaConcepto

    ''' <summary>
    ''' Replaced as a whole on each successful load. TxbConcepto_SaleControl searches it to find
    ''' existing codes.
    ''' </summary>
    Private listaConceptos As New List(Of ExogenaConcepto)

    ''' <summary>
    ''' The record being edited. It is a fresh instance for a new record or the list's own object
    ''' after a selection. BtnEliminar acts only when its Concepto is above zero.
    ''' </summary>
    Private ConceptoActual As New ExogenaConcepto

    ''' <summary>
    ''' Guards the one-time setup, since WPF can raise Loaded again when the control is re-added to
    ''' the visual tree.
    ''' </summary>
    Private cargoForm As Boolean

#Region "Inicio del Formulario"

    Private Sub CargarImagenesBotones()
        Me.imgBtnEliminar.Source = New BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/Eliminar_32x32.png", UriKind.Relative))
        Me.imgBtnLimpiar.Source = New BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/Limpiar_32x32.png", UriKind.Relative))
        Me.imgBtnSalir.Source = New BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/Cerrar_32x32.png", UriKind.Relative))
        Me.imgBtnGuardar.Source = New BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/Guardar_32x32.png", UriKind.Relative))

    End Sub

    Private Sub CrearGrillaVersiones()

        Dim Columnas As New ListaColumnaGrilla From {
            New ColumnaGrilla With {
                .Dato = "Concepto",
                .Titulo = "Concepto",
                .TipoDato = TipoDatoGrilla.Texto,
                .AlineacionHeader = HorizontalAlignment.Center,
                .Alineacion = HorizontalAlignment.Left
            },
             New ColumnaGrilla With {
                .Dato = "NombreConcepto",
                .Titulo = "Nombre Concepto",
                .TipoDato = TipoDatoGrilla.Texto,
                .AlineacionHeader = HorizontalAlignment.Center,
                .Alineacion = HorizontalAlignment.Left,
                .AutoAncho = True
            }
        }
        ' Columns bind by property name, so these strings must match ExogenaConcepto's properties.
        Me.gridConceptos.Columnas = Columnas

    End Sub

    Private Function GetConcepto() As ExogenaConcepto
        ' The parsed code goes straight into ConceptoActual.Concepto. Text that does not parse
        ' leaves it as 0.
        Integer.TryParse(Me.txbConcepto.ValordelControl, ConceptoActual.Concepto)

        ConceptoActual.NombreConcepto = Me.txbNombre.ValordelControl

        ' Returns ConceptoActual itself, so when a grid row was selected the list item is changed
        ' in place before saving.
        Return ConceptoActual

    End Function

    Private Sub SetVersionFormato(concepto As ExogenaConcepto)

        ConceptoActual = concepto
        Me.txbConcepto.ValordelControl = ConceptoActual.Concepto
        Me.txbNombre.ValordelControl = ConceptoActual.NombreConcepto
        ' The code is the record's key, so it is locked once an existing record is shown. Only
        ' LimpiarFormulario unlocks it.
        Me.txbConcepto.SoloLectura = True
        Me.txbNombre.Enfocar()

    End Sub

    Private Sub BtnLimpiar_Click(sender As Object, e As RoutedEventArgs)
        LimpiarFormulario()
    End Sub

    Private Sub BtnSalir_Click(sender As Object, e As RoutedEventArgs)
        PeldenixVentana.Cerrar(Nothing, Me)
    End Sub

    Private Sub GridConceptos_SeleccionaItem(sender As Object, e As EventArgs)

        Dim EntidadSeleccionada = Me.gridConceptos.ItemSeleccionado
        ConceptoActual = CType(EntidadSeleccionada, ExogenaConcepto)

        SetVersionFormato(ConceptoActual)

    End Sub

    Private Sub TxbConcepto_SaleControl(sender As Object, e As EventArgs)

        Dim concepto = Me.txbConcepto.ValordelControl

        If Not IsNothing(concepto) Then

            If listaConceptos.Count > 0 Then

                ' Only the first match is used if several records share the code.
                Dim lista = listaConceptos.Where(Function(c) c.Concepto = concepto).ToList

                If lista.Count > 0 Then

                    ConceptoActual = lista.Item(0)
                    SetVersionFormato(ConceptoActual)

                End If

            End If

        End If


    End Sub

#End Region

    ''' <summary>
    ''' Being Async Sub, callers go on before the reload completes.
    ''' </summary>
    Private Async Sub LimpiarFormulario()

        ConceptoActual = New ExogenaConcepto
        Me.txbConcepto.ValordelControl = Nothing
        Me.txbNombre.ValordelControl = Nothing
        Me.txbConcepto.SoloLectura = False

        ' The loading overlay covers the form while the list is fetched again.
        Call PeldenixCargando.SetCargando(Me, "Cargando Conceptos")
        Await CargarConceptos()
        Call PeldenixCargando.RemoveCargando(Me)

        Me.txbConcepto.Enfocar()

    End Sub

    Private Async Function GuardarConcepto() As Task(Of Boolean)

        Dim concepto = GetConcepto()

        Call PeldenixCargando.SetCargando(Me, "Guardando Datos...")

        ' Task.Run keeps the API call off the UI thread. Item1 carries the status and message.
        Dim respuesta = Await Task.Run(Function() ApiGeneral.GuardarExogenaConcepto(concepto))

        Call PeldenixCargando.RemoveCargando(Me)

        If respuesta.Item1.Resultado = VelraRo.ApiEstado.OK Then
            LimpiarFormulario()
        Else
            Call PeldenixMensaje.Mostrar(respuesta.Item1.DetalleTexto, "ERROR")
        End If

        ' Returns True whether or not the save succeeded. Failures are only reported through the
        ' message box.
        Return True
    End Function

    Private Async Sub BtnGuardar_Click(sender As Object, e As RoutedEventArgs)
        Await GuardarConcepto()
    End Sub

    Private Async Sub BtnEliminar_Click(sender As Object, e As RoutedEventArgs)

        If ConceptoActual.Concepto > 0 Then

            Dim r = PeldenixMensaje.Mostrar("Seguro que desea eliminar el concepto seleccionado?", "Mensaje", MessageBoxButton.YesNo, MessageBoxImage.Information)

            If r = MessageBoxResult.Yes Then

                Call PeldenixCargando.SetCargando(Me, "Eliminando concepto...")

                ' The lambda reads the ConceptoActual field when the task runs.
                Dim respuesta = Await Task.Run(Function() ApiGeneral.EliminarExogenaConcepto(ConceptoActual))

                Call PeldenixCargando.RemoveCargando(Me)

                If respuesta.Item1.Resultado = VelraRo.ApiEstado.OK Then
                    LimpiarFormulario()
                Else
                    Call PeldenixMensaje.Mostrar(respuesta.Item1.DetalleTexto, "ERROR")
                End If
            End If

        End If

    End Sub

    Private Async Sub UserControl_Loaded(sender As Object, e As RoutedEventArgs)
        If Not cargoForm Then
            CargarImagenesBotones()

            CrearGrillaVersiones()

            Call PeldenixCargando.SetCargando(Me, "Cargando Conceptos")
            Await CargarConceptos()
            Call PeldenixCargando.RemoveCargando(Me)

            Me.txbConcepto.Enfocar()
            ' After the name box, focus moves on to the save button.
            Me.txbNombre.ControlDestinoFoco = Me.btnGuardar
            cargoForm = True

        End If
    End Sub

#Region "Metodos Acceso a Datos"

    Private Async Function CargarConceptos() As Task(Of Boolean)

        Dim respuesta = Await Task.Run(Function() ApiGeneral.GetExogenaConceptos(0))


        If respuesta.Item1.Resultado = VelraRo.ApiEstado.OK Then
            ' On failure the previous list and grid contents stay as they were.
            listaConceptos = respuesta.Item2
            Me.gridConceptos.Datos = listaConceptos
        Else
            Call PeldenixMensaje.Mostrar(respuesta.Item1.DetalleTexto, "Error")
        End If

        Return True
    End Function

#End Region

End Class
