' Registers, lists and deletes either anticipo or libranza records for the current employee's
' current liquidation, choosing the mode by the Tipo string. On Loaded it builds the grid and its
' delete menu, then fetches the matching list on a background task. Selecting a grid row makes
' that row the record being edited and copies it into the two text boxes. Saving or deleting calls
' the API, then clears the form, reloads the list and asks the API to recalculate the liquidation.
' Tipo and EmpleadoActual must be set before the control loads.
Imports DevExpress.Xpf.Bars
Imports RalteDex
Imports AlbeNor
Imports AlbeNor.PeldenixCargando
Imports System.Windows
Imports System.Windows.Controls
Imports System.Windows.Media.Imaging

Partial Public Class frmDeducciones

#Region "Propiedades"

    ''' <summary>
    ''' Compared case-sensitively against "ANTICIPO" and "LIBRANZA"; any other value makes save,
    ''' delete and selection do nothing, and an empty value makes Loaded return before the grid is
    ''' built.
    ''' </summary>
    Public Property Tipo As String

    ''' <summary>
    ''' Needs a LiquidacionActual before Loaded: its Id scopes every list query and is stamped on
    ''' saved records, and the whole LiquidacionActual object is passed to CalcularNomina.
    ''' </summary>
    Public Property EmpleadoActual As NominaEmpleado

    Public Property PeriodoActual As NominaPeriodo

    ''' <summary>
    ''' Record being edited in anticipo mode: a fresh instance until a grid row is selected, then
    ''' the selected grid object itself, and a fresh instance again after each Limpiar.
    ''' </summary>
    Public Property AnticipoActual As NominaAnticipo = New NominaAnticipo()

    Public Property LibranzaActual As NominaLibranza = New NominaLibranza()

#End Region

#Region "Variables"

    ''' <summary>
    ''' Set only at the end of the first completed Loaded, so later Loaded events do not add a
    ''' second set of columns and delete menu item or reload the list.
    ''' </summary>
    Private cargoForm As Boolean

#End Region

#Region "Metodos Privados"

    ''' <summary>
    ''' Columns bind by property name, so Descripcion and ValorDescuento must exist on both record
    ''' types. In anticipo mode lbTitulo is not set here; Loaded sets it for both modes.
    ''' </summary>
    Private Sub CrearGrilla()

        Dim listacolumnas = New ListaColumnaGrilla()

        listacolumnas.Add(New ColumnaGrilla() With {.Dato = "Descripcion", .Titulo = "Descripcion", .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = HorizontalAlignment.Center, .AutoAncho = True})
        listacolumnas.Add(New ColumnaGrilla() With {.Dato = "ValorDescuento", .Titulo = "Valor", .TipoDato = TipoDatoGrilla.Moneda, .AlineacionHeader = HorizontalAlignment.Center})

        If Tipo = "ANTICIPO" Then
            gridDeducciones.Titulo = "Lista de Anticipos"
        ElseIf Tipo = "LIBRANZA"
            lbTitulo.Text = "Registrar Libranzas"
            gridDeducciones.Titulo = "Lista de Libranzas"
        End If

        ' One menu item serves both modes; its handler picks the delete routine from Tipo when
        ' clicked.
        Dim menueliminar = New BarButtonItem()
        menueliminar.Content = "Eliminar"
        menueliminar.Glyph = New BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/Eliminar_32x32.png", UriKind.Relative))
        AddHandler menueliminar.ItemClick, AddressOf MenuEliminar_ItemClick
        gridDeducciones.AccionesMenu.Add(menueliminar)

        gridDeducciones.Columnas = listacolumnas

    End Sub

#End Region

#Region "Metodos Accesos Rapidos"

    Private Sub MenuEliminar_ItemClick(sender As Object, e As ItemClickEventArgs)
        If Tipo = "ANTICIPO" Then
            QuitarAnticipo()
        ElseIf Tipo = "LIBRANZA"
            QuitarLibranza()
        End If
    End Sub

#End Region

#Region "Metodos Generales"

    Private Sub CargarImagenesFormulario()
        ImgBtnGuardar.Source = New BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/Guardar_32x32.png", UriKind.Relative))
        ImgBtnSalir.Source = New BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/Cerrar_32x32.png", UriKind.Relative))
    End Sub

#Region "Anticipos"

    ''' <summary>
    ''' Writes the form values into AnticipoActual in place and returns that same instance, so when
    ''' a row was selected the grid's object is modified before the save call.
    ''' </summary>
    Private Function GetAnticipo() As NominaAnticipo
        AnticipoActual.Liquidacion = EmpleadoActual.LiquidacionActual.Id
        AnticipoActual.Empleado = EmpleadoActual.Identificacion
        AnticipoActual.Descripcion = txbDescripcion.ValordelControl
        Dim valor As String = txbValor.ValordelControl
        ' When the text does not parse under the current culture, TryParse writes 0 into
        ' ValorDescuento; GuardarAnticipo rejects such text before calling here.
        Decimal.TryParse(valor, AnticipoActual.ValorDescuento)
        Return AnticipoActual
    End Function

    ''' <summary>
    ''' ValorDescuento is a Decimal written into the control and later read back as text by
    ''' GetAnticipo and GuardarAnticipo.
    ''' </summary>
    Private Sub SetAnticipo(anticipo As NominaAnticipo)
        txbDescripcion.ValordelControl = anticipo.Descripcion
        txbValor.ValordelControl = anticipo.ValorDescuento
    End Sub

#End Region

#Region "Libranzas"

    Private Function GetLibranza() As NominaLibranza
        LibranzaActual.Liquidacion = EmpleadoActual.LiquidacionActual.Id
        LibranzaActual.Empleado = EmpleadoActual.Identificacion
        LibranzaActual.Descripcion = txbDescripcion.ValordelControl
        Dim valor As String = txbValor.ValordelControl
        ' Unparseable text makes TryParse store 0 in ValorDescuento; GuardarLibranza rejects such
        ' text before calling here.
        Decimal.TryParse(valor, LibranzaActual.ValorDescuento)
        Return LibranzaActual
    End Function

    ''' <summary>
    ''' Mirrors SetAnticipo for the libranza record.
    ''' </summary>
    Private Sub SetLibranza(libranza As NominaLibranza)
        txbDescripcion.ValordelControl = libranza.Descripcion
        txbValor.ValordelControl = libranza.ValorDescuento
    End Sub

