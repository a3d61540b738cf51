' Manages bank accounts on a WPF screen. A grid lists the accounts returned by the treasury API.
' Selecting a row copies it into the edit controls, and save or delete send the change to the API
' and then reload the list. Loading runs once, guarded by cargoForm: it builds the grid columns,
' fetches the accounts and the bank lookup, and only then subscribes the form to observable
' events. Two fields hold the shared state: CuentaBancariaActualVista is the selected row, whose
' account number drives delete and checkbook loading, and CuentaBancariaActual collects the
' control values just before a save. Choosing an account type changes the accounting-account
' lookup and the rules for the bank field.
Imports System.Windows
Imports System.Windows.Controls
Imports System.Windows.Input
Imports System.Windows.Media
Imports System.Windows.Media.Imaging
Imports ElreNor
Imports AlbeNor
Imports DevExpress.XtraReports.UI
Imports MelnoLia
Imports VelraRo
Imports BelneLio

Public Class frmCuentaBancaria
    Implements IObserver
    ''' <summary>
    ''' Set to True at the end of the first Loaded run, so that later Loaded events skip the setup
    ''' and only move the focus.
    ''' </summary>
    Private cargoForm As Boolean
    ''' <summary>
    ''' Last list returned by the API. It is the grid's data source and is also what the print
    ''' button sends to the report, so printing covers every loaded account, not just the selected
    ''' one.
    ''' </summary>
    Public listaCuentasBancarias As New List(Of CuentaBancariaVista)
    ''' <summary>
    ''' Save model. GetCuentaBancariaActual overwrites its fields from the controls on each save,
    ''' and the same instance is reused across saves.
    ''' </summary>
    Dim CuentaBancariaActual As New CuentaBancaria
    ''' <summary>
    ''' Row currently loaded in the form. LimpiarCampos replaces it with an empty instance, so an
    ''' empty NumCuenta here means no account is selected, which is how delete decides.
    ''' </summary>
    Dim CuentaBancariaActualVista As New CuentaBancariaVista
    ''' <summary>
    ''' Accounting accounts last loaded for the current account type. CargarCuentasContables fills
    ''' it together with the lookup control.
    ''' </summary>
    Dim CuentasContables As List(Of PlanDeCuentas)
    Dim listaOficinas As New List(Of Oficina)
    ''' <summary>
    ''' Starts as True. ValidarTransaccion reads it once, after loading, to enable or disable the
    ''' delete button.
    ''' </summary>
    <PermisoSistema(31006)> Dim PuedeEliminarCuentasBancarias As Boolean = True

    Private Sub ValidarTransaccion()

        If PuedeEliminarCuentasBancarias = False Then
            btnEliminar.IsEnabled = False
        Else
            btnEliminar.IsEnabled = True
        End If
    End Sub

#Region "Metodos Privados"
    ''' <summary>
    ''' Defines fourteen account columns in code and then appends the columns the grid already had.
    ''' The code-defined columns come first, and the grid's columns are replaced by the combined
    ''' list.
    ''' </summary>
    Private Sub CrearGrillaCuentaBancaria()

        Dim columnas As New ListaColumnaGrilla

        columnas.Add(New ColumnaGrilla With {
                     .Dato = "CodCuenta",
                     .Titulo = "Codigo",
                     .TipoDato = TipoDatoGrilla.Texto,
                     .AlineacionHeader = HorizontalAlignment.Center})


        columnas.Add(New ColumnaGrilla With {
                .Dato = "NumCuenta",
                .Titulo = "# Cuenta",
                .TipoDato = TipoDatoGrilla.Texto,
                .AlineacionHeader = HorizontalAlignment.Center
                })

        columnas.Add(New ColumnaGrilla With {
                .Dato = "TipoCuenta",
                .Titulo = "Tipo Cuenta",
                .TipoDato = TipoDatoGrilla.Texto,
                .AlineacionHeader = HorizontalAlignment.Center
                })

        columnas.Add(New ColumnaGrilla With {
                .Dato = "NumBanco",
                .Titulo = "# Banco",
                .TipoDato = TipoDatoGrilla.Texto,
                .AlineacionHeader = HorizontalAlignment.Center
                })

        columnas.Add(New ColumnaGrilla With {
                .Dato = "NombreBancoCaja",
                .Titulo = "Banco",
                .TipoDato = TipoDatoGrilla.Texto,
                .AlineacionHeader = HorizontalAlignment.Center,
                .AutoAncho = True
                })
        columnas.Add(New ColumnaGrilla With {
                .Dato = "NombreCiudad",
                .Titulo = "Ciudad",
                .TipoDato = TipoDatoGrilla.Texto,
                .AlineacionHeader = HorizontalAlignment.Center
                })
        columnas.Add(New ColumnaGrilla With {
                .Dato = "NomCuenta",
                .Titulo = "Nombre Cuenta",
                .TipoDato = TipoDatoGrilla.Texto,
                .AlineacionHeader = HorizontalAlignment.Center
                })

        columnas.Add(New ColumnaGrilla With {
                    .Dato = "Vigente",
                    .Titulo = "Vigente",
                    .TipoDato = TipoDatoGrilla.Booleano,
                    .AlineacionHeader = HorizontalAlignment.Center
                    })

        columnas.Add(New ColumnaGrilla With {
                .Dato = "FechaApertura",
                .Titulo = "Fecha Apertura",
                .TipoDato = TipoDatoGrilla.Fecha,
                .AlineacionHeader = HorizontalAlignment.Center
                })

        columnas.Add(New ColumnaGrilla With {
                .Dato = "SobregiroAutorizado",
                .Titulo = "Sobregiro Autorizado",
                .TipoDato = TipoDatoGrilla.DecimalCondicionado,
                .AlineacionHeader = HorizontalAlignment.Center
                })


        columnas.Add(New ColumnaGrilla With {
                 .Dato = "Observaciones",
                 .Titulo = "Observaciones",
                 .TipoDato = TipoDatoGrilla.Texto,
                 .AlineacionHeader = HorizontalAlignment.Center
                 })

        columnas.Add(New ColumnaGrilla With {
                 .Dato = "Cancelada",
                 .Titulo = "Cancelada",
                 .TipoDato = TipoDatoGrilla.Booleano,
                 .AlineacionHeader = HorizontalAlignment.Center
                 })

        columnas.Add(New ColumnaGrilla With {
                 .Dato = "FechaCancelacion",
                 .Titulo = "Fecha Cancelación",
                 .TipoDato = TipoDatoGrilla.Fecha,
                 .AlineacionHeader = HorizontalAlignment.Center
                 })

        columnas.Add(New ColumnaGrilla With {
                .Dato = "ChequeraActual",
                .Titulo = "Chequera Actual",
                .TipoDato = TipoDatoGrilla.DecimalCondicionado,
                .AlineacionHeader = HorizontalAlignment.Center
                })

        ' Copies the existing columns before the assignment below replaces the collection, so they
        ' are kept after the new ones.
        For Each colGrillaCuenta In gridCuentaBancaria.Columnas
            columnas.Add(colGrillaCuenta)
        Next

        gridCuentaBancaria.Columnas = columnas

    End Sub
    Private Function OficinasPorEmpresa(CodigoEmpresa As Integer) As List(Of Oficina)
        Dim oficinas = listaOficinas.Where(Function(m) m.Empresa = CodigoEmpresa).ToList()
        If oficinas.Count <= 0 Then
            Return Nothing
        End If
        Return oficinas
    End Function
    Private Sub txbEmpresa_CambioValor(sender As Object, e As DevExpress.Xpf.Editors.EditValueChangedEventArgs)

    End Sub
