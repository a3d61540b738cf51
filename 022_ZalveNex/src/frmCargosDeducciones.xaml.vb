' Maintains the charge, deduction, entry, exit and production concepts in a WPF form. The first
' Loaded event fetches the chart of accounts and all concepts, filters the grid by the checked
' type radio button and puts the next free code in the code box. Selecting a row, or accepting the
' prompt for an existing code, copies that concept into the controls through SetCargoDeduccion.
' GetCargoDeduccion writes the controls back into the same CargoDeduccionActual field before
' saving. Saving and deleting call ApiFacturacion, reload ListaConceptos, clear the form with
' Limpiar and notify observers, and the control also observes account updates.
Imports System.Windows
Imports System.Windows.Media.Imaging
Imports System.Windows.Controls
Imports VelraRo

Imports BelneLio
Imports ZalvaBex
Imports AlbeNor

Imports ElreNor


''' <summary>
''' Observes events once Loaded has attached it, and only reloads the account list.
''' </summary>
Public Class frmCargosDeducciones
    Inherits UserControl
    Implements IObserver

    ''' <summary>
    ''' Holds the concepts from the last successful load and is replaced as a whole on reload. It
    ''' feeds the grid filter, the duplicate-code prompt and the check for whether a save modifies
    ''' an existing concept.
    ''' </summary>
    Private ListaConceptos As New List(Of CargoDeduccionesConcepto)
    ''' <summary>
    ''' Holds the concept being edited. SetCargoDeduccion points it at a concept, GetCargoDeduccion
    ''' fills it from the controls, and Limpiar replaces it with a new instance.
    ''' </summary>
    Private CargoDeduccionActual As New CargoDeduccionesConcepto

    ''' <summary>
    ''' Both flags start as True and are only read here. PuedeGuardar sets whether the save button
    ''' is enabled, and PuedeModificar is checked in BtnGuardar_Click when the code already exists.
    ''' </summary>
    <PermisoSistema(3030)> Private ReadOnly PuedeGuardar As Boolean = True
    <PermisoSistema(3031)> Private ReadOnly PuedeModificar As Boolean = True

    ''' <summary>
    ''' Runs once, at the end of the first Loaded, after the save button exists and is loaded.
    ''' </summary>
    Private Sub ValidarTransacciones()

        '===== Validacion de Botones =====
        btnGuardar.IsEnabled = PuedeGuardar

    End Sub

    ''' <summary>
    ''' WPF raises Loaded each time the control enters the visual tree, so this flag stops a second
    ''' load from reloading the data and attaching the observer again.
    ''' </summary>
    Private cargoForm As Boolean = False

    ''' <summary>
    ''' The pack URIs are relative to the AlbeNor assembly, so the icons must be compiled as
    ''' resources there.
    ''' </summary>
    Private Sub CargarImagenesBotones()

        imgBtnLimpiar.Source = New BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/Limpiar_32x32.png", UriKind.Relative))
        imgBtnGuardar.Source = New BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/Guardar_32x32.png", UriKind.Relative))
        imgBtnEliminar.Source = New BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/Eliminar_32x32.png", UriKind.Relative))
        imgBtnSalir.Source = New BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/Cerrar_32x32.png", UriKind.Relative))

    End Sub

    ''' <summary>
    ''' Each Dato names a property of CargoDeduccionesConcepto that the grid binds, and the two
    ''' AutoAncho columns take the spare width.
    ''' </summary>
    Private Sub CargarGrillaConceptos()

        Dim columnaGrilla As New ListaColumnaGrilla

        columnaGrilla.Add(New ColumnaGrilla With {.Dato = "Codigo", .Titulo = "Codigo", .AlineacionHeader = HorizontalAlignment.Center})
        columnaGrilla.Add(New ColumnaGrilla With {.Dato = "Nombre", .Titulo = "Nombre", .AlineacionHeader = HorizontalAlignment.Center, .AutoAncho = True})
        columnaGrilla.Add(New ColumnaGrilla With {.Dato = "Tipo", .Titulo = "Tipo", .AlineacionHeader = HorizontalAlignment.Center})
        columnaGrilla.Add(New ColumnaGrilla With {.Dato = "TextoCompras", .Titulo = "Compras", .AlineacionHeader = HorizontalAlignment.Center})
        columnaGrilla.Add(New ColumnaGrilla With {.Dato = "TextoVentas", .Titulo = "Ventas", .AlineacionHeader = HorizontalAlignment.Center})
        columnaGrilla.Add(New ColumnaGrilla With {.Dato = "Cuenta", .Titulo = "Cuenta", .AlineacionHeader = HorizontalAlignment.Center})
        columnaGrilla.Add(New ColumnaGrilla With {.Dato = "NombreCuenta", .Titulo = "Nombre Cuenta", .AlineacionHeader = HorizontalAlignment.Center, .AutoAncho = True})
        columnaGrilla.Add(New ColumnaGrilla With {.Dato = "EstadoTexto", .Titulo = "Estado", .AlineacionHeader = HorizontalAlignment.Center})
        columnaGrilla.Add(New ColumnaGrilla With {.Dato = "TerceroTexto", .Titulo = "Otro Tercero", .AlineacionHeader = HorizontalAlignment.Center})

        gridConceptos.Columnas = columnaGrilla

    End Sub

    ''' <summary>
    ''' Automatic calculation requires an account first. An empty code or "0" counts as no account,
    ''' and in that case the box is unchecked again and the formula card stays hidden. The else
    ''' branch hides the card whenever the box is not checked.
    ''' </summary>
    Private Sub ChbCalcula_Checked(sender As Object, e As RoutedEventArgs)

        If chbCalcula.IsChecked Then

            If String.IsNullOrWhiteSpace(txbCuentaContable.ValordelControl) Or txbCuentaContable.ValordelControl = "0" Then

                PeldenixMensaje.Mostrar("Debe de seleccionar una cuenta contable", "Error", MessageBoxButton.OK, MessageBoxImage.Error)
                chbCalcula.IsChecked = False
                cardFormulaCalculo.Visibility = Visibility.Hidden

            Else

                cardFormulaCalculo.Visibility = Visibility.Visible

            End If

        Else

            cardFormulaCalculo.Visibility = Visibility.Hidden

        End If

    End Sub


    ''' <summary>
    ''' Form "0" locks the base value and the operator, form "1" unlocks them, and any other value
    ''' leaves them as they were. The IsNothing check covers selection events raised while the XAML
    ''' is still building the controls.
    ''' </summary>
    Private Sub CbxFormaCalculo_ComboSelectionChanged(sender As Object, e As SelectionChangedEventArgs)

        If cbxFormaCalculo.ValordelControl = "0" Then

            If Not IsNothing(cbxValorBase) Then

                cbxValorBase.IsEnabled = False
                cbxOperador.IsEnabled = False

            End If

        ElseIf cbxFormaCalculo.ValordelControl = "1" Then

            If Not IsNothing(cbxValorBase) Then

                cbxValorBase.IsEnabled = True
                cbxOperador.IsEnabled = True

            End If

        End If

    End Sub

    ''' <summary>
    ''' When the account box is left, the selected account decides whether automatic calculation is
    ''' available. With no selection the checkbox is enabled again, and focus then moves to the save
    ''' button.
    ''' </summary>
    Private Sub TxbCuentaContable_SaleControl(sender As Object, e As EventArgs)

        Dim cuenta As PlanDeCuentas = DirectCast(txbCuentaContable.ItemSeleccionado, PlanDeCuentas)

        If Not IsNothing(cuenta) Then

            ' Accounts with TerCuenta "R" disable automatic calculation. The box is also unchecked
            ' here.
            If cuenta.TerCuenta = "R" Then

                chbCalcula.IsChecked = False
                chbCalcula.IsEnabled = False

            Else

                chbCalcula.IsEnabled = True

            End If

        Else

            chbCalcula.IsEnabled = True

        End If

        Helpers.EnfocarControlAsync(btnGuardar)

    End Sub

    Private Sub TxbValorAplica_SaleControl(sender As Object, e As EventArgs)

        Helpers.EnfocarControlAsync(btnGuardar)

    End Sub

    ''' <summary>
    ''' When the list is empty, nothing happens and the grid keeps whatever it showed before. Types
    ''' C and D show the purchase, sales and calculation controls, while E, S and P hide them. Both
    ''' paths reset those controls through DeshabilitarControles.
    ''' </summary>
    Private Sub CargarCargosDeduccionesPorTipo()

        If ListaConceptos.Count > 0 Then

            gridConceptos.Datos = Nothing

            If rbnCargo.IsChecked Then

                gridConceptos.Datos = ListaConceptos.Where(Function(a) a.Tipo = "C").ToList
                DeshabilitarControles(False)

            End If

            If rbnDeduccion.IsChecked Then

                gridConceptos.Datos = ListaConceptos.Where(Function(a) a.Tipo = "D").ToList
                DeshabilitarControles(False)

            End If

            If rbnEntrada.IsChecked Then

                gridConceptos.Datos = ListaConceptos.Where(Function(a) a.Tipo = "E").ToList
                DeshabilitarControles(True)

            End If

            If rbnSalida.IsChecked Then

                gridConceptos.Datos = ListaConceptos.Where(Function(a) a.Tipo = "S").ToList
                DeshabilitarControles(True)

            End If

            If rbnProduccion.IsChecked Then

                gridConceptos.Datos = ListaConceptos.Where(Function(a) a.Tipo = "P").ToList
                DeshabilitarControles(True)

            End If

        End If

    End Sub

    ''' <summary>
    ''' Despite its name, it both hides and shows the controls. Either way it unchecks purchases,
    ''' sales and calculation, sets the three combos to 0 and empties both amounts. Only the
    ''' visibility and the account label width (150 hidden, 90 shown) differ.
    ''' </summary>
    Private Sub DeshabilitarControles(ByVal Ocultar As Boolean)

        If Ocultar Then

            borderComprasVentas.Visibility = Visibility.Hidden
            chbCompras.IsChecked = False
            chbVentas.IsChecked = False

            chbCalcula.IsChecked = False
            chbCalcula.Visibility = Visibility.Hidden
            cbxFormaCalculo.ValordelControl = 0
            cbxValorBase.ValordelControl = 0
            cbxOperador.ValordelControl = 0

            lbDocumentoAplica.Visibility = Visibility.Hidden
            txbBaseMinima.ValordelControl = ""
            txbValorAplica.ValordelControl = ""

            txbCuentaContable.AnchoLabel = New GridLength(150)

        Else

            borderComprasVentas.Visibility = Visibility.Visible
            chbCompras.IsChecked = False
            chbVentas.IsChecked = False

            chbCalcula.IsChecked = False
            chbCalcula.Visibility = Visibility.Visible
            cbxFormaCalculo.ValordelControl = 0
            cbxValorBase.ValordelControl = 0
            cbxOperador.ValordelControl = 0

            lbDocumentoAplica.Visibility = Visibility.Visible
            txbBaseMinima.ValordelControl = ""
            txbValorAplica.ValordelControl = ""

            txbCuentaContable.AnchoLabel = New GridLength(90)

        End If

    End Sub

    ''' <summary>
    ''' Estado is inverted: False selects Active and True selects Inactive. The calculation fields
    ''' are copied only when CalcAuto is set, so for a concept without it the combos and amounts
    ''' keep their previous contents.
    ''' </summary>
    Private Sub SetCargoDeduccion(ByVal cargoDeduccion As CargoDeduccionesConcepto)

        CargoDeduccionActual = cargoDeduccion

        txbCodigo.ValordelControl = CargoDeduccionActual.Codigo
        txbNombre.ValordelControl = CargoDeduccionActual.Nombre

        ' A Tipo other than C, D, E, S or P leaves the current type radio button unchanged.
        Select Case CargoDeduccionActual.Tipo
            Case "C"
                rbnCargo.IsChecked = True
            Case "D"
                rbnDeduccion.IsChecked = True
            Case "E"
                rbnEntrada.IsChecked = True
            Case "S"
                rbnSalida.IsChecked = True
            Case "P"
                rbnProduccion.IsChecked = True
        End Select

        chbCompras.IsChecked = CargoDeduccionActual.Compras
        chbVentas.IsChecked = CargoDeduccionActual.Ventas
        txbCuentaContable.ValordelControl = CargoDeduccionActual.Cuenta

        If Not CargoDeduccionActual.Estado Then
            rbnActivo.IsChecked = True
        Else
            rbnInactivo.IsChecked = True
        End If
        chbOtroTercero.IsChecked = CargoDeduccionActual.tercero

        chbCalcula.IsChecked = CargoDeduccionActual.CalcAuto

        If CargoDeduccionActual.CalcAuto Then

            cbxFormaCalculo.ValordelControl = CargoDeduccionActual.FormaCalcula
            cbxValorBase.ValordelControl = CargoDeduccionActual.ValBase
            cbxOperador.ValordelControl = CargoDeduccionActual.Operador
            txbBaseMinima.ValordelControl = CargoDeduccionActual.BaseMinima
            txbValorAplica.ValordelControl = CargoDeduccionActual.ValAplica

        End If

    End Sub

    ''' <summary>
    ''' Loading from the grid locks the code and the type panel, so the save updates that same
    ''' concept. Limpiar unlocks them.
    ''' </summary>
    Private Sub GridConceptos_SeleccionaItem(sender As Object, e As EventArgs)

        Dim cargoDeduccionSeleccionado As CargoDeduccionesConcepto = DirectCast(gridConceptos.ItemSeleccionado, CargoDeduccionesConcepto)

        If Not IsNothing(cargoDeduccionSeleccionado) Then

            SetCargoDeduccion(cargoDeduccionSeleccionado)
            txbCodigo.SoloLectura = True
            borderTiposConcepto.IsEnabled = False

        End If

    End Sub

    ''' <summary>
    ''' Integer.TryParse stores 0 in Codigo for a non-numeric code. If no type or state radio button
    ''' is checked, the previous Tipo or Estado stays.
    ''' </summary>
    Private Function GetCargoDeduccion() As CargoDeduccionesConcepto

        Integer.TryParse(txbCodigo.ValordelControl, CargoDeduccionActual.Codigo)
        CargoDeduccionActual.Nombre = txbNombre.ValordelControl

        If rbnCargo.IsChecked Then
            CargoDeduccionActual.Tipo = "C"
        End If

        If rbnDeduccion.IsChecked Then
            CargoDeduccionActual.Tipo = "D"
        End If

        If rbnEntrada.IsChecked Then
            CargoDeduccionActual.Tipo = "E"
        End If

        If rbnSalida.IsChecked Then
            CargoDeduccionActual.Tipo = "S"
        End If

        If rbnProduccion.IsChecked Then
            CargoDeduccionActual.Tipo = "P"
        End If

        CargoDeduccionActual.Compras = chbCompras.IsChecked
        CargoDeduccionActual.Ventas = chbVentas.IsChecked
        CargoDeduccionActual.Cuenta = txbCuentaContable.ValordelControl

        If rbnActivo.IsChecked Then
            CargoDeduccionActual.Estado = False
        End If

        If rbnInactivo.IsChecked Then
            CargoDeduccionActual.Estado = True
        End If

        CargoDeduccionActual.tercero = chbOtroTercero.IsChecked

        ' With calculation off, only CalcAuto is cleared and the earlier formula values stay on
        ' the object. Byte.TryParse gives 0 for text that is not a number from 0 to 255, so "300"
        ' becomes 0.
        If chbCalcula.IsChecked Then

            CargoDeduccionActual.CalcAuto = True
            Byte.TryParse(cbxFormaCalculo.ValordelControl, CargoDeduccionActual.FormaCalcula)
            Byte.TryParse(cbxValorBase.ValordelControl, CargoDeduccionActual.ValBase)
            Byte.TryParse(cbxOperador.ValordelControl, CargoDeduccionActual.Operador)
            Decimal.TryParse(txbBaseMinima.ValordelControl, CargoDeduccionActual.BaseMinima)
            Decimal.TryParse(txbValorAplica.ValordelControl, CargoDeduccionActual.ValAplica)

        Else

            CargoDeduccionActual.CalcAuto = False

        End If

        Return CargoDeduccionActual

    End Function

    Private Sub BtnLimpiar_Click(sender As Object, e As RoutedEventArgs)

        Limpiar()

    End Sub

    Private Sub BtnSalir_Click(sender As Object, e As RoutedEventArgs)

        PeldenixVentana.Cerrar(Nothing, Me)

    End Sub

#Region " Cargar Cuentas Contables "

    ''' <summary>
    ''' Runs the API call on the thread pool. Item1 carries the status and Item2 the accounts. On
    ''' failure a message is shown and the account box keeps its old list. The returned True says
    ''' nothing about success.
    ''' </summary>
    Private Async Function CargarCuentas() As Task(Of Boolean)

        Dim respuestaPlanDeCuentas = Await Task.Run(Function() _
                                        ApiContabilidad.GetPlanDeCuentas(Nothing, Nothing, Nothing, Nothing, True, Nothing, 0, Nothing, Nothing, Nothing, Nothing, Nothing))

        If respuestaPlanDeCuentas.Item1.Resultado = ApiEstado.Ok Then

            txbCuentaContable.ListaDatos = respuestaPlanDeCuentas.Item2

        Else

            PeldenixMensaje.Mostrar(respuestaPlanDeCuentas.Item1.DetalleTexto, "Error", MessageBoxButton.OK, MessageBoxImage.Error)

        End If

        Return True

    End Function

