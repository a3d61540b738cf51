' Maintains cheque books (chequeras) for bank accounts: it lists them in a grid, edits or creates
' one from the form fields, deletes the selected one and prints them grouped by bank. On load, the
' string in Tag decides the mode. A non-empty account number limits the grid to that account and
' locks the account field, while an empty Tag lists every cheque book. Loaders run the
' ApiTesoreria calls on background tasks and only replace their list when the call succeeds with
' data. After a save or delete, the form clears, reloads the grid in the same mode and notifies
' other observers with ActualizarChequera.
Imports System.Threading.Tasks
Imports System.Windows
Imports System.Windows.Media
Imports System.Windows.Media.Imaging
Imports VelraRo
Imports PeldenixApiConciliacionBancaria.Builders
Imports ElreNor
Imports BelneLio
Imports MelnoLia
Imports AlbeNor

''' <summary>
''' Registers itself with Observable at the end of loading, so UpdateFromObservable can refresh the
''' account list when another screen raises the matching event.
''' </summary>
Public Class frmChequera
    Implements IObserver
    ''' <summary>
    ''' The single entity instance that GetChequera overwrites from the form on every save and then
    ''' hands to SetChequeras.
    ''' </summary>
    Public ChequeraActual As New Chequera
    ''' <summary>
    ''' The grid row picked last; btnEliminar reads its CodChequera. LimpiarCampos replaces it with
    ''' a new instance, so a cleared form no longer points at the old row.
    ''' </summary>
    Public SetChequeraActual As New ChequeraDTO
    ''' <summary>
    ''' Rows shown in gridChequera, replaced only when a load succeeds with a non-null list.
    ''' </summary>
    Public listaChequera As New List(Of ChequeraDTO)
    ''' <summary>
    ''' Set at the end of UserControl_Loaded so a later Loaded event, which WPF can raise again when
    ''' the control is re-added to the tree, does not repeat the loading.
    ''' </summary>
    Dim cargoForm As Boolean
    ''' <summary>
    ''' Accounts from GetCuentaBancariaVista; GetBancosAgrupados groups this list for printing.
    ''' </summary>
    Public listaCuentasBancarias As New List(Of CuentaBancariaVista)
    Public listaBancosAgrupados As New List(Of BancoAgrupado)
    ''' <summary>
    ''' True when the form was opened with an account number in Tag; it decides which loader reloads
    ''' the grid and what LimpiarCampos puts back in the account field.
    ''' </summary>
    Dim EstaEditando As Boolean
    ''' <summary>
    ''' Account number taken from Tag on load; in editing mode it is the only account the grid
    ''' shows.
    ''' </summary>
    Dim numCuenta As String
    ''' <summary>
    ''' ValidarTransaccion reads this flag after loading to enable or disable btnEliminar.
    ''' </summary>
    <PermisoSistema(31007)>
    Dim PuedeEliminarChequeras As Boolean = True

    ''' <summary>
    ''' Mirrors the delete permission onto btnEliminar; called once, at the end of
    ''' UserControl_Loaded.
    ''' </summary>
    Private Sub ValidarTransaccion()


        If PuedeEliminarChequeras = False Then
            btnEliminar.IsEnabled = False
            Exit Sub
        Else
            btnEliminar.IsEnabled = True
        End If


    End Sub
    ''' <summary>
    ''' Sets the toolbar icons from pack URIs that point at image resources in the AlbeNor assembly.
    ''' </summary>
    Private Sub CargarImaganesFormulario()
        btnGuardar.Icono = New BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/Guardar_32x32.png", UriKind.Relative))
        btnEliminar.Icono = New BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/Eliminar_32x32.png", UriKind.Relative))
        btnLimpiar.Icono = New BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/Limpiar_32x32.png", UriKind.Relative))
        btnSalir.Icono = New BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/Cerrar_32x32.png", UriKind.Relative))
        btnImprimir.Icono = New BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/Imprimir_32x32.png", UriKind.Relative))
    End Sub
    ''' <summary>
    ''' Defines the grid columns; each Dato names the property of the row item shown in that column.
    ''' It runs after the first load has already assigned gridChequera.Datos.
    ''' </summary>
    Private Sub CrearGrillaChequera()
        Dim columnas As New ListaColumnaGrilla

        columnas.Add(New ColumnaGrilla With {
    .Dato = "NumCuenta",
    .Titulo = "Número de cuenta",
    .TipoDato = TipoDatoGrilla.Texto,
    .AlineacionHeader = HorizontalAlignment.Center
})
        columnas.Add(New ColumnaGrilla With {
    .Dato = "Banco",
    .Titulo = "Banco",
    .TipoDato = TipoDatoGrilla.Texto,
    .Ancho = 150,
    .AlineacionHeader = HorizontalAlignment.Center,
    .AutoAncho = True
})
        columnas.Add(New ColumnaGrilla With {
    .Dato = "CodChequera",
    .Titulo = "Cod Chequera",
    .TipoDato = TipoDatoGrilla.Texto,
    .Ancho = 150,
    .AlineacionHeader = HorizontalAlignment.Center
})
        columnas.Add(New ColumnaGrilla With {
    .Dato = "NomChequera",
    .Titulo = "Nombre Chequera",
    .TipoDato = TipoDatoGrilla.Texto,
    .AutoAncho = True,
    .AlineacionHeader = HorizontalAlignment.Center
})
        columnas.Add(New ColumnaGrilla With {
    .Dato = "NumSiguiente",
    .Titulo = "Próximo Cheque",
    .TipoDato = TipoDatoGrilla.Numero,
    .Ancho = 100,
    .AlineacionHeader = HorizontalAlignment.Center
})
        columnas.Add(New ColumnaGrilla With {
    .Dato = "NumInicial",
    .Titulo = "Inicio",
    .TipoDato = TipoDatoGrilla.Numero,
    .Ancho = 60,
    .AlineacionHeader = HorizontalAlignment.Center
})
        columnas.Add(New ColumnaGrilla With {
    .Dato = "NumFinal",
    .Titulo = "Fin",
    .TipoDato = TipoDatoGrilla.Numero,
    .Ancho = 60,
    .AlineacionHeader = HorizontalAlignment.Center
})
        columnas.Add(New ColumnaGrilla With {
    .Dato = "NumCheques",
    .Titulo = "Total de cheques",
    .TipoDato = TipoDatoGrilla.Numero,
    .Ancho = 105,
    .AlineacionHeader = HorizontalAlignment.Center
})

        columnas.Add(New ColumnaGrilla With {
    .Dato = "AgotadaTexto",
    .Titulo = "Estado",
    .TipoDato = TipoDatoGrilla.Texto,
    .AlineacionHeader = HorizontalAlignment.Center,
    .Alineacion = HorizontalAlignment.Center
})
        gridChequera.Columnas = columnas
    End Sub
    ''' <summary>
    ''' Empties every input and resets the exhausted flag to "0". In editing mode the account number
    ''' is put back, because the field is read-only there and the user could not type it again.
    ''' </summary>
    Private Sub LimpiarCampos()
        txbCodChequera.ValordelControl = ""
        txbNumeroCheques.ValordelControl = ""
        txbNombreChequera.ValordelControl = ""
        txbNumeroInicio.ValordelControl = ""
        txbNumeroFinal.ValordelControl = ""
        txbNumeroSiguiente.ValordelControl = ""
        cbxAgotada.ValordelControl = "0"
        SetChequeraActual = New ChequeraDTO
        If EstaEditando Then
            txbCuentaBancaria.ValordelControl = numCuenta
        Else
            txbCuentaBancaria.ValordelControl = ""
        End If

    End Sub
    ''' <summary>
    ''' Walks the visual tree below grid recursively and flags every required PeldenixTexto or
    ''' PeldenixBusq that is empty or whitespace. It does not stop at the first error, so all
    ''' missing fields are marked in one pass. It returns True only when neither this level nor any
    ''' child level found an error, and it never clears flags set earlier.
    ''' </summary>
    Private Function ValidarControles(grid As DependencyObject) As Boolean
        Dim tieneErrores As Boolean = False
        For i As Integer = 0 To VisualTreeHelper.GetChildrenCount(grid) - 1
            Dim control As DependencyObject = VisualTreeHelper.GetChild(grid, i)
            If TypeOf control Is PeldenixTexto Then
                Dim campo = CType(control, PeldenixTexto)
                If campo.EsObligatorio AndAlso String.IsNullOrWhiteSpace(campo.ValordelControl) Then
                    campo.TieneErrorControl = True
                    tieneErrores = True
                End If
            ElseIf TypeOf control Is PeldenixBusq Then
                Dim campo = CType(control, PeldenixBusq)
                If campo.EsObligatorio AndAlso String.IsNullOrWhiteSpace(campo.ValordelControl) Then
                    campo.TieneErrorControl = True
                    tieneErrores = True
                End If
            ElseIf TypeOf control Is PeldenixTexto Then
                Dim campo = CType(control, PeldenixTexto)
                If campo.ModoComboBox Then 'revisa si es un combobox
                    If campo.EsObligatorio AndAlso String.IsNullOrWhiteSpace(campo.ValordelControl) Then
                        campo.TieneErrorControl = True
                        tieneErrores = True
                    End If
                End If
            End If
            'llamada recursiva
            If VisualTreeHelper.GetChildrenCount(control) > 0 Then
                If Not ValidarControles(control) Then
                    tieneErrores = True
                End If
            End If
        Next
        Return Not tieneErrores
    End Function
    ''' <summary>
    ''' Copies the form into ChequeraActual and returns it. It returns Nothing when the code does
    ''' not parse as a Short. For example, "40000" fails, the field is flagged and focused, and
    ''' btnGuardar stops without calling the API.
    ''' </summary>
    Private Function GetChequera() As Chequera
        Dim codChequera As Short
        If Not Short.TryParse(txbCodChequera.ValordelControl, codChequera) Then
            PeldenixMensaje.Mostrar("El valor ingresado no es válido. CodChquera Debe estar entre -32768 y 32767.")
            txbCodChequera.TieneErrorControl = True
            txbCodChequera.Enfocar()
            Return Nothing
        End If

        ChequeraActual.CodChequera = codChequera
        ChequeraActual.NumCuenta = txbCuentaBancaria.ValordelControl
        ChequeraActual.NomChequera = txbNombreChequera.ValordelControl
        ChequeraActual.NumCheques = txbNumeroCheques.ValordelControl
        ChequeraActual.NumInicial = txbNumeroInicio.ValordelControl
        ChequeraActual.NumFinal = txbNumeroFinal.ValordelControl
        ChequeraActual.NumSiguiente = txbNumeroSiguiente.ValordelControl
        ChequeraActual.Agotada = cbxAgotada.ValordelControl


        Return ChequeraActual

    End Function
    ''' <summary>
    ''' Loads a DTO into the form fields; the Boolean Agotada becomes "1" or "0" for the exhausted
    ''' combo box, the same values LimpiarCampos and loading use.
    ''' </summary>
    Public Sub SetChequera(chequera As ChequeraDTO)
        txbCuentaBancaria.ValordelControl = chequera.NumCuenta
        txbCodChequera.ValordelControl = chequera.CodChequera
        txbNumeroCheques.ValordelControl = chequera.NumCheques
        txbNombreChequera.ValordelControl = chequera.NomChequera
        txbNumeroInicio.ValordelControl = chequera.NumInicial
        txbNumeroFinal.ValordelControl = chequera.NumFinal
        txbNumeroSiguiente.ValordelControl = chequera.NumSiguiente
        cbxAgotada.ValordelControl = If(chequera.Agotada, "1", "0")
    End Sub
    Private Sub btnBuscar_Click(sender As Object, e As RoutedEventArgs)

    End Sub

    ''' <summary>
    ''' Clears the form without reloading the grid or touching the selected list.
    ''' </summary>
    Private Sub btnLimpiar_Click(sender As Object, e As RoutedEventArgs)
        LimpiarCampos()
    End Sub

    ''' <summary>
    ''' Keeps the clicked row in SetChequeraActual for a later delete, shows its values and puts
    ''' focus back on the account field.
    ''' </summary>
    Private Sub GridChequera_SeleccionaItem(sender As Object, e As EventArgs)

        'SE LLENA EL CAMPO CON LOS DATOS DEL REGISTRO
        If Not IsNothing(gridChequera.ItemSeleccionado) Then
            SetChequeraActual = CType(gridChequera.ItemSeleccionado, ChequeraDTO)
            SetChequera(SetChequeraActual)
            txbCuentaBancaria.Enfocar()
        End If
    End Sub

    ''' <summary>
    ''' Closes the window that hosts this control.
    ''' </summary>
    Private Sub btnSalir_Click(sender As Object, e As RoutedEventArgs)
        PeldenixVentana.Cerrar(Nothing, Me)
    End Sub

    ''' <summary>
    ''' Every time this field is left, NumFinal is overwritten with start plus count minus one, or with
    ''' the count when no start is given. For example, 50 cheques from 101 gives NumFinal 150.
    ''' Non-numeric input leaves NumFinal as it was.
    ''' </summary>
    Private Sub txbNumeroCheques_SaleControl(sender As Object, e As EventArgs)
        Dim numeroCheques As Integer

        ' Verificar si puede convertir el numCheques a Integer
        If Integer.TryParse(txbNumeroCheques.ValordelControl, numeroCheques) Then
            ' El número de cheques se ha ingresado correctamente, ahora establecer NumFinal
            Dim numeroInicio As Integer
            If Integer.TryParse(txbNumeroInicio.ValordelControl, numeroInicio) Then
                txbNumeroFinal.ValordelControl = numeroInicio + numeroCheques - 1
            Else
                txbNumeroFinal.ValordelControl = numeroCheques
            End If
        End If
    End Sub
    ''' <summary>
    ''' On leaving the start field, a value is accepted only once a positive cheque count exists;
    ''' otherwise the start is erased and focus goes to the count. It then recalculates NumFinal
    ''' through txbNumeroCheques_SaleControl before comparing. For example, count 50 and start 50
    ''' give NumFinal 99 and raise the warning that start may not equal the count.
    ''' </summary>
    Private Sub txbNumeroInicio_SaleControl(sender As Object, e As EventArgs)
        ' Solo validar si se ha ingresado un número inicial
        If Not String.IsNullOrWhiteSpace(txbNumeroInicio.ValordelControl) Then
            ' Validar que el número de cheques esté lleno primero
            Dim numCheques As Integer
            If Not Integer.TryParse(txbNumeroCheques.ValordelControl, numCheques) OrElse numCheques <= 0 Then
                PeldenixMensaje.Mostrar("Debe diligenciar primero el número de cheques.", "Validación", MessageBoxButton.OK, MessageBoxImage.Warning)
                txbNumeroInicio.ValordelControl = ""
                txbNumeroCheques.Enfocar()
                Return
            End If

            ' Recalculate NumFinal first so the checks below compare against the range implied by
            ' the current start and count, not a stale final number.
            txbNumeroCheques_SaleControl(sender, e)

            Dim numInicio As Integer
            Dim numFinal As Integer
            If Integer.TryParse(txbNumeroInicio.ValordelControl, numInicio) AndAlso Integer.TryParse(txbNumeroFinal.ValordelControl, numFinal) Then
                ' Validar que el número inicial no sea mayor que el número final
                If numInicio > numFinal AndAlso numFinal > 0 Then
                    PeldenixMensaje.Mostrar("El número inicial no puede ser mayor que el número final.", "Validación", MessageBoxButton.OK, MessageBoxImage.Warning)
                    txbNumeroInicio.Enfocar()
                    Return
                End If

                ' Validar que el número inicial sea diferente al número de cheques
                If numInicio = numCheques AndAlso numCheques > 0 Then
                    PeldenixMensaje.Mostrar("El número inicial no puede ser igual al número de cheques.", "Validación", MessageBoxButton.OK, MessageBoxImage.Warning)
                    txbNumeroInicio.Enfocar()
                End If
            End If
        End If
    End Sub
    ''' <summary>
    ''' On leaving the next-cheque field, it requires a positive cheque count and then checks that
    ''' the next number does not pass NumFinal. For example, with NumFinal 150, entering 151 warns
    ''' and refocuses but keeps the value; a NumFinal of zero or less skips the check.
    ''' </summary>
    Private Sub txbNumeroSiguiente_SaleControl(sender As Object, e As EventArgs)
        ' Solo validar si se ha ingresado un número siguiente
        If Not String.IsNullOrWhiteSpace(txbNumeroSiguiente.ValordelControl) Then
            ' Validar que el número de cheques esté lleno primero
            Dim numCheques As Integer
            If Not Integer.TryParse(txbNumeroCheques.ValordelControl, numCheques) OrElse numCheques <= 0 Then
                PeldenixMensaje.Mostrar("Debe diligenciar primero el número de cheques.", "Validación", MessageBoxButton.OK, MessageBoxImage.Warning)
                txbNumeroSiguiente.ValordelControl = ""
                txbNumeroCheques.Enfocar()
                Return
            End If

            Dim numSiguiente As Integer
            Dim numFinal As Integer
            If Integer.TryParse(txbNumeroSiguiente.ValordelControl, numSiguiente) AndAlso Integer.TryParse(txbNumeroFinal.ValordelControl, numFinal) Then
                ' Validar que el número siguiente sea menor o igual al número final
                If numSiguiente > numFinal AndAlso numFinal > 0 Then
                    PeldenixMensaje.Mostrar("El número siguiente no puede ser mayor que el número final.", "Validación", MessageBoxButton.OK, MessageBoxImage.Warning)
                    txbNumeroSiguiente.Enfocar()
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Builds the print data by grouping listaCuentasBancarias on bank number and name together,
    ''' joining the cheque books of all accounts of that bank into one list. An account whose
    ''' Chequeras is Nothing adds nothing to its group. The result is also stored in
    ''' listaBancosAgrupados.
    ''' </summary>
    Private Function GetBancosAgrupados()
        listaBancosAgrupados = listaCuentasBancarias.GroupBy(Function(x) New With {Key .NB = x.NumBanco, Key .Nom = x.NombreBanco}) _
            .Select(Function(g) New BancoAgrupado With {
                .NumeroBanco = g.Key.NB,
                .NombreBanco = g.Key.Nom,
                .Chequeras = g.SelectMany(Function(c) If(c.Chequeras, New List(Of ElreNor.Chequera))).ToList()
            }) _
            .ToList()


        Return listaBancosAgrupados
    End Function

    ''' <summary>
    ''' Leaving the exhausted combo box, the last field, moves focus to the save button.
    ''' </summary>
    Private Sub cbxAgotada_SaleControl(sender As Object, e As EventArgs)

        Helpers.EnfocarControlAsync(btnGuardar)
    End Sub

    ''' <summary>
    ''' Fills the grid first in the mode chosen by Tag, then sets icons and columns, then loads both
    ''' account lists. It then attaches to Observable and applies the delete permission.
    ''' </summary>
    Private Async Sub UserControl_Loaded(sender As Object, e As RoutedEventArgs)

        ' Loading runs only the first time the control is loaded.
        If cargoForm Then

            Return
        End If


        ' TryCast yields Nothing when Tag is not a string, which falls into the mode that lists
        ' every cheque book.
        numCuenta = TryCast(Me.Tag, String)

        If Not String.IsNullOrWhiteSpace(numCuenta) Then
            ' Modo edición: cargar solo las chequeras de esta cuenta
            EstaEditando = True

            ' 1. Llenamos el buscador con el número de cuenta
            txbCuentaBancaria.ValordelControl = numCuenta
            Await CargarChequerasPorCuenta(numCuenta)
            ' Locked after the load so the account cannot be switched away from the one whose
            ' cheque books are shown.
            txbCuentaBancaria.SoloLectura = True
        Else
            ' Modo inserción: cargar todas las chequeras
            PeldenixCargando.SetText("Cargando Listado de Chequeras...", Me)
            Await CargarChequeras()
        End If

        CargarImaganesFormulario()
        CrearGrillaChequera()
        PeldenixCargando.SetCargando(Me, "Cargando Listado de CuentasBancarias...")
        Await CargarCuentasBancarias()
        Await CargarCuentasBancariasVista()

        PeldenixCargando.RemoveCargando(Me)
        ' Default state for a new cheque book is not exhausted.
        cbxAgotada.ValordelControl = "0"
        txbCuentaBancaria.Enfocar()
        Observable.Attach(Me)
        ValidarTransaccion()
        cargoForm = True

    End Sub