#End Region

#Region "Metodos Generales"

    ''' <summary>
    ''' Icons are loaded as relative pack URIs from the AlbeNor assembly's resources.
    ''' </summary>
    Private Sub CargarImagenesFormulario()
        btnGuardar.Icono = New BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/Guardar_32x32.png", UriKind.Relative))
        btnLimpiar.Icono = New BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/Limpiar_32x32.png", UriKind.Relative))
        btnSalir.Icono = New BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/Cerrar_32x32.png", UriKind.Relative))
        btnEliminar.Icono = New BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/Eliminar_32x32.png", UriKind.Relative))
        btnImprimir.Icono = New BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/Imprimir_32x32.png", UriKind.Relative))
    End Sub

    Private Sub btnLimpiar_Click(sender As Object, e As RoutedEventArgs)
        Me.LimpiarCampos()
    End Sub

    Private Sub btnSalir_Click(sender As Object, e As RoutedEventArgs)
        PeldenixVentana.Cerrar(Nothing, Me)
    End Sub

    ''' <summary>
    ''' Runs after GetCuentaBancariaActual, so the date check reads the model values copied from the
    ''' controls, while the length checks read the controls directly. It stops at the first failing
    ''' rule and focuses that control.
    ''' </summary>
    Private Function ValidarCampos() As Boolean

        ' An unset cancellation date skips the check. For example, an opening on the 10th with a
        ' cancellation on the 1st of the same month is rejected.
        If CuentaBancariaActual.FechaCancelacion <> Nothing AndAlso CuentaBancariaActual.FechaCancelacion < CuentaBancariaActual.FechaApertura Then
            PeldenixMensaje.Mostrar("La fecha de apertura no puede ser mayor que la fecha de cancelación", "Validación", MessageBoxButton.OK, MessageBoxImage.Warning)
            txbFechaCancelacion.Enfocar()
            Return False
        ElseIf txbNumCuenta.ValordelControl.ToString.Length > 50 Then
            PeldenixMensaje.Mostrar("El numero de cuenta no puede tener más de 50 caracteres.", "Validación", MessageBoxButton.OK, MessageBoxImage.Warning)
            txbNumCuenta.Enfocar()
            Return False
        ElseIf txbObservaciones.ValordelControl IsNot Nothing AndAlso txbObservaciones.ValordelControl.Length > 100 Then
            MessageBox.Show("Las observaciones no pueden superar los 100 caracteres.", "Validación", MessageBoxButton.OK, MessageBoxImage.Warning)
            txbObservaciones.Enfocar()
            Return False
        Else
            Return True
        End If


    End Function
    ''' <summary>
    ''' Resets the form for a new account. The opening date defaults to the working date from
    ''' Parametros rather than to empty.
    ''' </summary>
    Private Sub LimpiarCampos()

        txbNumCuenta.ValordelControl = Nothing
        cbxTipoCuenta.ValordelControl = Nothing
        txbFechaApertura.ValordelControl = Parametros.FechaTrabajo
        txbBanco.ValordelControl = Nothing
        txbFechaCancelacion.ValordelControl = Nothing
        ' The save handler can make the cancellation date mandatory, so that flag is cleared here
        ' to let a new account be saved without it.
        txbFechaCancelacion.EsObligatorio = False
        txbCuentaContable.ValordelControl = Nothing
        txbSobregiroAutorizado.ValordelControl = Nothing
        txbChequetaActual.ValordelControl = Nothing
        ' Clears the current-checkbook choices loaded for the previous account, so they don't
        ' carry over to a new one.
        txbChequetaActual.ListaDatos = Nothing
        ChbCancelada.IsChecked = False
        txbObservaciones.ValordelControl = Nothing
        btnChequeras.IsEnabled = False
        ' Unlocks the account type, which selecting an account with checkbooks had made read-only.
        cbxTipoCuenta.SoloLectura = False
        'Establecemos valor por defecto y foco inicial.
        CuentaBancariaActualVista = New CuentaBancariaVista()
        txbNumCuenta.Enfocar()

    End Sub

    ''' <summary>
    ''' Copies every control into CuentaBancariaActual. It always returns True, so in the save chain
    ''' it never stops the save by itself.
    ''' </summary>
    Private Function GetCuentaBancariaActual() As Boolean

        CuentaBancariaActual.NumCuenta = txbNumCuenta.ValordelControl
        CuentaBancariaActual.TipoCuenta = cbxTipoCuenta.ValordelControl
        ' A blank bank field is stored as 0 instead of being passed to CInt.
        If Not String.IsNullOrWhiteSpace(txbBanco.ValordelControl) Then
            CuentaBancariaActual.Banco = CInt(txbBanco.ValordelControl)
        Else
            CuentaBancariaActual.Banco = 0
        End If
        CuentaBancariaActual.CuentaContab = txbCuentaContable.ValordelControl
        CuentaBancariaActual.FechaApertura = txbFechaApertura.ValordelControl
        CuentaBancariaActual.FechaCancelacion = txbFechaCancelacion.ValordelControl
        CuentaBancariaActual.SobregiroAutorizado = txbSobregiroAutorizado.ValordelControl
        CuentaBancariaActual.Observaciones = txbObservaciones.ValordelControl
        CuentaBancariaActual.Cancelada = ChbCancelada.IsChecked
        CuentaBancariaActual.ChequeraActual = txbChequetaActual.ValordelControl


        Return True
    End Function
    ''' <summary>
    ''' Recursively walks the visual tree under grid and flags every mandatory text or lookup
    ''' control that is blank. It does not stop at the first error, so all missing fields are marked
    ''' in one pass. Returns True only when none were found at any depth.
    ''' </summary>
    Private Function ValidarControles(grid As DependencyObject) As Boolean
        Dim error_ As Boolean = False
        For i As Integer = 0 To VisualTreeHelper.GetChildrenCount(grid) - 1
            Dim child As DependencyObject = VisualTreeHelper.GetChild(grid, i)
            If TypeOf child Is PeldenixTexto Then
                Dim texto As PeldenixTexto = DirectCast(child, PeldenixTexto)
                If texto.EsObligatorio AndAlso String.IsNullOrWhiteSpace(texto.ValordelControl) Then
                    texto.TieneErrorControl = True
                    error_ = True
                End If
            ElseIf TypeOf child Is PeldenixBusq Then
                Dim busq As PeldenixBusq = DirectCast(child, PeldenixBusq)
                If busq.EsObligatorio AndAlso String.IsNullOrWhiteSpace(busq.ValordelControl) Then
                    busq.TieneErrorControl = True
                    error_ = True
                End If
            ElseIf TypeOf child Is PeldenixTexto AndAlso DirectCast(child, PeldenixTexto).ModoComboBox Then
                Dim cmb As PeldenixTexto = DirectCast(child, PeldenixTexto)
                If cmb.EsObligatorio AndAlso String.IsNullOrWhiteSpace(cmb.ValordelControl) Then
                    cmb.TieneErrorControl = True
                    error_ = True
                End If
            End If
            ' Descends into each child's own children; an error found deeper also makes this level
            ' fail.
            If (VisualTreeHelper.GetChildrenCount(child) > 0) Then
                If Not ValidarControles(child) Then
                    error_ = True
                End If
            End If
        Next

        Return Not error_

    End Function

    ''' <summary>
    ''' Uses the grid's current selection rather than CuentaBancariaActualVista, and shows that
    ''' account's checkbooks in a read-only grid built on the fly inside a popup window.
    ''' </summary>
    Private Sub ButtonVerChequera_Click(sender As Object, e As RoutedEventArgs)

        Dim cuentaSeleccionada As CuentaBancariaVista =
               DirectCast(gridCuentaBancaria.ItemSeleccionado, CuentaBancariaVista)

        If Not IsNothing(cuentaSeleccionada) Then

            Dim listaChequeras = cuentaSeleccionada.Chequeras

            ' A null or empty checkbook list shows a warning instead of an empty popup.
            If listaChequeras IsNot Nothing AndAlso listaChequeras.Any() Then

                ' The title includes the account number, and the grid offers export and a row
                ' total.
                Dim gridChequeras As New PeldenixGrilla With {
            .Titulo = "Chequeras de la cuenta " & cuentaSeleccionada.NumCuenta,
            .MostrarBotonExportar = True,
            .MostrarTotalFilas = True,
            .Datos = listaChequeras
        }

                With gridChequeras

                    .Columnas = New ListaColumnaGrilla From {
                    New ColumnaGrilla With {
        .Dato = "NumCuenta",
        .Titulo = "Número de cuenta",
        .TipoDato = TipoDatoGrilla.Texto,
        .AutoAncho = True,
        .AlineacionHeader = HorizontalAlignment.Center
    },
                    New ColumnaGrilla With {
        .Dato = "CodChequera",
        .Titulo = "Cod Chequera",
        .TipoDato = TipoDatoGrilla.DecimalCondicionado,
        .Ancho = 150,
        .AlineacionHeader = HorizontalAlignment.Center
    },
                    New ColumnaGrilla With {
        .Dato = "NomChequera",
        .Titulo = "Nombre Chequera",
        .TipoDato = TipoDatoGrilla.Texto,
        .AutoAncho = True,
        .AlineacionHeader = HorizontalAlignment.Center
    },
                    New ColumnaGrilla With {
        .Dato = "NumCheques",
        .Titulo = "Total de cheques",
        .TipoDato = TipoDatoGrilla.DecimalCondicionado,
        .Ancho = 105,
        .AlineacionHeader = HorizontalAlignment.Center
    },
                    New ColumnaGrilla With {
        .Dato = "NumInicial",
        .Titulo = "Inicio",
        .TipoDato = TipoDatoGrilla.DecimalCondicionado,
        .Ancho = 60,
        .AlineacionHeader = HorizontalAlignment.Center
    },
                    New ColumnaGrilla With {
        .Dato = "NumFinal",
        .Titulo = "Fin",
        .TipoDato = TipoDatoGrilla.DecimalCondicionado,
        .Ancho = 60,
        .AlineacionHeader = HorizontalAlignment.Center
    },
                    New ColumnaGrilla With {
        .Dato = "NumSiguiente",
        .Titulo = "Próximo Cheque",
        .TipoDato = TipoDatoGrilla.DecimalCondicionado,
        .Ancho = 100,
        .AlineacionHeader = HorizontalAlignment.Center
    },
                    New ColumnaGrilla With {
        .Dato = "Agotada",
        .Titulo = "Agotada",
        .TipoDato = TipoDatoGrilla.Booleano,
        .Ancho = 100,
        .AlineacionHeader = HorizontalAlignment.Center
    }
                    }

                End With

                PeldenixVentana.Mostrar(gridChequeras, "Chequeras", Me, 500, 800)

            Else
                PeldenixMensaje.Mostrar("La cuenta no tiene chequeras asociadas.", "Chequeras", MessageBoxButton.OK, MessageBoxImage.Warning)
            End If
        Else
            MessageBox.Show("Por favor seleccione una cuenta bancaria.", "Aviso", MessageBoxButton.OK, MessageBoxImage.Warning)
        End If
    End Sub
    ''' <summary>
    ''' Loads the clicked row into the form. The field is assigned before SetCuentaBancaria because
    ''' the checkbook loading inside it reads the field, not its parameter.
    ''' </summary>
    Private Sub GridCuentaBancaria_SeleccionaItem(sender As Object, e As EventArgs)
        If Not IsNothing(gridCuentaBancaria.ItemSeleccionado) Then
            CuentaBancariaActualVista = DirectCast(gridCuentaBancaria.ItemSeleccionado, CuentaBancariaVista)
            Me.SetCuentaBancaria(CuentaBancariaActualVista)
            ' The account type becomes read-only once the account has checkbooks, and stays
            ' editable when it has none.
            If CuentaBancariaActualVista.Chequeras IsNot Nothing AndAlso CuentaBancariaActualVista.Chequeras.Any Then
                cbxTipoCuenta.SoloLectura = True
            Else
                cbxTipoCuenta.SoloLectura = False
            End If
            txbNumCuenta.Enfocar()
        Else
            PeldenixMensaje.Mostrar("No se pudo Traer los datos de la cuenta Bancaria")
        End If
    End Sub

    Private Sub cbxTipoCuenta_EntraControl(sender As Object, e As RoutedEventArgs)
    End Sub
    ''' <summary>
    ''' The account number is passed to the checkbook form through its Tag. After LimpiarCampos it
    ''' is empty, but the button is then disabled.
    ''' </summary>
    Private Sub btnChequeras_Click(sender As Object, e As RoutedEventArgs)
        Dim formChequera As New frmChequera()
        formChequera.Tag = CuentaBancariaActualVista.NumCuenta
        PeldenixVentana.Mostrar(formChequera, "Chequera PELDENIX SQL", Me, 550, 900)
    End Sub

    ''' <summary>
    ''' Enter on the cancelled checkbox moves the focus to the save button so the user can continue
    ''' by keyboard.
    ''' </summary>
    Private Sub ChbCancelada_KeyDown(sender As Object, e As KeyEventArgs)
        If e.Key = Key.Enter Then
            Helpers.EnfocarControlAsync(btnGuardar)
        End If
    End Sub
#End Region


#Region "Eventos Formulario"
    ''' <summary>
    ''' Setup order matters. The columns exist before the data arrives, the account list loads
    ''' first, and the form subscribes to observable events only after its lookups are filled, so a
    ''' notification cannot come in mid-load.
    ''' </summary>
    Private Async Sub UserControl_Loaded(sender As Object, e As RoutedEventArgs)
        If Not cargoForm Then
            txbFechaApertura.TipodeDatos = TipodeDato.Fecha
            txbSobregiroAutorizado.TipodeDatos = TipodeDato.MonedaConDecimales
            Me.CrearGrillaCuentaBancaria()
            PeldenixCargando.SetCargando(Me, "Cargando Listado de CuentasBancarias...")
            Await Me.CargarCuentasBancarias()

            Me.CargarImagenesFormulario()

            PeldenixCargando.SetText("Cargando Listado de Bancos...", Me)
            Await Me.CargarBancos()

            Await Me.CargarEmpresas()
            Await Me.CargarOficinas()
            PeldenixCargando.RemoveCargando(Me)
            ' Registers the form so that UpdateFromObservable receives events from other screens.
            Observable.Attach(Me)
            ' Applies the delete permission once loading is done.
            ValidarTransaccion()
            cargoForm = True

        End If
        ' Runs on every Loaded, including repeats that skip the setup.
        txbBanco.Enfocar()
    End Sub
    ''' <summary>
    ''' Checks run in order, and each failing branch ends the click without saving: the cancellation
    ''' date, then mandatory fields, then copying into the model, then the field rules. Only when
    ''' all pass is the account sent to the API.
    ''' </summary>
    Private Async Sub btnGuardar_Click(sender As Object, e As RoutedEventArgs)

        ' Convert.ToDateTime of Nothing yields the default date, which equals Nothing, so an empty
        ' field counts as missing here.
        If ChbCancelada.IsChecked AndAlso
        Convert.ToDateTime(txbFechaCancelacion.ValordelControl) = Nothing Then
            txbFechaCancelacion.TieneErrorControl = True
            txbFechaCancelacion.EsObligatorio = True
            ' Pre-fills the current time as a suggestion and makes the field mandatory. The user
            ' must press save again to confirm.
            txbFechaCancelacion.ValordelControl = DateTime.Now.ToString("yyyy-MM-dd HH:mm:ss")
            PeldenixMensaje.Mostrar("Ingrese la fecha de cancelación")
            txbFechaCancelacion.Enfocar()

        ElseIf Not ValidarControles(Me) Then
            PeldenixMensaje.Mostrar("Existen campos obligatorios sin diligenciar.", "Validación", MessageBoxButton.OK, MessageBoxImage.Warning)
        ElseIf Not Me.GetCuentaBancariaActual() Then

        ElseIf Not ValidarCampos() Then

        Else
            PeldenixCargando.SetCargando(Me, "Guardando...")
            ' The save call runs off the UI thread. On success the form is cleared before the
            ' reload, so the saved record is not left selected. Other open screens are told
            ' through AC_Tesoreria.
            ' AC_Tesoreria is sent as TiposEventosObservables.ActualizarCuentaBancaria.
            Dim resp As (res As ApiResponse, cuentaBancaria As String) = Await Task.Run(Function() ApiTesoreria.GuardarCuentaBancaria(Me.CuentaBancariaActual))
            PeldenixCargando.RemoveCargando(Me)
            ' On an API error the form keeps its values, so the user can correct them and retry.
            If resp.res.Resultado = ApiEstado.OK Then
                PeldenixMensaje.Mostrar("Datos guardados Correctamente", "Guardado correcto", MessageBoxButton.OK, MessageBoxImage.Information)
                Me.LimpiarCampos()
                VelraRo.Observable.Notify(TiposEventosObservables.ActualizarCuentaBancaria)
                Await Me.CargarCuentasBancarias()


            Else
                PeldenixMensaje.Mostrar(resp.res.DetalleTexto(), "Error al guardar", MessageBoxButton.OK, MessageBoxImage.Error)
            End If

        End If
    End Sub

#End Region


#Region "Carga de Datos"
    ''' <summary>
    ''' Fetches the banks off the UI thread and fills the bank lookup. An empty result or an API
    ''' error is only reported, and the previous list stays. It always returns True, so callers
    ''' continue loading either way.
    ''' </summary>
    Private Async Function CargarBancos() As Task(Of Boolean)
        Dim resp As (res As ApiResponse, bancos As List(Of Banco)) = Await Task.Run(Function() ApiTesoreria.GetBancos())

        If resp.res.Resultado = ApiEstado.OK Then
            Dim bancos As List(Of Banco) = resp.bancos
            If bancos IsNot Nothing AndAlso bancos.Count > 0 Then
                Me.txbBanco.ListaDatos = bancos
            Else
                PeldenixMensaje.Mostrar("No se encontraron bancos")
            End If
        Else
            PeldenixMensaje.Mostrar(resp.res.DetalleTexto(), "Error consultando bancos", MessageBoxButton.OK, MessageBoxImage.Error)
        End If
        Return True
    End Function
    ''' <summary>
    ''' Loads the accounting plan filtered by the two flags, which are passed in the order
    ''' ApiContabilidad.GetPlanDeCuentas expects, with the other filters left as Nothing. It always
    ''' returns True.
    ''' </summary>
    Private Async Function CargarCuentasContables(DeBancos As Boolean, Disponible As Boolean) As Task(Of Boolean)
        Dim resp As (res As ApiResponse, cuentasContables As List(Of PlanDeCuentas)) =
                Await Task.Run(Function() ApiContabilidad.GetPlanDeCuentas(Nothing, Nothing, Nothing, Nothing, True, Nothing, 0, Nothing,
                                                                           DeBancos, Nothing,
                                                                           Disponible, Nothing))

        If resp.res.Resultado = ApiEstado.OK Then
            Dim cuentasContables As List(Of PlanDeCuentas) = resp.cuentasContables
            ' The field and the lookup are updated only for a non-empty result, so an empty one
            ' keeps the previous accounts.
            If cuentasContables IsNot Nothing AndAlso cuentasContables.Count > 0 Then
                Me.CuentasContables = cuentasContables
                txbCuentaContable.ListaDatos = Me.CuentasContables
            Else
                PeldenixMensaje.Mostrar("No se encontraron cuentas contables")
            End If
        Else
            PeldenixMensaje.Mostrar(resp.res.DetalleTexto(), "Error consultando cuentas contables", MessageBoxButton.OK, MessageBoxImage.Error)
        End If
        Return True
    End Function

    ''' <summary>
    ''' Reloads the account grid. The list and the grid change only when the API returns OK with a
    ''' non-null list; an exception is caught and shown. It always returns True.
    ''' </summary>
    Async Function CargarCuentasBancarias() As Task(Of Boolean)
        Try
            Dim resp As (res As ApiResponse, cuentasBancarias As List(Of CuentaBancariaVista)) = Await Task.Run(Function() ApiTesoreria.GetCuentaBancariaVista())
            If resp.res.Resultado = ApiEstado.OK Then
                If Not IsNothing(resp.cuentasBancarias) Then
                    listaCuentasBancarias = resp.cuentasBancarias
                    gridCuentaBancaria.Datos = listaCuentasBancarias
                End If
            End If
        Catch ex As Exception
            PeldenixMensaje.Mostrar("Error en CargarCuentasBancarias: " & ex.Message, "Error", MessageBoxButton.OK, MessageBoxImage.Error)
        End Try
        Return True
    End Function

    ''' <summary>
    ''' Fills the current-checkbook selector for the account in CuentaBancariaActualVista. With no
    ''' account number it does nothing.
    ''' </summary>
    Private Async Function CargarChequeras() As Task(Of Boolean)
        Try
            If Not String.IsNullOrEmpty(CuentaBancariaActualVista?.NumCuenta) Then
                Dim resp As (res As ApiResponse, chequeras As List(Of ChequeraCuentas)) =
                    Await Task.Run(Function() ApiTesoreria.GetChequerasCuentas(CuentaBancariaActualVista.NumCuenta))

                If resp.res.Resultado = ApiEstado.OK Then
                    If resp.chequeras IsNot Nothing AndAlso resp.chequeras.Count > 0 Then
                        Console.WriteLine(resp.chequeras)
                        txbChequetaActual.ListaDatos = resp.chequeras

                    Else
                        ' An OK reply with no checkbooks clears the selector. A failed reply
                        ' leaves it unchanged without any message.
                        txbChequetaActual.ListaDatos = Nothing
                    End If

                End If
            End If
        Catch ex As Exception
            PeldenixMensaje.Mostrar("Error en Cargar Chequeras: " & ex.Message, "Error", MessageBoxButton.OK, MessageBoxImage.Error)
        End Try

        Return True
    End Function

#End Region

#Region "Metodos Modificado y Eliminado"

    ''' <summary>
    ''' Requires an account selected from the grid, since LimpiarCampos empties
    ''' CuentaBancariaActualVista. Like save, the delete call runs off the UI thread.
    ''' </summary>
    Private Async Sub btnEliminar_Click(sender As Object, e As RoutedEventArgs)
        If Not String.IsNullOrEmpty(Me.CuentaBancariaActualVista.NumCuenta) Then
            If PeldenixMensaje.Mostrar("Esta Seguro que desea eliminar la Cuenta Bancaria", "", MessageBoxButton.YesNo) = MessageBoxResult.Yes Then
                PeldenixCargando.SetCargando(Me, "Eliminando Cuenta Bancaria...")
                Dim resp As (res As ApiResponse, mensaje As String) = Await Task.Run(Function() ApiTesoreria.EliminarCuentaBancaria(Me.CuentaBancariaActualVista.NumCuenta))
                PeldenixCargando.RemoveCargando(Me)
                If resp.res.Resultado = ApiEstado.OK Then
                    Me.LimpiarCampos()
                    Await Me.CargarCuentasBancarias()
                    VelraRo.Observable.Notify(TiposEventosObservables.ActualizarCuentaBancaria)
                Else
                    PeldenixMensaje.Mostrar(resp.res.DetalleTexto(), "Error")
                End If
            End If
        Else
            PeldenixMensaje.Mostrar("No ha seleccionada ninguna Cuenta Bancaria")
        End If
    End Sub
    ''' <summary>
    ''' Builds the report off the UI thread from the whole loaded list and then opens it in the
    ''' preview.
    ''' </summary>
    Private Async Sub btnImprimir_Click(sender As Object, e As RoutedEventArgs)
        PeldenixCargando.SetCargando(Me, "Preparando La Impresión de la Cuenta bancaria...")
        Dim reporte As XtraReport = Await Task.Run(Function() ReportControllerTesoreria.ImprimirCuentaBancaria(Parametros.GetReportSesion(), listaCuentasBancarias))
        PeldenixCargando.RemoveCargando(Me)
        PeldenixRptVisualizar.PrevisualizarReporte(reporte, Nothing, True, False)
    End Sub

    ''' <summary>
    ''' Account type "E" makes the bank optional and read-only and loads non-bank accounting
    ''' accounts. Any other type makes the bank mandatory and loads bank accounting accounts. Both
    ''' cases load only accounts marked as available.
    ''' </summary>
    Private Async Sub cbxTipoCuenta_ComboSelectionChanged(sender As Object, e As SelectionChangedEventArgs)
        ' Return skips the shared settings below, which apply to every type other than "E".
        If cbxTipoCuenta.ValordelControl = "E" Then
            Me.txbBanco.EsObligatorio = False
            Me.txbBanco.SoloLectura = True
            Await Me.CargarCuentasContables(DeBancos:=False, Disponible:=True)
            Return
        End If
        Me.txbBanco.EsObligatorio = True
        Me.txbBanco.SoloLectura = False
        Await Me.CargarCuentasContables(DeBancos:=True, Disponible:=True)

    End Sub