#End Region

    ''' <summary>
    ''' Resets both records whatever the mode, detaching the form from any selected grid object so
    ''' the next save starts from a new record.
    ''' </summary>
    Private Sub Limpiar()
        AnticipoActual = New NominaAnticipo()
        LibranzaActual = New NominaLibranza()
        txbDescripcion.ValordelControl = Nothing
        txbValor.ValordelControl = Nothing
    End Sub

    Private Sub BtnSalir_Click(sender As Object, e As RoutedEventArgs)
        PeldenixVentana.Cerrar(Nothing, Me)
    End Sub

    Private Sub BtnGuardar_Click(sender As Object, e As RoutedEventArgs)
        If Tipo = "ANTICIPO" Then
            GuardarAnticipo()
        ElseIf Tipo = "LIBRANZA"
            GuardarLibranza()
        End If
    End Sub

    ''' <summary>
    ''' The selected item is cast to the mode's record type and becomes the edited record itself, so
    ''' later edits and saves act on the grid's object.
    ''' </summary>
    Private Sub gridDeducciones_SeleccionaItem(sender As Object, e As EventArgs)

        If Tipo = "ANTICIPO" Then
            Dim anticipo As NominaAnticipo = gridDeducciones.ItemSeleccionado
            AnticipoActual = anticipo
            SetAnticipo(AnticipoActual)
        ElseIf Tipo = "LIBRANZA"
            Dim libranza As NominaLibranza = gridDeducciones.ItemSeleccionado
            LibranzaActual = libranza
            SetLibranza(LibranzaActual)
        End If

    End Sub

    ''' <summary>
    ''' The loading overlay wraps each fetch so the user cannot interact until the list arrives. The
    ''' grid is built first so its columns exist when data is assigned.
    ''' </summary>
    Private Async Sub UserControl_Loaded(sender As Object, e As RoutedEventArgs)
        If cargoForm Then
            Return
        End If
        If String.IsNullOrEmpty(Tipo) Then
            Return
        End If
        CrearGrilla()
        If Tipo = "ANTICIPO" Then
            lbTitulo.Text = "Registrar Anticipos"
            SetCargando(Me, "Cargando Anticipos...")
            Await CargarAnticipos()
            RemoveCargando(Me)
        ElseIf Tipo = "LIBRANZA"
            lbTitulo.Text = "Registrar Libranzas"
            SetCargando(Me, "Cargando Libranzas...")
            Await CargarLibranzas()
            RemoveCargando(Me)
        End If
        CargarImagenesFormulario()
        cargoForm = True
    End Sub

