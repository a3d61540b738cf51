' A WPF screen for keeping custom payroll concepts. The user picks a concept code from a fixed
' list, sets a name and an active flag, and saves it through ApiNomina. Saved concepts are shown
' in a grid, and its context menu can remove one. All editing goes through the shared
' conceptoActual: SetConcepto loads an existing concept into the editors, GetNominaConcepto writes
' the editor values back into it, and Limpiar replaces it with a new empty object so the next save
' starts a new concept. Setup runs once, on the first Loaded event.
Imports System.Windows.Threading
Imports VelraRo
Imports DevExpress.Xpf.Editors.Repository
Imports DevExpress.Xpf.Editors
Imports RalteDex
Imports System.Windows
Imports System.Windows.Media
Imports AlbeNor
Imports System.Windows.Media.Imaging
Imports BelneLio
Imports DevExpress.Xpf.Bars

Public Class frmNominaCrearConceptos
    ''' <summary>
    ''' Catalogue of selectable concept codes, read when the control is constructed. It feeds the
    ''' txbConceptos picker, whose selected item is a ConceptoNomina with Codigo and Tipo.
    ''' </summary>
    Dim listaConceptos = VelraRo.ConceptoNomina.ListaConceptoPersonalizadoNomina
    ''' <summary>
    ''' The concept being edited. It is a fresh object after Limpiar, or an item of
    ''' listaConceptosPersonalizados after a grid selection or a code match.
    ''' </summary>
    Dim conceptoActual As New NominaConceptoPersonalizado
    Dim listaConceptosPersonalizados As New List(Of NominaConceptoPersonalizado)
    ''' <summary>
    ''' Set at the end of the first Loaded run. WPF raises Loaded again each time the control
    ''' re-enters the visual tree, and this flag stops a second setup from adding a duplicate menu
    ''' item.
    ''' </summary>
    Dim cargoForm As Boolean

    Private Sub CargarImagenesFormulario()
        imgBtnSalir.Source = New BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/Cerrar_32x32.png", UriKind.Relative))
        ImgBtnLimpiar.Source = New BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/Limpiar_32x32.png", UriKind.Relative))

    End Sub
    Private Sub CrearGrillaConceptos()
        Dim columnas As New ListaColumnaGrilla
        columnas.Add(New ColumnaGrilla With {.Dato = NameOf(NominaConceptoPersonalizado.CodigoDian), .Titulo = "Codigo", .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = HorizontalAlignment.Center})
        columnas.Add(New ColumnaGrilla With {.Dato = NameOf(NominaConceptoPersonalizado.Nombre), .Titulo = "Nombre", .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = HorizontalAlignment.Center, .AutoAncho = True, .AnchoMinimo = 200})
        columnas.Add(New ColumnaGrilla With {.Dato = NameOf(NominaConceptoPersonalizado.TipoConcepto), .Titulo = "Tipo", .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = HorizontalAlignment.Center})
        columnas.Add(New ColumnaGrilla With {.Dato = NameOf(NominaConceptoPersonalizado.Activo), .Titulo = "Activo", .TipoDato = TipoDatoGrilla.Booleano, .AlineacionHeader = HorizontalAlignment.Center})
        gridConceptos.Columnas = columnas
    End Sub
    Private Sub MenuQuitarConcepto_ItemClick(sender As Object, e As ItemClickEventArgs)
        QuitarConcepto()
    End Sub
    ''' <summary>
    ''' Writes the editor values into conceptoActual and returns that same object. AumentaDisminuye
    ''' becomes True only for a selected concept of type "DEVENGADOS" and False for any other type.
    ''' With no selected item, it keeps whatever value it already had.
    ''' </summary>
    Private Function GetNominaConcepto() As NominaConceptoPersonalizado

        conceptoActual.CodigoDian = txbConceptos.ValordelControl
        conceptoActual.Activo = cbxEstado.ValordelControl
        conceptoActual.Nombre = txbNombre.ValordelControl
        Dim conceptoNomina = CType(txbConceptos.ItemSeleccionado, ConceptoNomina)
        If Not IsNothing(conceptoNomina) Then
            If conceptoNomina.Tipo = "DEVENGADOS" Then
                conceptoActual.AumentaDisminuye = True
            Else
                conceptoActual.AumentaDisminuye = False

            End If
        End If
        ' The creating user and time are overwritten on every save, including saves that edit an
        ' existing concept.
        conceptoActual.UsuarioCrea = Parametros.UsuarioIngreso.Login
        conceptoActual.FechaCrea = Date.Now

        Return conceptoActual

    End Function

    Private Sub SetConcepto(concepto As NominaConceptoPersonalizado)
        txbConceptos.ValordelControl = concepto.CodigoDian
        txbNombre.ValordelControl = concepto.Nombre
        cbxEstado.ValordelControl = concepto.Activo
        ' The code is locked while an existing concept is loaded, so a save updates that concept
        ' instead of moving it to another code. Limpiar unlocks it.
        txbConceptos.SoloLectura = True
    End Sub

    Private Sub Limpiar()
        txbConceptos.ValordelControl = Nothing
        txbNombre.ValordelControl = Nothing
        ' Resets the active flag using 1, while the Loaded setup uses True.
        cbxEstado.ValordelControl = 1
        txbConceptos.SoloLectura = False
        txbConceptos.Enfocar()
        conceptoActual = New NominaConceptoPersonalizado
    End Sub

    Private Sub BtnSalir_Click(sender As Object, e As RoutedEventArgs)
        PeldenixVentana.Cerrar(Nothing, Me)
    End Sub

    ''' <summary>
    ''' Choosing a code that already has a saved custom concept switches editing to that concept.
    ''' Its CodigoDian is matched against the catalogue Codigo, and the first match wins. With no
    ''' match, conceptoActual is left as it was.
    ''' </summary>
    Private Sub txbConceptos_CambioValor(sender As Object, e As EditValueChangedEventArgs)
        Dim conceptoNomina = CType(txbConceptos.ItemSeleccionado, ConceptoNomina)
        If Not IsNothing(conceptoNomina) Then
            Dim concepto = listaConceptosPersonalizados.Where(Function(x) x.CodigoDian = conceptoNomina.Codigo).ToList
            If concepto.Count > 0 Then
                conceptoActual = concepto(0)
                SetConcepto(conceptoActual)
                txbNombre.Enfocar()
            End If

        End If
    End Sub
    Private Sub BtnLimpiar_Click(sender As Object, e As RoutedEventArgs)
        Limpiar()
    End Sub

    Private Sub gridConceptos_SeleccionaItem(sender As Object, e As EventArgs)
        Dim concepto = CType(gridConceptos.ItemSeleccionado, NominaConceptoPersonalizado)
        conceptoActual = concepto
        SetConcepto(conceptoActual)
        txbNombre.Enfocar()
    End Sub


    ''' <summary>
    ''' Deletes the grid's selected concept. Items with Id 0 or less are skipped silently. The API
    ''' result is a pair: Item1 holds the status and Item2 the error text.
    ''' </summary>
    Public Async Sub QuitarConcepto()
        Dim concepto = CType(gridConceptos.ItemSeleccionado, NominaConceptoPersonalizado)
        If Not IsNothing(concepto) Then
            If concepto.Id > 0 Then
                PeldenixCargando.SetCargando(Me, "Eliminando...")
                Dim Respuesta = Await Task.Run(Function() ApiNomina.EliminarConceptoPersonalizado(concepto.Id))
                ' The busy overlay is removed before the result is checked, so it also clears
                ' after a failure.
                PeldenixCargando.RemoveCargando(Me)
                If Respuesta.Item1.Resultado = ApiEstado.ok Then
                    PeldenixNotificacion.Mostrar("Concepto Eliminado Correctamente", "Notificacion de PELDENIX", 3, Nothing, Brushes.Green, TipoNotificacion.NoAplica, Nothing, False)
                    Await CargarConceptosPersonalizados()
                    ' The list is reloaded before the editors are cleared, so the grid no longer
                    ' holds the deleted concept.
                    Limpiar()
                Else
                    PeldenixMensaje.Mostrar(Respuesta.Item2, "Error al guardar", MessageBoxButton.OK, MessageBoxImage.Error)
                End If

            End If

        End If
    End Sub

    ''' <summary>
    ''' Saves conceptoActual as a new concept or an update, depending on which concept is loaded.
    ''' The save call returns a single status object, unlike the delete and load calls, which return
    ''' pairs.
    ''' </summary>
    Private Async Sub btAgregar_Click(sender As Object, e As RoutedEventArgs)
        conceptoActual = GetNominaConcepto()
        PeldenixCargando.SetCargando(Me, "Guardando...")
        ' Task.Run keeps the API call off the UI thread. The code after Await resumes on the UI
        ' thread, where the controls can be touched.
        Dim Respuesta = Await Task.Run(Function() ApiNomina.GuardarConceptoPersonalizado(conceptoActual))
        PeldenixCargando.RemoveCargando(Me)
        If Respuesta.Resultado = ApiEstado.ok Then

            ' On failure nothing is cleared, so the user can correct the values and try again.
            Limpiar()

            Await CargarConceptosPersonalizados()
        Else
            PeldenixMensaje.Mostrar(Respuesta.DetalleTexto, "Error al guardar", MessageBoxButton.OK, MessageBoxImage.Error)
        End If
    End Sub

    Private Async Sub UserControl_Loaded(sender As Object, e As RoutedEventArgs)
        If Not cargoForm Then

            txbConceptos.ListaDatos = listaConceptos
            CrearGrillaConceptos()
            CargarImagenesFormulario()
            PeldenixCargando.SetCargando(Me, "Cargando Conceptos...")
            Await CargarConceptosPersonalizados()
            PeldenixCargando.RemoveCargando(Me)
            ' The "Quitar Concepto" grid menu item is added only after the first load finishes.
            Dim menu As New BarButtonItem
            menu.Content = "Quitar Concepto"
            menu.Glyph = New BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/Eliminar_32x32.png", UriKind.Relative))
            AddHandler menu.ItemClick, AddressOf MenuQuitarConcepto_ItemClick
            gridConceptos.AccionesMenu.Add(menu)
            cbxEstado.ValordelControl = True
            cargoForm = True
        End If

    End Sub

    ''' <summary>
    ''' Loads the saved custom concepts into the grid. On failure it shows the error, and the
    ''' previous list and grid data stay in place. It returns True in both cases.
    ''' </summary>
    Public Async Function CargarConceptosPersonalizados() As Task(Of Boolean)
        Dim Respuesta = Await Task.Run(Function() ApiNomina.GetConceptoPersonalizado())
        If Respuesta.Item1.Resultado = ApiEstado.ok Then
            listaConceptosPersonalizados = Respuesta.Item2
            gridConceptos.Datos = listaConceptosPersonalizados
        Else
            PeldenixMensaje.Mostrar(Respuesta.Item1.DetalleTexto, "Error Consultando Conceptos Personalizados", MessageBoxButton.OK, MessageBoxImage.Error)
        End If

        Return True
    End Function
End Class