#End Region

#Region "Implementacion de la clase IObserver"
    ''' <summary>
    ''' Only bank and checkbook events trigger a reload here. AC_Tesoreria, which this screen raises
    ''' itself, is not handled, so its own saves do not reload it a second time.
    ''' AC_Tesoreria is sent as TiposEventosObservables.ActualizarCuentaBancaria.
    ''' </summary>
    Public Async Sub UpdateFromObservable(tipoEvento As TiposEventosObservables) Implements IObserver.UpdateFromObservable
        ' Events listed without a body are accepted and ignored.
        Select Case tipoEvento
            Case TiposEventosObservables.ActualizarEmpresas
            Case TiposEventosObservables.ActualizarGruposCentroCosto
            Case TiposEventosObservables.ActualizarOficinas
            ' A bank change reloads the bank lookup, and a checkbook change reloads the
            ' current-checkbook selector for the loaded account.
            Case TiposEventosObservables.ActualizarBanco
                Await Me.CargarBancos()
            Case TiposEventosObservables.ActualizarChequera
                Await Me.CargarChequeras()
            Case TiposEventosObservables.ActualizarCuentas
            Case TiposEventosObservables.ActualizarEmpresas
        End Select
    End Sub
#End Region

#Region "CargarEmpresas y Oficinas"
    Private Async Function CargarEmpresas() As Task(Of Boolean)
        Try

        Catch ex As Exception
        End Try
    End Function

    Private Async Function CargarOficinas() As Task(Of Boolean)
        Try

        Catch ex As Exception
        End Try
    End Function
#End Region

#Region "Configurar Form"

    ''' <summary>
    ''' Copies a grid row into the controls and then reloads that account's checkbooks. The caller
    ''' must already have set CuentaBancariaActualVista to the same row, because CargarChequeras
    ''' reads that field. Being Async Sub, the caller does not wait for the checkbook load to
    ''' finish.
    ''' </summary>
    Private Async Sub SetCuentaBancaria(cuentaBancaria As CuentaBancariaVista)

        txbNumCuenta.ValordelControl = cuentaBancaria.NumCuenta
        cbxTipoCuenta.ValordelControl = cuentaBancaria.TipoCuenta
        txbFechaApertura.ValordelControl = cuentaBancaria.FechaApertura
        txbBanco.ValordelControl = cuentaBancaria.NumBanco
        txbFechaCancelacion.ValordelControl = cuentaBancaria.FechaCancelacion
        txbCuentaContable.ValordelControl = cuentaBancaria.CodCuenta
        txbSobregiroAutorizado.ValordelControl = cuentaBancaria.SobregiroAutorizado
        txbObservaciones.ValordelControl = cuentaBancaria.Observaciones
        ' The current checkbook is converted to an integer before it is assigned to its control.
        txbChequetaActual.ValordelControl = CInt(cuentaBancaria.ChequeraActual)
        ChbCancelada.IsChecked = cuentaBancaria.Cancelada
        ' The checkbooks button stays disabled for type "A" and is enabled for every other type.
        If cuentaBancaria.TipoCuenta = "A" Then
            btnChequeras.IsEnabled = False
        Else
            btnChequeras.IsEnabled = True
        End If
        Await Me.CargarChequeras()

    End Sub

#End Region




End Class