#Region "Anticipos"

    ''' <summary>
    ''' The API call runs on the thread pool and returns a status plus a list. An empty list clears
    ''' the grid by assigning Nothing. The result is True whether or not the fetch succeeded;
    ''' failures surface only as a message box.
    ''' </summary>
    Public Async Function CargarAnticipos() As Task(Of Boolean)
        Dim result = Await Task.Run(Function() ApiNomina.GetAnticipos(EmpleadoActual.LiquidacionActual.Id))
        If result.Item1.Resultado = VelraRo.ApiEstado.Ok Then
            If result.Item2.Count > 0 Then
                gridDeducciones.Datos = result.Item2
            Else
                gridDeducciones.Datos = Nothing
            End If
        Else
            PeldenixMensaje.Mostrar(result.Item1.DetalleTexto(), "Error Consultando Anticipos", MessageBoxButton.OK, MessageBoxImage.Error)
        End If
        Return True
    End Function

    Private Async Sub QuitarAnticipo()
        Dim anticipos = CType(gridDeducciones.ItemSeleccionado, NominaAnticipo)
        If IsNothing(anticipos) Then
            Return
        End If
        ' This delete call runs directly on the calling thread, before any await. On failure the
        ' second tuple item is shown as the message and the form keeps its contents.
        Dim result = ApiNomina.EliminarAnticipo(anticipos.Id)
        If result.Item1.Resultado <> VelraRo.ApiEstado.Ok Then
            PeldenixMensaje.Mostrar(result.Item2, "Error al eliminar", MessageBoxButton.OK, MessageBoxImage.Error)
            Return
        End If
        Limpiar()
        SetCargando(Me, "Cargando Anticipos...")
        Await CargarAnticipos()
        ' After a delete, the liquidation is recalculated on the thread pool once the list has
        ' been reloaded; the overlay stays up until the recalculation returns.
        Dim resultcalcular = Await Task.Run(Function() ApiNomina.CalcularNomina(EmpleadoActual.LiquidacionActual))
        RemoveCargando(Me)
        If resultcalcular.Resultado <> VelraRo.ApiEstado.Ok Then PeldenixMensaje.Mostrar(resultcalcular.DetalleTexto(), "Error Calculando la Liquidacion", MessageBoxButton.OK, MessageBoxImage.Error)
    End Sub

    ''' <summary>
    ''' Validates the typed value with Decimal.TryParse under the current culture before touching
    ''' AnticipoActual. For example, "1500" parses to 1500 and the save proceeds, while empty text
    ''' or "abc" fails and shows an error, so no record is saved with an unreadable value.
    ''' </summary>
    Private Async Sub GuardarAnticipo()
        Dim valorTexto As String = txbValor.ValordelControl
        Dim valorDigitado As Decimal
        If Not Decimal.TryParse(valorTexto, valorDigitado) Then
            PeldenixMensaje.Mostrar("El valor ingresado no es válido", "Error al guardar", MessageBoxButton.OK, MessageBoxImage.Error)
            Return
        End If
        AnticipoActual = GetAnticipo()
        SetCargando(Me, "Guardando...")

        ' A failed save leaves the form filled so the user can correct it and retry.
        Dim resultadoGuardado = Await Task.Run(Function() ApiNomina.GuardarNominaAnticipo(AnticipoActual))

        RemoveCargando(Me)

        If resultadoGuardado.Resultado = VelraRo.ApiEstado.Ok Then
            PeldenixNotificacion.Mostrar("Datos guardados Correctamente", "Guardado correcto", 3, Nothing, Nothing, Nothing, Nothing, False)
            Limpiar()
            SetCargando(Me, "Cargando Anticipos...")
            Await CargarAnticipos()

            ' A recalculation error is reported separately from the save, which has already
            ' succeeded and been confirmed to the user.
            Dim resultcalcular = Await Task.Run(Function() ApiNomina.CalcularNomina(EmpleadoActual.LiquidacionActual))

            RemoveCargando(Me)
            If resultcalcular.Resultado <> VelraRo.ApiEstado.Ok Then PeldenixMensaje.Mostrar(resultcalcular.DetalleTexto(), "Error Calculando la Liquidacion", MessageBoxButton.OK, MessageBoxImage.Error)
        Else
            PeldenixMensaje.Mostrar(resultadoGuardado.DetalleTexto(), "Error al guardar", MessageBoxButton.OK, MessageBoxImage.Error)
        End If
    End Sub

