' Maintains the list of banks. On first load it fills lookup data: bank clients for the NIT field,
' existing banks for the grid, countries, departments, municipalities and bank accounts. Picking a
' grid row copies that bank into the fields. Saving checks required fields across the whole visual
' tree, copies the fields back into BancoActual, sends it to the treasury API, then clears the
' form, notifies observers and reloads the grid. The city is stored as department code followed by
' municipality code, and SetBanco splits it back out. BancoActual is the shared record that save,
' delete and selection all work on.
Imports DevExpress.Xpf.Editors
Imports DevExpress.XtraReports.UI
Imports VelraRo
Imports ElreNor
Imports BelneLio
Imports MelnoLia
Imports AlbeNor

Public Class frmCrearBanco
    Implements IObserver
    ''' <summary>
    ''' The record being edited. Limpiar replaces it with a new Banco, and grid selection replaces
    ''' it with the selected row, so save and delete act on whichever of these happened last.
    ''' </summary>
    Private BancoActual As New Banco
    ''' <summary>
    ''' Set at the end of the first load so that later Loaded events, which WPF raises again when
    ''' the control re-enters the visual tree, don't repeat the remote loads or attach the observer
    ''' twice.
    ''' </summary>
    Dim CargoForm As Boolean
    ''' <summary>
    ''' Filled by CargarCuentasBancarias and handed to the print report. If a load fails, the
    ''' previous contents, initially empty, are kept.
    ''' </summary>
    Public listaCuentasBancarias As New List(Of CuentaBancariaVista)
    ''' <summary>
    ''' Defaults to True. ValidarTransaccion copies it onto the delete button's enabled state once
    ''' the first load finishes.
    ''' </summary>
    <PermisoSistema(31005)>
    Dim PuedeEliminarBanco As Boolean = True
    Private Sub ValidarTransaccion()
        If Not PuedeEliminarBanco Then
            btnEliminar.IsEnabled = False
        Else
            btnEliminar.IsEnabled = True
        End If
    End Sub
    ''' <summary>
    ''' Each Dato names the row property shown in that column. Only the name and city columns size
    ''' themselves to their content.
    ''' </summary>
    Private Sub CrearGrillaBancos()
        Dim columnas As New ListaColumnaGrilla From {
            New ColumnaGrilla With {.Dato = "NumBanco", .Titulo = "N°Banco", .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = Windows.HorizontalAlignment.Center, .Alineacion = Windows.HorizontalAlignment.Left},
            New ColumnaGrilla With {.Dato = "NitBanco", .Titulo = "NIT", .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = Windows.HorizontalAlignment.Center, .Alineacion = Windows.HorizontalAlignment.Left},
            New ColumnaGrilla With {.Dato = "NombreBanco", .Titulo = "Nombre", .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = Windows.HorizontalAlignment.Center, .Alineacion = Windows.HorizontalAlignment.Left, .AutoAncho = True},
            New ColumnaGrilla With {.Dato = "NombreCiudad", .Titulo = "Ciudad", .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = Windows.HorizontalAlignment.Center, .Alineacion = Windows.HorizontalAlignment.Left, .AutoAncho = True},
            New ColumnaGrilla With {.Dato = "Vigente", .Titulo = "Vigente", .TipoDato = TipoDatoGrilla.Booleano, .AlineacionHeader = Windows.HorizontalAlignment.Center, .Alineacion = Windows.HorizontalAlignment.Left}
        }
        gridListaBancos.Columnas = columnas
    End Sub

    ''' <summary>
    ''' Relative pack URIs of the form /Assembly;component/path load the icons as resources compiled
    ''' into the AlbeNor assembly.
    ''' </summary>
    Private Sub CargarImagenesFormulario()
        btnGuardar.Icono = New BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/Guardar_32x32.png", UriKind.Relative))
        btnLimpiar.Icono = New BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/Limpiar_32x32.png", UriKind.Relative))
        btnSalir.Icono = New BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/Cerrar_32x32.png", UriKind.Relative))
        btnEliminar.Icono = New BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/Eliminar_32x32.png", UriKind.Relative))
        btnImprimir.Icono = New BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/Imprimir_32x32.png", UriKind.Relative))
    End Sub
    ''' <summary>
    ''' Besides emptying the fields, this re-enables the NIT field locked by grid selection. It also
    ''' gives BancoActual a fresh object, so the next save no longer carries the previously selected
    ''' bank's data.
    ''' </summary>
    Private Sub Limpiar()
        txbNitBanco.ValordelControl = Nothing
        txbNumBanco.ValordelControl = Nothing
        txbNombreBanco.ValordelControl = Nothing
        txbCiudad.ValordelControl = Nothing
        txbPais.ValordelControl = Nothing
        txbDepartamento.ValordelControl = Nothing
        ChbVigente.IsChecked = False
        txbNitBanco.IsEnabled = True
        BancoActual = New Banco
        txbNitBanco.Enfocar()
    End Sub

    Private Sub btnLimpiar_Click(sender As Object, e As RoutedEventArgs)
        Limpiar()
    End Sub
    ''' <summary>
    ''' Runs only after ValidarControles has passed in btnGuardar_Click. CLng turns the NIT text
    ''' into a number and fails on non-numeric text.
    ''' </summary>
    Private Sub GetBanco()
        BancoActual.NitBanco = CLng(txbNitBanco.ValordelControl)
        BancoActual.NumBanco = txbNumBanco.ValordelControl
        BancoActual.NombreBanco = txbNombreBanco.ValordelControl
        ' Ciudad is built by concatenation. Department "05" with municipality "001" gives "05001".
        ' If either part is blank, Ciudad is stored as an empty string, not a partial code.
        If (Not String.IsNullOrWhiteSpace(txbDepartamento.ValordelControl) And Not String.IsNullOrWhiteSpace(txbCiudad.ValordelControl)) Then
            BancoActual.Ciudad = txbDepartamento.ValordelControl & txbCiudad.ValordelControl
        Else BancoActual.Ciudad = ""
        End If

        BancoActual.Vigente = ChbVigente.IsChecked

    End Sub
    ''' <summary>
    ''' Loaded once by CargarDepartamentos. It serves both the country lookup in SetBanco and the
    ''' department list filtered by country.
    ''' </summary>
    Private ListaDepartamentos As New List(Of Departamentos)
    ''' <summary>
    ''' Looks up the department by code and returns its country code. Returns Nothing when the code
    ''' isn't found, for example if the departments have not loaded yet.
    ''' </summary>
    Private Function GetCodigoPaises(CodigoDepartamento As String) As String

        Dim Departamento = ListaDepartamentos.Find(Function(P) P.CodigoDepartamento = CodigoDepartamento)
        If Not IsNothing(Departamento) Then
            Return Departamento.CodigoPais
        End If
        Return Nothing
    End Function
    ''' <summary>
    ''' Walks the visual tree depth-first from the given element. Every required text or search
    ''' control that is empty gets its error flag set. The loop doesn't stop at the first failure,
    ''' so all missing fields are marked in one pass. Returns True only when nothing failed at this
    ''' level or in any descendant.
    ''' </summary>
    Private Function ValidarControles(grid As DependencyObject) As Boolean
        Dim tErrorControles As Boolean = False
        For D = 0 To VisualTreeHelper.GetChildrenCount(grid) - 1
            Dim Child = VisualTreeHelper.GetChild(grid, D)
            If TypeOf Child Is PeldenixTexto Then
                Dim controlvalidar As PeldenixTexto = Child
                If controlvalidar.EsObligatorio = True Then
                    If String.IsNullOrWhiteSpace(controlvalidar.ValordelControl) Then
                        controlvalidar.TieneErrorControl = True
                        tErrorControles = True
                    End If
                End If
            ElseIf TypeOf Child Is PeldenixBusq Then
                Dim controlvalidar As PeldenixBusq = Child
                If controlvalidar.EsObligatorio = True Then
                    If String.IsNullOrWhiteSpace(controlvalidar.ValordelControl) Then
                        controlvalidar.TieneErrorControl = True
                        tErrorControles = True
                    End If
                End If
            ElseIf TypeOf Child Is PeldenixTexto Then
                Dim controlvalidar As PeldenixTexto = Child
                If controlvalidar.ModoComboBox = True Then
                    If controlvalidar.EsObligatorio = True Then
                        If String.IsNullOrWhiteSpace(controlvalidar.ValordelControl) Then
                            controlvalidar.TieneErrorControl = True
                            tErrorControles = True
                        End If
                    End If
                End If
            End If
            ' Recursion reaches fields nested inside panels and grids. A failure anywhere below
            ' marks this level as failed too.
            If VisualTreeHelper.GetChildrenCount(Child) > 0 Then
                If Not ValidarControles(Child) Then
                    tErrorControles = True
                End If
            End If
        Next
        Return If(tErrorControles = False, True, False)
    End Function

    Private Sub btnSalir_Click(sender As Object, e As RoutedEventArgs)
        PeldenixVentana.Cerrar(Nothing, Me)
    End Sub

    ''' <summary>
    ''' The selected row object itself becomes BancoActual, so a later GetBanco writes the form
    ''' values into that same row before saving. The NIT field is locked so an existing bank's NIT
    ''' can't be changed.
    ''' </summary>
    Private Sub gridListaBancos_SeleccionaItem(sender As Object, e As EventArgs)
        If Not IsNothing(gridListaBancos.ItemSeleccionado) Then
            Dim R = gridListaBancos.ItemSeleccionado
            BancoActual = R
            SetBanco(R)
            txbNitBanco.IsEnabled = False

        End If
    End Sub
    ''' <summary>
    ''' Ciudad is split as two characters of department and three of municipality, so "05001" fills
    ''' department "05" and city "001". The country comes from the department list. Substring(2, 3)
    ''' needs at least five characters. The order country, department, city follows the cascade in
    ''' the CambioValor handlers, where each level clears and reloads only the levels below it.
    ''' </summary>
    Private Sub SetBanco(BancoSeleccionado As Banco)
        txbNitBanco.ValordelControl = BancoSeleccionado.NitBanco
        txbNombreBanco.ValordelControl = BancoSeleccionado.NombreBanco
        txbNumBanco.ValordelControl = BancoSeleccionado.NumBanco
        If Not String.IsNullOrWhiteSpace(BancoSeleccionado.Ciudad) Then
            txbPais.ValordelControl = GetCodigoPaises(BancoSeleccionado.Ciudad.Substring(0, 2))
            txbDepartamento.ValordelControl = BancoSeleccionado.Ciudad.Substring(0, 2)
            txbCiudad.ValordelControl = BancoSeleccionado.Ciudad.Substring(2, 3)
        End If
        ChbVigente.IsChecked = BancoSeleccionado.Vigente
    End Sub
    ''' <summary>
    ''' Choosing a department clears the city and limits the city list to that department's
    ''' municipalities. With no department selected, the city list is emptied.
    ''' </summary>
    Private Sub TxbDepartamento_CambioValor(sender As Object, e As EditValueChangedEventArgs)

        Dim departamento As Departamentos = txbDepartamento.ItemSeleccionado
        If Not IsNothing(departamento) Then
            txbCiudad.ValordelControl = Nothing
            txbCiudad.ListaDatos = MunicipiosPorDepartamento(departamento.CodigoDepartamento)
        Else

            txbCiudad.ListaDatos = Nothing
            txbCiudad.ListaDatos = Nothing
        End If
    End Sub
    Private listaMunicipios As New List(Of BelneLio.Municipios)

    ''' <summary>
    ''' Filters the municipalities loaded at startup. When nothing matches it returns Nothing, not
    ''' an empty list, so the bound combo is left with no items.
    ''' </summary>
    Private Function MunicipiosPorDepartamento(departamento As String) As List(Of BelneLio.Municipios)

        Dim Municipios As List(Of BelneLio.Municipios) = listaMunicipios.Where(Function(m) m.CodigoDepartamento = departamento).ToList
        If Municipios.Count > 0 Then Return Municipios
        Return Nothing
    End Function

    ''' <summary>
    ''' Same filtering as MunicipiosPorDepartamento, but for departments by country, with the same
    ''' Nothing-on-empty result.
    ''' </summary>
    Private Function DepartamentosPorPais(codigoPais As String) As List(Of Departamentos)
        Dim departamentosPais As List(Of Departamentos) = ListaDepartamentos.Where(Function(D) D.CodigoPais = codigoPais).ToList
        If departamentosPais.Count > 0 Then Return departamentosPais
        Return Nothing
    End Function
    ''' <summary>
    ''' A new country clears both the department and city values. It loads that country's
    ''' departments and empties both lists when there is no country or the country has no
    ''' departments.
    ''' </summary>
    Private Sub txbPais_CambioValor(sender As Object, e As EditValueChangedEventArgs)
        Dim paisSeleccionado As Pais = txbPais.ItemSeleccionado
        If Not IsNothing(paisSeleccionado) Then
            txbDepartamento.ValordelControl = Nothing
            txbCiudad.ValordelControl = Nothing
            Dim Departamentos As List(Of Departamentos) = DepartamentosPorPais(paisSeleccionado.Codigo)
            If Not IsNothing(Departamentos) Then
                txbDepartamento.ListaDatos = Departamentos
            Else
                txbDepartamento.ListaDatos = Nothing
                txbCiudad.ListaDatos = Nothing
            End If
        Else
            txbDepartamento.ListaDatos = Nothing
            txbCiudad.ListaDatos = Nothing
        End If
    End Sub

    ''' <summary>
    ''' Leaving the last field moves focus to the save button, so the user can type through the form
    ''' and save.
    ''' </summary>
    Private Sub txbCiudad_SaleControl(sender As Object, e As EventArgs)
        Helpers.EnfocarControlAsync(btnGuardar)
    End Sub

    ''' <summary>
    ''' Enter on the checkbox jumps to the country field, continuing keyboard entry into the
    ''' location fields.
    ''' </summary>
    Private Sub ChbVigente_KeyDown(sender As Object, e As KeyEventArgs)
        If e.Key = Input.Key.Enter Then
            txbPais.Enfocar()
        End If
    End Sub
    ''' <summary>
    ''' The order matters. Validation blocks the save before any field is read. GetBanco fills
    ''' BancoActual before the API call reads it on a worker thread. On success the form is cleared
    ''' before the grid reloads. On failure the fields keep their values so the user can correct
    ''' them.
    ''' </summary>
    Private Async Sub btnGuardar_Click(sender As Object, e As RoutedEventArgs)
        'Validar controles obligatorios
        If Not ValidarControles(Me) Then
            PeldenixMensaje.Mostrar("Existen campos obligatorios sin diligenciar.", "Validación", MessageBoxButton.OK, MessageBoxImage.Warning)
            Exit Sub
        End If
        GetBanco()
        PeldenixCargando.SetCargando(Me, "Guardando...")
        ' Item1 carries the API status and message. The call runs on the thread pool so the window
        ' stays responsive while the loading overlay shows.
        Dim resultado = Await Task.Run(Function() ApiTesoreria.GuardarBanco(BancoActual))
        PeldenixCargando.RemoveCargando(Me)
        If resultado.Item1.Resultado = ApiEstado.OK Then
            PeldenixMensaje.Mostrar("Datos guardados Correctamente", "Guardado correcto", MessageBoxButton.OK, MessageBoxImage.Information)
            Limpiar()
            Observable.Notify(TiposEventosObservables.ActualizarBanco)
            Await CargarBancos()
        Else
            PeldenixMensaje.Mostrar(resultado.Item1.DetalleTexto, "Error al guardar", MessageBoxButton.OK, MessageBoxImage.Error)
        End If
    End Sub
    ''' <summary>
    ''' Returns True whatever the outcome. Errors are reported to the user, not to the caller.
    ''' </summary>
    Private Async Function CargarBancos() As Task(Of Boolean)
        Dim resultado = Await Task.Run(Function() ApiTesoreria.GetBancos)
        If resultado.Item1.Resultado = ApiEstado.OK Then

            ' With an empty result the grid is emptied as well and a message is shown.
            gridListaBancos.Datos = resultado.Item2
            If resultado.Item2.Count = 0 Then
                PeldenixMensaje.Mostrar("No existe Registros a Mostrar", "ERROR", MessageBoxButton.OK, MessageBoxImage.Error)
            End If

        Else
            PeldenixMensaje.Mostrar(resultado.Item1.DetalleTexto, "Error Cargando la lista de Bancos", MessageBoxButton.OK, MessageBoxImage.Error)
        End If
        Return True
    End Function
    'Cargar los clientes Especificos
    Private Async Function GetClientesEspecificos() As Task(Of Boolean)
        ' Only non-empty client lists replace the NIT field's choices. An empty result keeps the
        ' previous list, and an error is only shown.
        Dim resultado = Await Task.Run(Function() ApiGeneral.GetTercero(0, Nothing, Nothing, TipoPersona.ClienteBanco))
        If resultado.Item1.Resultado = ApiEstado.OK Then
            Dim Lista = resultado.Item2
            If Lista IsNot Nothing AndAlso Lista.Count > 0 Then
                txbNitBanco.ListaDatos = Lista
            End If
        Else
            PeldenixMensaje.Mostrar(resultado.Item1.DetalleTexto, "Error consultando clientes", MessageBoxButton.OK, MessageBoxImage.Error)
        End If
        Return True
    End Function
    ''' <summary>
    ''' Item2 is assigned without checking the status in Item1. The same pattern appears in the next
    ''' two loaders.
    ''' </summary>
    Private Async Function CargarPaises() As Task(Of Boolean)
        Dim resultado = Await Task.Run(Function() ApiGeneral.GetPaises(""))
        txbPais.ListaDatos = resultado.Item2
        Return True
    End Function
    Private Async Function CargarDepartamentos() As Task(Of Boolean)
        Dim resultado = Await Task.Run(Function() ApiGeneral.GetDepartamentos(Nothing, ""))
        ListaDepartamentos = resultado.Item2
        Return True
    End Function
    ''' <summary>
    ''' Replaces the municipality list that MunicipiosPorDepartamento filters. It must finish before
    ''' a department change can offer any cities.
    ''' </summary>
    Private Async Function CargarMunicipios() As Task(Of Boolean)
        Dim resultado = Await Task.Run(Function() ApiGeneral.GetMunicipios("", "", ""))
        listaMunicipios = resultado.Item2
        Return True
    End Function
    ''' <summary>
    ''' Only a bank whose NumBanco is above zero can be deleted, and that number is the id sent to
    ''' the API. After a successful delete the grid is reloaded before observers are notified. After
    ''' a failed delete the form is cleared as well.
    ''' </summary>
    Private Async Sub BtnEliminar_Click(sender As Object, e As RoutedEventArgs)
        If BancoActual.NumBanco > 0 Then
            If PeldenixMensaje.Mostrar("Esta seguro que desea eliminar el banco", "", MessageBoxButton.YesNo) = MessageBoxResult.Yes Then
                PeldenixCargando.SetCargando(Me, "Eliminando Banco...")
                Dim resultado = Await Task.Run(Function() ApiTesoreria.EliminarBanco(BancoActual.NumBanco)) ' Les Enviamos el Id del Banco

                PeldenixCargando.RemoveCargando(Me)
                If resultado.Item1.Resultado = ApiEstado.OK Then

                    Limpiar()
                    Await CargarBancos()
                    Observable.Notify(TiposEventosObservables.ActualizarBanco)

                Else ' Error al eliminar
                    PeldenixMensaje.Mostrar(resultado.Item1.DetalleTexto, "Error")
                    Limpiar()
                End If
            End If
        Else
            PeldenixMensaje.Mostrar("No ha seleccionada ningún Banco")
        End If

    End Sub
    ''' <summary>
    ''' Public, and returns True in every case. On a non-OK status or empty data the existing list
    ''' is kept. Exceptions are caught and shown as a message instead of being passed to the caller.
    ''' </summary>
    Public Async Function CargarCuentasBancarias() As Task(Of Boolean)
        Try
            Dim resultado = Await Task.Run(Function() ApiTesoreria.GetCuentaBancariaVista)
            If resultado.Item1.Resultado = ApiEstado.OK AndAlso Not IsNothing(resultado.Item2) Then
                listaCuentasBancarias = resultado.Item2
            End If
        Catch ex As Exception
            PeldenixMensaje.Mostrar("Error en CargarCuentasBancarias: " & ex.Message, "Error", MessageBoxButton.OK, MessageBoxImage.Error)
        End Try
        Return True
    End Function
    ''' <summary>
    ''' The report is built on a worker thread from the session report parameters and the account
    ''' list as last loaded by CargarCuentasBancarias.
    ''' </summary>
    Private Async Sub btnImprimir_Click(sender As Object, e As RoutedEventArgs)
        PeldenixCargando.SetCargando(Me, "Preparando La Impresión de los Bancos con las Cuentas Bancarias...")
        Dim Reporte As XtraReport = Await Task.Run(Function() ReportControllerTesoreria.ImprimirBancosCuentas(Parametros.GetReportSesion, listaCuentasBancarias))
        PeldenixCargando.RemoveCargando(Me)
        PeldenixRptVisualizar.PrevisualizarReporte(Reporte, Nothing, True, False)
    End Sub
    ''' <summary>
    ''' Loads the lookups one after another while the overlay text tracks progress. The observer is
    ''' attached and the delete permission applied only after all lists exist, so no notification or
    ''' action runs against half-loaded data.
    ''' </summary>
    Private Async Sub UserControl_Loaded(sender As Object, e As RoutedEventArgs)

        If CargoForm Then Exit Sub
        txbNumBanco.TipodeDatos = TipodeDato.Numeros
        CargarImagenesFormulario()
        CrearGrillaBancos()
        PeldenixCargando.SetCargando(Me, "Cargando Listado de Clientes...")
        Await GetClientesEspecificos()
        PeldenixCargando.RemoveCargando(Me)
        PeldenixCargando.SetText("Cargando Listado de Bancos...", Me)
        Await CargarBancos()
        PeldenixCargando.SetText("Cargando ubicaciones geograficas...", Me)
        Await CargarPaises()
        Await CargarDepartamentos()
        Await CargarMunicipios()
        PeldenixCargando.SetText("Cargando Listado de CuentasBancarias...", Me)
        Await CargarCuentasBancarias()
        PeldenixCargando.RemoveCargando(Me)
        Observable.Attach(Me)
        ValidarTransaccion()
        CargoForm = True
        txbNitBanco.Enfocar()

    End Sub

    ''' <summary>
    ''' Reacts only to ActualizarTerceros, refreshing the NIT client list. The ActualizarBanco
    ''' notifications this form sends after save and delete get no reaction here.
    ''' </summary>
    Public Async Sub UpdateFromObservable(tipoEvento As TiposEventosObservables) Implements IObserver.UpdateFromObservable
        If tipoEvento = TiposEventosObservables.ActualizarTerceros Then Await GetClientesEspecificos()
    End Sub
End Class