#Region "Observable"
    ''' <summary>
    ''' The only event handled reloads the account search list; any other event type is ignored.
    ''' </summary>
    Public Async Sub UpdateFromObservable(tipoEvento As TiposEventosObservables) Implements IObserver.UpdateFromObservable
        Select tipoEvento
            Case TiposEventosObservables.CerrarCentroCostoCreado

                Await CargarCuentasBancarias()


        End Select
    End Sub
#End Region


    ''' <summary>
    ''' Fills the account search control with the list from GetCuentasBancariasEspecificas. An empty
    ''' list keeps the control empty and shows a red notification, and a failed call shows the API
    ''' detail. It returns True in every case, and callers do not use the value.
    ''' </summary>
    Private Async Function CargarCuentasBancarias() As Task(Of Boolean)

        Dim response As ApiResponse
        Dim list As List(Of CuentaBancariaDTO)

        ' Traemos solo las de tipo Corriente
        With Await Task.Run(Function() ApiTesoreria.GetCuentasBancariasEspecificas())
            response = .Item1
            list = .Item2
        End With

        If response.Resultado = ApiEstado.OK Then
            txbCuentaBancaria.ListaDatos = list
            If list.Count = 0 Then
                PeldenixNotificacion.Mostrar("No hay cuentas De tipo Corriente", "Cuenta Bancaria", 3, , Brushes.Red)
            End If

        Else
            PeldenixMensaje.Mostrar(response.DetalleTexto(), "Error consultando cuentas bancarias", MessageBoxButton.OK, MessageBoxImage.Error)
        End If

        Return True
    End Function
    ''' <summary>
    ''' Replaces listaCuentasBancarias only on success with a non-null list, so a failed call leaves
    ''' the previous data for printing. Exceptions become an error message, and the result is always
    ''' True.
    ''' </summary>
    Public Async Function CargarCuentasBancariasVista() As Task(Of Boolean)

        Try
            With Await Task.Run(Function() ApiTesoreria.GetCuentaBancariaVista())
                If .Item1.Resultado = ApiEstado.OK AndAlso Not IsNothing(.Item2) Then
                    listaCuentasBancarias = .Item2
                End If
            End With
        Catch ex As Exception
            PeldenixMensaje.Mostrar("Error en CargarCuentasBancarias: " & ex.Message, "Error", MessageBoxButton.OK, MessageBoxImage.Error)
        End Try

        Return True
    End Function
    ''' <summary>
    ''' Loads every cheque book into listaChequera and the grid; on failure or a null list the grid
    ''' keeps its earlier rows. Used in the mode without an account and after saves or deletes in
    ''' that mode.
    ''' </summary>
    Private Async Function CargarChequeras() As Task(Of Boolean)

        Try

            ' Servicio para consultar las chequeras
            With Await Task.Run(Function() ApiTesoreria.GetChequeraEspecifica())
                If .Item1.Resultado = ApiEstado.OK AndAlso Not IsNothing(.Item2) Then
                    listaChequera = .Item2
                    gridChequera.Datos = listaChequera

                End If
            End With

        Catch ex As Exception
            PeldenixMensaje.Mostrar("Error en CargarChequeras: " & ex.Message, "Error", MessageBoxButton.OK, MessageBoxImage.Error)
        End Try

        Return True
    End Function
    ''' <summary>
    ''' Same as CargarChequeras, but only for the given account; used in editing mode.
    ''' </summary>
    Private Async Function CargarChequerasPorCuenta(numCuenta As String) As Task(Of Boolean)

        Try

            With Await Task.Run(Function() ApiTesoreria.GetChequeraPorCuenta(numCuenta))
                If .Item1.Resultado = ApiEstado.OK AndAlso Not IsNothing(.Item2) Then
                    listaChequera = .Item2
                    gridChequera.Datos = listaChequera

                End If
            End With

        Catch ex As Exception
            PeldenixMensaje.Mostrar("Error en CargarChequeras por cuenta: " & ex.Message, "Error", MessageBoxButton.OK, MessageBoxImage.Error)
        End Try

        Return True
    End Function
    ''' <summary>
    ''' Saves in a fixed order: check required fields, build the entity (which may stop on a bad
    ''' code), then call SetChequeras. On success it clears the form, reloads the grid for the
    ''' current mode, notifies observers and confirms.
    ''' </summary>
    Private Async Sub btnGuardar_Click(sender As Object, e As RoutedEventArgs)
        If Not ValidarControles(Me) Then
            PeldenixMensaje.Mostrar("Existen campos obligatorios sin diligenciar.", "Validación", MessageBoxButton.OK, MessageBoxImage.Warning)
            Return
        End If

        Dim chequera As Chequera = GetChequera()
        If IsNothing(chequera) Then Return

        PeldenixCargando.SetCargando(Me, "Guardando Datos...")
        ' Called on a background task, like the loaders, between showing and removing the
        ' loading indicator.
        Dim response As ApiResponse = Nothing
        Try
            response = Await Task.Run(Function() ApiTesoreria.SetChequeras(chequera))
        Catch ex As Exception
            PeldenixMensaje.Mostrar("Error en SetChequeras: " & ex.Message, "Error", MessageBoxButton.OK, MessageBoxImage.Error)
            ' Returning here still runs Finally, so the loading indicator is removed; response
            ' stays Nothing and is never read.
            Return
        Finally
            PeldenixCargando.RemoveCargando(Me)
        End Try
        If response.Resultado = ApiEstado.OK Then
            LimpiarCampos()
            If EstaEditando Then
                Await CargarChequerasPorCuenta(numCuenta)
            Else
                Await CargarChequeras()
            End If
            Observable.Notify(TiposEventosObservables.ActualizarChequera)
            PeldenixMensaje.Mostrar("Chequera guardada correctamente", "Exito")
        Else
            PeldenixMensaje.Mostrar(response.DetalleTexto(), "Error")
        End If
    End Sub

    ''' <summary>
    ''' Deletes only the row picked in the grid: it needs SetChequeraActual.CodChequera above zero
    ''' and a Yes to the confirmation. On success it clears, reloads and notifies like a save; on
    ''' failure it shows the API detail.
    ''' </summary>
    Private Async Sub btnEliminar_Click(sender As Object, e As RoutedEventArgs)

        If SetChequeraActual.CodChequera > 0 Then
            If PeldenixMensaje.Mostrar("Esta Seguro que desea eliminar la Chequera", "", MessageBoxButton.YesNo) = MessageBoxResult.Yes Then
                ' Mostrar indicador de cargando
                PeldenixCargando.SetCargando(Me, "Eliminando Chequera...")

                ' Llamada al API para eliminar
                Dim response = Await Task.Run(Function() ApiTesoreria.EliminarChequera(SetChequeraActual.CodChequera))

                ' Ocultar indicador de cargando
                PeldenixCargando.RemoveCargando(Me)

                If response.Item1.Resultado = ApiEstado.OK Then
                    LimpiarCampos()
                    If EstaEditando Then
                        Await CargarChequerasPorCuenta(numCuenta)
                    Else
                        Await CargarChequeras()
                    End If
                    Observable.Notify(TiposEventosObservables.ActualizarChequera)
                Else
                    PeldenixMensaje.Mostrar(response.Item1.DetalleTexto(), "Error")
                End If
            End If
        Else
            PeldenixMensaje.Mostrar("No ha seleccionada ninguna chequera")
        End If



    End Sub

    ''' <summary>
    ''' GetBancosAgrupados runs inside the background task together with the report call, so it
    ''' reads whatever listaCuentasBancarias held after loading. The finished report is then opened
    ''' in the preview window.
    ''' </summary>
    Private Async Sub btnImprimir_Click(sender As Object, e As RoutedEventArgs)
        PeldenixCargando.SetCargando(Me, "Preparando La Impresión de las Chequeras...")

        Dim reporte = Await Task.Run(Function() ReportControllerTesoreria.ImprimirChequerasBancos(Parametros.GetReportSesion(), GetBancosAgrupados()))

        PeldenixCargando.RemoveCargando(Me)

        PeldenixRptVisualizar.PrevisualizarReporte(reporte)
    End Sub

End Class