#End Region

#Region "Libranzas"

    ''' <summary>
    ''' Same flow as CargarAnticipos but for libranzas: an empty list clears the grid, and True is
    ''' returned even on failure.
    ''' </summary>
    Public Async Function CargarLibranzas() As Task(Of Boolean)

        Dim result = Await Task.Run(Function() ApiNomina.GetLibranzas(EmpleadoActual.LiquidacionActual.Id))

        If result.Item1.Resultado = VelraRo.ApiEstado.Ok Then
            If result.Item2.Count > 0 Then
                gridDeducciones.Datos = result.Item2
            Else
                gridDeducciones.Datos = Nothing
            End If
        Else
            PeldenixMensaje.Mostrar(result.Item1.DetalleTexto(), "Error Consultando Libranzas", MessageBoxButton.OK, MessageBoxImage.Error)
        End If
        Return True
    End Function

    ''' <summary>
    ''' Same order as QuitarAnticipo: a synchronous delete, then clear, reload and recalculate,
    ''' stopping with the API's message if the delete fails.
    ''' </summary>
    Private Async Sub QuitarLibranza()
        Dim libranzas = CType(gridDeducciones.ItemSeleccionado, NominaLibranza)
        If IsNothing(libranzas) Then
            Return
        End If
        Dim result = ApiNomina.EliminarLibranza(libranzas.Id)
        If result.Item1.Resultado <> VelraRo.ApiEstado.Ok Then
            PeldenixMensaje.Mostrar(result.Item2, "Error al eliminar", MessageBoxButton.OK, MessageBoxImage.Error)
            Return
        End If
        Limpiar()

        SetCargando(Me, "Cargando Libranzas...")
        Await CargarLibranzas()

        Dim resultcalcular = Await Task.Run(Function() ApiNomina.CalcularNomina(EmpleadoActual.LiquidacionActual))

        RemoveCargando(Me)
        If resultcalcular.Resultado <> VelraRo.ApiEstado.Ok Then PeldenixMensaje.Mostrar(resultcalcular.DetalleTexto(), "Error Calculando la Liquidacion", MessageBoxButton.OK, MessageBoxImage.Error)
    End Sub

    ''' <summary>
    ''' Same validation and save sequence as GuardarAnticipo, using LibranzaActual and
    ''' GuardarNominaLibranza.
    ''' </summary>
    Private Async Sub GuardarLibranza()
        Dim valorTexto As String = txbValor.ValordelControl
        Dim valorDigitado As Decimal
        If Not Decimal.TryParse(valorTexto, valorDigitado) Then
            PeldenixMensaje.Mostrar("El valor ingresado no es válido", "Error al guardar", MessageBoxButton.OK, MessageBoxImage.Error)
            Return
        End If

        LibranzaActual = GetLibranza()

        SetCargando(Me, "Guardando...")

        Dim resultadoGuardado = Await Task.Run(Function() ApiNomina.GuardarNominaLibranza(LibranzaActual))

        RemoveCargando(Me)

        If resultadoGuardado.Resultado = VelraRo.ApiEstado.Ok Then
            PeldenixNotificacion.Mostrar("Datos guardados Correctamente", "Guardado correcto", 3, Nothing, Nothing, Nothing, Nothing, False)
            Limpiar()
            SetCargando(Me, "Cargando Libranzas...")
            Await CargarLibranzas()

            ' Recalculation runs only after a successful save and after the libranza list has been
            ' reloaded.
            Dim resultcalcular = Await Task.Run(Function() ApiNomina.CalcularNomina(EmpleadoActual.LiquidacionActual))

            RemoveCargando(Me)
            If resultcalcular.Resultado <> VelraRo.ApiEstado.Ok Then PeldenixMensaje.Mostrar(resultcalcular.DetalleTexto(), "Error Calculando la Liquidacion", MessageBoxButton.OK, MessageBoxImage.Error)
        Else
            PeldenixMensaje.Mostrar(resultadoGuardado.DetalleTexto(), "Error al guardar", MessageBoxButton.OK, MessageBoxImage.Error)
        End If

    End Sub

#End Region

#End Region

End Class