#End Region

#Region " Cargar Conceptos "

    ''' <summary>
    ''' On failure ListaConceptos keeps its old contents. This method does not refresh the grid, so
    ''' callers follow it with CargarCargosDeduccionesPorTipo, either directly or through Limpiar.
    ''' </summary>
    Private Async Function CargarCargoDeduccionConcepto() As Task(Of Boolean)

        Dim respuesta = Await Task.Run(Function() _
                          ApiFacturacion.GetCargosDeduccionesConcepto(0, Nothing, Nothing, Nothing, Nothing, Nothing))

        If respuesta.Item1.Resultado = ApiEstado.Ok Then

            ListaConceptos = respuesta.Item2

        Else

            PeldenixMensaje.Mostrar(respuesta.Item1.DetalleTexto, "Error", MessageBoxButton.OK, MessageBoxImage.Error)

        End If

        Return True

    End Function

#End Region

#Region " Traer codigo siguiente "

    ''' <summary>
    ''' Returns 0 after showing the error, and callers then write that 0 into the code box.
    ''' </summary>
    Private Async Function TraerCodigoSiguiente() As Task(Of Integer)

        Dim respuestaCodigoSiguiente = Await Task.Run(Function() _
                                            ApiFacturacion.GetCodigoSiguienteConcepto())

        '===== Si la respuesta fue Satisfactoria =====
        If respuestaCodigoSiguiente.Item1.Resultado = ApiEstado.Ok Then

            Return respuestaCodigoSiguiente.Item2

        Else

            PeldenixMensaje.Mostrar(respuestaCodigoSiguiente.Item1.DetalleTexto, "Error", MessageBoxButton.OK, MessageBoxImage.Error)
            Return 0

        End If

    End Function

#End Region

    ''' <summary>
    ''' A non-numeric code empties the box. A positive code already in ListaConceptos raises a
    ''' prompt: Yes loads and locks it, No replaces it with the next free code. Any other number
    ''' stays as typed for a new concept. For example, typing 12 when concept 12 exists raises the
    ''' prompt.
    ''' </summary>
    Private Async Sub TxbCodigo_SaleControl(sender As Object, e As EventArgs)

        Dim codigoConcepto As Integer

        Dim esNumero As Boolean = Integer.TryParse(txbCodigo.ValordelControl, codigoConcepto)

        If esNumero Then

            If codigoConcepto > 0 Then

                Dim concepto As CargoDeduccionesConcepto = ListaConceptos.Find(Function(a) a.Codigo = codigoConcepto)

                If Not IsNothing(concepto) Then

                    If PeldenixMensaje.Mostrar("El Codigo de concepto ya existe, Desea Cargarlo?", "Mensaje", MessageBoxButton.YesNo, MessageBoxImage.Information) = MessageBoxResult.Yes Then

                        SetCargoDeduccion(concepto)
                        txbCodigo.SoloLectura = True
                        borderTiposConcepto.IsEnabled = False

                    Else

                        Dim controlCargando As PeldenixTexto = txbCodigo

                        ' Await resumes on the WPF dispatcher, so the code box is written on the
                        ' UI thread.
                        controlCargando.ValordelControl = Await TraerCodigoSiguiente()

                    End If

                End If

            End If

        Else

            txbCodigo.ValordelControl = Nothing

        End If

    End Sub

    ''' <summary>
    ''' A code already in ListaConceptos counts as a modification and requires PuedeModificar, while
    ''' a new code needs only the enabled button. For example, with 5 existing and PuedeModificar
    ''' False, the method stops before anything is sent. GuardarConcepto runs on the UI thread while
    ''' the loading overlay is shown.
    ''' </summary>
    Private Async Sub BtnGuardar_Click(sender As Object, e As RoutedEventArgs)

        Dim codigoBuscar As Integer
        ' A non-numeric code parses to 0, which matches only a concept whose code is 0.
        Integer.TryParse(txbCodigo.ValordelControl, codigoBuscar)

        If ListaConceptos.Where(Function(a) a.Codigo = codigoBuscar).Count > 0 Then

            If Not PuedeModificar Then

                PeldenixMensaje.Mostrar("Transaccion no autorizada (3031) no se puede modificar.", "Error", MessageBoxButton.OK, MessageBoxImage.Error)
                Exit Sub

            End If

        End If

        Dim ConceptoBuscar As CargoDeduccionesConcepto = GetCargoDeduccion()

        If Not IsNothing(ConceptoBuscar) Then

            PeldenixCargando.SetCargando(Me, "Guardando Datos...")

            Dim respuesta = ApiFacturacion.GuardarConcepto(ConceptoBuscar)

            PeldenixCargando.RemoveCargando(Me)

            If respuesta.Item1.Resultado = ApiEstado.Ok Then

                PeldenixMensaje.Mostrar("Concepto guardado con exito.", "OK", MessageBoxButton.OK)

                'Recargamos los conceptos
                ApiFacturacion.ListaCargosDeducciones = New List(Of CargoDeduccionesConcepto)
                ' The shared ApiFacturacion list is emptied just above, and here the form's own
                ' list is fetched again before Limpiar re-filters the grid.
                Await CargarCargoDeduccionConcepto()

                ' Limpiar is an Async Sub, so it returns at its first await. The notification
                ' below is sent before the fields are cleared.
                Limpiar()
                ' Tells the other observers that concepts changed, and this form's own handler
                ' ignores this event.
                Observable.Notify(TiposEventosObservables.ActualizarCargosDeducciones)

            Else

                PeldenixMensaje.Mostrar(respuesta.Item1.DetalleTexto, "Error")

            End If

        End If

    End Sub

    ''' <summary>
    ''' Only a current concept with a positive code is deleted. Grid selection, the code prompt or a
    ''' previous save sets that code. EliminarConcepto runs on the UI thread, and on success Item2
    ''' holds the message shown.
    ''' </summary>
    Private Async Sub BtnEliminar_Click(sender As Object, e As RoutedEventArgs)

        If CargoDeduccionActual.Codigo > 0 Then

            If PeldenixMensaje.Mostrar("Esta seguro que desea eliminar el Concepto?", "Mensaje", MessageBoxButton.YesNo) = MessageBoxResult.Yes Then

                Dim respuestaEliminar = ApiFacturacion.EliminarConcepto(CargoDeduccionActual.Codigo)

                '===== Si la respuesta fue Satisfactoria =====
                If respuestaEliminar.Item1.Resultado = ApiEstado.Ok Then

                    PeldenixMensaje.Mostrar(respuestaEliminar.Item2, "OK")

                    Await CargarCargoDeduccionConcepto()

                    Limpiar()
                    Observable.Notify(TiposEventosObservables.ActualizarCargosDeducciones)

                Else

                    PeldenixMensaje.Mostrar(respuestaEliminar.Item1.DetalleTexto, "Error")

                End If

            End If

        End If

    End Sub

    ''' <summary>
    ''' Resets the type to Cargo and the state to Active before awaiting the next code, and clears
    ''' the other fields only after the await completes. Callers continue as soon as the await
    ''' starts.
    ''' </summary>
    Private Async Sub Limpiar()

        rbnCargo.IsChecked = True
        rbnActivo.IsChecked = True

        Dim controlCargando As PeldenixTexto = txbCodigo

        controlCargando.ValordelControl = Await TraerCodigoSiguiente()

        txbCodigo.SoloLectura = False
        txbNombre.ValordelControl = ""
        txbCuentaContable.ValordelControl = ""
        chbCompras.IsChecked = False
        chbVentas.IsChecked = False
        chbOtroTercero.IsChecked = False
        chbCalcula.IsChecked = False
        cbxFormaCalculo.ValordelControl = 0
        cbxValorBase.ValordelControl = 0
        cbxOperador.ValordelControl = 0
        txbBaseMinima.ValordelControl = ""
        txbValorAplica.ValordelControl = ""

        ' A fresh instance means the next save builds a new object instead of writing into the
        ' concept loaded before.
        CargoDeduccionActual = New CargoDeduccionesConcepto

        ' With Cargo now checked, the grid shows type C and the purchase, sales and calculation
        ' controls are shown and reset. The type panel is re-enabled for a new concept.
        CargarCargosDeduccionesPorTipo()
        borderTiposConcepto.IsEnabled = True
        txbCodigo.Focus()

    End Sub

    ''' <summary>
    ''' The order is: grid columns and icons, then accounts, then concepts, then the grid filter,
    ''' then the next code. Only after that are the observer attached, the defaults set and the
    ''' permissions applied.
    ''' </summary>
    Private Async Sub UserControl_Loaded(sender As Object, e As RoutedEventArgs)

        If cargoForm = False Then

            CargarGrillaConceptos()
            CargarImagenesBotones()

            PeldenixCargando.SetCargando(Me, "Cargando Cuentas")
            Await CargarCuentas()

            PeldenixCargando.SetText("Cargando Cargos y Deducciones", Me)
            Await CargarCargoDeduccionConcepto()

            ' The grid is filtered by whichever type radio button is checked at this point,
            ' because rbnCargo is set further down.
            CargarCargosDeduccionesPorTipo()

            Dim controlCargando As PeldenixTexto = txbCodigo

            controlCargando.ValordelControl = Await TraerCodigoSiguiente()

            PeldenixCargando.RemoveCargando(Me)
            ' Attaching after the initial load means account updates reach an already populated
            ' form.
            Observable.Attach(Me)
            cardFormulaCalculo.Visibility = Visibility.Hidden
            rbnCargo.IsChecked = True
            rbnActivo.IsChecked = True
            txbCodigo.Focus()

            '---> Flag de formulario
            cargoForm = True

            '===== Validación de transacciones =====
            ValidarTransacciones()

        End If

    End Sub

    ''' <summary>
    ''' Only ActualizarCuentas is handled. The ActualizarCargosDeducciones event this form sends is
    ''' ignored here.
    ''' </summary>
    Public Async Sub UpdateFromObservable(ByVal tipoEvento As TiposEventosObservables) Implements IObserver.UpdateFromObservable

        ' A reload replaces the account box's data source, and on failure a message is shown and
        ' the old list stays.
        Select Case tipoEvento

            Case TiposEventosObservables.ActualizarCuentas

                Await CargarCuentas()

        End Select

    End Sub

End Class
