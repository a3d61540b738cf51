' Provides a screen for maintaining, per format, configuration rows that tie a column and concept
' to an account range, a calculation mode, an optional single third party and optional voucher
' types. On load, the user must pick a format and version in a popup, or the window closes. After
' that the lookup lists and the existing rows for that format are loaded, one after another, under
' a single loading overlay. Selecting a grid row copies it into the editing controls through
' SetConfiguracion, and GetConfiguracion turns the controls back into an entity for saving or
' deleting. Every successful save or delete ends in LimpiarFormulario, which clears the form and
' reloads the grid for FormatoActual.
Imports System.ComponentModel
Imports System.Windows
Imports System.Windows.Input
Imports ElreNor
Imports AlbeNor
Imports BelneLio
Imports VelraRo

Public Class frmExogenaParametrizacion

    ''' <summary>
    ''' Set only by SeleccionarFormatoyVersion and stays Nothing until a format is chosen;
    ''' CargarColumnas, CargarConfiguracionFormato and the delete call all read it.
    ''' </summary>
    Private FormatoActual As ExogenaFormatoPorVersionConsulta
    ''' <summary>
    ''' Only used to put the year in the grid title.
    ''' </summary>
    Private VersionActual As ExogenaVersionFormato
    ''' <summary>
    ''' The row being edited; a fresh instance with CodigoConfiguracion 0 means a new row, while a
    ''' positive code marks a row taken from the grid.
    ''' </summary>
    Private ConfiguracionActual As ExogenaConfiguracionConsulta
    ''' <summary>
    ''' Holds the last list loaded for the current format, which is also what the grid shows.
    ''' </summary>
    Private listaConfiguracion As List(Of ExogenaConfiguracionConsulta)


    ''' <summary>
    ''' ConfiguracionActual is created before InitializeComponent, so GetConfiguracion never sees it
    ''' as Nothing before a row is picked.
    ''' </summary>
    Sub New()
        ConfiguracionActual = New ExogenaConfiguracionConsulta
        InitializeComponent()
    End Sub

    ''' <summary>
    ''' Loaded can be raised more than once for the same control, and this flag makes the setup,
    ''' popup and data loading run only on the first time.
    ''' </summary>
    Private cargoForm As Boolean

    ''' <summary>
    ''' When account balance is the calculation mode, voucher filtering is disabled and any chosen
    ''' vouchers are cleared; the null check covers a call made before cbxComprobantes exists, and
    ''' any error is ignored.
    ''' </summary>
    Private Sub ValidarSeleccionaForma()
        Try
            If Not IsNothing(cbxComprobantes) Then
                If rbnSaldoCuenta.IsChecked Then
                    cbxComprobantes.IsEnabled = False
                    cbxComprobantes.EditValue = Nothing
                Else
                    cbxComprobantes.IsEnabled = True
                End If
            End If
        Catch ex As Exception

        End Try
    End Sub
    Private Sub CargarImagenesBotones()
        ' These pack URIs point into the AlbeNor assembly. Moving or renaming an icon there
        ' breaks these lines at run time.
        imgBtnEliminar.Source = New System.Windows.Media.Imaging.BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/Eliminar_32x32.png", UriKind.Relative))
        imgBtnLimpiar.Source = New System.Windows.Media.Imaging.BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/Limpiar_32x32.png", UriKind.Relative))
        imgBtnSalir.Source = New System.Windows.Media.Imaging.BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/Cerrar_32x32.png", UriKind.Relative))

        imgBtnGuardar.Source = New System.Windows.Media.Imaging.BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/Guardar_32x32.png", UriKind.Relative))
        imgBtnCambiar.Source = New System.Windows.Media.Imaging.BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/Transferir_32x32.png", UriKind.Relative))

    End Sub
    ''' <summary>
    ''' Each Dato must match a property name of the rows bound in CargarConfiguracionFormato, or
    ''' that column shows empty.
    ''' </summary>
    Private Sub CrearGrillaColumnas()
        Dim columnas As New ListaColumnaGrilla
        columnas.Add(New ColumnaGrilla With {.Dato = "NumeroColumna", .Titulo = "Numero", .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = 0})
        columnas.Add(New ColumnaGrilla With {.Dato = "NombreColumna", .Titulo = "Nombre Columna", .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = 0, .AutoAncho = True})
        columnas.Add(New ColumnaGrilla With {.Dato = "Concepto", .Titulo = "Concepto", .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = 0})
        columnas.Add(New ColumnaGrilla With {.Dato = "NombreConcepto", .Titulo = "Nombre Concepto", .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = 0, .AutoAncho = True})
        columnas.Add(New ColumnaGrilla With {.Dato = "CuentaDesde", .Titulo = "Cuenta Desde", .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = 0})
        columnas.Add(New ColumnaGrilla With {.Dato = "CuentaHasta", .Titulo = "Cuenta Hasta", .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = 0})
        columnas.Add(New ColumnaGrilla With {.Dato = "NombreFormaCalculo", .Titulo = "Forma de Calculo", .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = 0})
        columnas.Add(New ColumnaGrilla With {.Dato = "UnSoloNit", .Titulo = "Un solo Nit", .TipoDato = TipoDatoGrilla.Booleano, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = 0})
        columnas.Add(New ColumnaGrilla With {.Dato = "NitUnico", .Titulo = "Nit", .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = 0})
        columnas.Add(New ColumnaGrilla With {.Dato = "Incluye", .Titulo = "Comprobantes Incluye", .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = 0})
        gridParametros.Columnas = columnas
    End Sub

    ''' <summary>
    ''' Builds the entity from the current control values; it reads the controls and
    ''' ConfiguracionActual but changes neither.
    ''' </summary>
    Private Function GetConfiguracion() As ExogenaConfiguracion
        Dim entidad As New ExogenaConfiguracion
        Dim _Columna As ExogenaColumnas = txbColumna.ItemSeleccionado
        ' On a non-numeric concept such as "12a", TryParse writes 0 back into entidad.Concepto.
        Integer.TryParse(txbConcepto.ValordelControl, entidad.Concepto)
        entidad.CuentaDesde = txbCuentaDesde.ValordelControl
        entidad.CuentaHasta = txbCuentaHasta.ValordelControl
        entidad.UnSoloNit = chbNitUnico.IsChecked.Value
        entidad.NitUnico = txbTercero.ValordelControl
        Dim listaComprobantes As New List(Of String)
        ' With no column picked from the list, SecuencialColumna keeps its default value.
        If Not IsNothing(_Columna) Then
            entidad.SecuencialColumna = _Columna.Secuencial
        End If
        If Not IsNothing(cbxComprobantes.EditValue) Then
            For Each item In cbxComprobantes.EditValue
                listaComprobantes.Add(item)
            Next
        End If
        ' Selected vouchers are joined with ";", so {"CE","RC"} gives "CE;RC"; with none selected,
        ' Incluye is Nothing. SetConfiguracion splits on the same character, so the two must
        ' change together.
        entidad.Incluye = IIf(listaComprobantes.Count > 0, String.Join(";", listaComprobantes), Nothing)
        ' The calculation modes map to 0 balance, 1 debits, 2 credits and 3 movement, the same
        ' codes SetConfiguracion reads back. If no button is checked, the default value is kept.
        If rbnSaldoCuenta.IsChecked Then
            entidad.FormaCalculo = 0
        End If
        If rbnTotalDebitos.IsChecked Then
            entidad.FormaCalculo = 1
        End If
        If rbnTotalCreditos.IsChecked Then
            entidad.FormaCalculo = 2
        End If
        If rbnMovimiento.IsChecked Then
            entidad.FormaCalculo = 3
        End If
        ' The code is copied only when it is positive, so after LimpiarFormulario the entity goes
        ' out without a code.
        If Not IsNothing(ConfiguracionActual) Then
            If ConfiguracionActual.CodigoConfiguracion > 0 Then
                entidad.CodigoConfiguracion = ConfiguracionActual.CodigoConfiguracion
            End If
        End If

        Return entidad
    End Function
    ''' <summary>
    ''' Reverse of GetConfiguracion; it also replaces ConfiguracionActual, so a later save or delete
    ''' uses this row's code.
    ''' </summary>
    Private Sub SetConfiguracion(configuracion As ExogenaConfiguracionConsulta)
        ConfiguracionActual = configuracion
        ' The column is shown by its number and then locked in the read-only step below until
        ' LimpiarFormulario unlocks it.
        txbColumna.ValordelControl = ConfiguracionActual.NumeroColumna
        txbConcepto.ValordelControl = ConfiguracionActual.Concepto
        txbCuentaDesde.ValordelControl = ConfiguracionActual.CuentaDesde
        txbCuentaHasta.ValordelControl = ConfiguracionActual.CuentaHasta
        chbNitUnico.IsChecked = ConfiguracionActual.UnSoloNit
        txbTercero.ValordelControl = ConfiguracionActual.NitUnico
        ' "CE;RC" becomes the array {"CE","RC"} for the multi-select, and an empty or blank
        ' Incluye clears the selection.
        cbxComprobantes.EditValue = If(Not String.IsNullOrWhiteSpace(ConfiguracionActual.Incluye), ConfiguracionActual.Incluye.Split(";"c), Nothing)
        ' A FormaCalculo outside 0 to 3 leaves the radio buttons as they were.
        Select Case ConfiguracionActual.FormaCalculo
            Case 0
                rbnSaldoCuenta.IsChecked = True
            Case 1
                rbnTotalDebitos.IsChecked = True
            Case 2
                rbnTotalCreditos.IsChecked = True
            Case 3
                rbnMovimiento.IsChecked = True
        End Select

        txbColumna.SoloLectura = True
        txbConcepto.Enfocar()
    End Sub

    Private Sub BtnSalir_Click(sender As Object, e As RoutedEventArgs)
        PeldenixVentana.Cerrar(Nothing, Me)
    End Sub

    Private Sub CbxComprobantes_SelectedIndexChanged(sender As Object, e As RoutedEventArgs)
        Dim codigoComprobante = cbxComprobantes.SelectedItemValue
    End Sub

    Private Sub RbnSaldoCuenta_Checked(sender As Object, e As RoutedEventArgs)

    End Sub

    Private Sub GridParametros_SeleccionaItem(sender As Object, e As EventArgs)
        Dim item = gridParametros.ItemSeleccionado
        ' The grid's row object itself becomes ConfiguracionActual, not a copy built from it.
        ConfiguracionActual = item
        SetConfiguracion(ConfiguracionActual)
    End Sub

    Private Sub BtnLimpiar_Click(sender As Object, e As RoutedEventArgs)
        LimpiarFormulario()
    End Sub

    ''' <summary>
    ''' Pressing Enter with the upper account empty copies the lower one, so Desde 1105 becomes a
    ''' single-account range 1105 to 1105.
    ''' </summary>
    Private Sub txbCuentaHasta_PresionaTecla(sender As Object, e As KeyEventArgs)
        If e.Key = Key.Enter Then
            If String.IsNullOrWhiteSpace(txbCuentaHasta.ValordelControl) Then
                txbCuentaHasta.ValordelControl = txbCuentaDesde.ValordelControl
            End If
        End If
    End Sub

    ''' <summary>
    ''' Returns False when the popup is closed without a choice, which the Loaded handler treats as
    ''' a reason to close the window.
    ''' </summary>
    Private Async Function SeleccionarFormatoyVersion() As Task(Of Boolean)
        Dim result As Boolean
        Dim formato As FormatoVersion = PeldenixVentana.Mostrar(New frmPopUpExogenaVersionFormato, "Seleccione La version y el formato ", Me, 500, 850, False, False, 0, SizeToContent.Manual)
        If IsNothing(formato) Then
            result = False
        Else
            FormatoActual = formato.Formato
            VersionActual = formato.Version
            ' Year() is applied to VersionActual.Año, so that value is handled as a date.
            gridParametros.Titulo = $"Columnas configuradas Formato {FormatoActual.CodigoFormato}  AÑO {Year(VersionActual.Año)}  | {FormatoActual.NombreFormato}"
            PeldenixCargando.SetCargando(Me, "Cargando Columnas")
            Await CargarColumnas()
            PeldenixCargando.RemoveCargando(Me)
            txbColumna.Enfocar()
            result = True
        End If
        Return result
    End Function
    Private Async Function CargarColumnas() As Task(Of Boolean)
        ' The API is called off the UI thread, and the control list is set after the Await, back
        ' on the calling context.
        Dim columnas = Await Task.Run(Function() ApiGeneral.GetExogenaColumnas(FormatoActual.Secuencial, 0))


        ' Only columns whose Tipo is 13 are offered, and the list is replaced each time the format
        ' changes.
        If columnas.Item1.Resultado = ApiEstado.OK Then
            txbColumna.ListaDatos = columnas.Item2.Where(Function(c) c.Tipo = 13).ToList
        Else
            PeldenixMensaje.Mostrar(columnas.Item1.DetalleTexto, "Error", MessageBoxButton.OK, MessageBoxImage.Error)
        End If
        Return True
    End Function
    ''' <summary>
    ''' Each loader follows the same pattern: it returns True whatever the outcome, and on failure
    ''' it shows the API's message and leaves the control's previous list in place.
    ''' </summary>
    Private Async Function CargarConceptos() As Task(Of Boolean)
        Dim conceptos = Await Task.Run(Function() ApiGeneral.GetExogenaConceptos(0))
        If conceptos.Item1.Resultado = ApiEstado.OK Then
            txbConcepto.ListaDatos = conceptos.Item2
        Else
            PeldenixMensaje.Mostrar(conceptos.Item1.DetalleTexto, "Error", MessageBoxButton.OK, MessageBoxImage.Error)
        End If
        Return True
    End Function
    Public Async Function CargarCuentas() As Task(Of Boolean)
        Dim cuentas = Await Task.Run(Function() ApiContabilidad.GetPlanDeCuentas(Nothing, Nothing, Nothing, Nothing, True, True, 0, Nothing, Nothing, Nothing, Nothing, Nothing))
        If cuentas.Item1.Resultado = ApiEstado.OK Then
            txbCuentaDesde.ListaDatos = cuentas.Item2
            txbCuentaHasta.ListaDatos = cuentas.Item2
        Else
            PeldenixMensaje.Mostrar(cuentas.Item1.DetalleTexto, "Error consultando plan de cuentas", MessageBoxButton.OK, MessageBoxImage.Error)
        End If
        Return True
    End Function
    Public Async Function CargarComprobantes() As Task(Of Boolean)
        Dim comprobantes = Await Task.Run(Function() ApiContabilidad.GetComprobanteTipos(Nothing, Nothing, 0, True))
        If comprobantes.Item1.Resultado = ApiEstado.OK Then
            cbxComprobantes.ItemsSource = comprobantes.Item2
        Else
            PeldenixMensaje.Mostrar(comprobantes.Item1.DetalleTexto, "Error consultando plan de cuentas", MessageBoxButton.OK, MessageBoxImage.Error)
        End If
        Return True
    End Function
    Public Async Function CargarTerceros() As Task(Of Boolean)
        Dim terceros = Await Task.Run(Function() ApiGeneral.GetTercero(0, Nothing, Nothing))
        If terceros.Item1.Resultado = ApiEstado.OK Then
            txbTercero.ListaDatos = terceros.Item2
        Else
            PeldenixMensaje.Mostrar(terceros.Item1.DetalleTexto, "Error consultando plan de cuentas", MessageBoxButton.OK, MessageBoxImage.Error)
        End If
        Return True
    End Function
    ''' <summary>
    ''' Needs FormatoActual, so it can only run after a format has been chosen.
    ''' </summary>
    Public Async Function CargarConfiguracionFormato() As Task(Of Boolean)
        Dim configuraciones = Await Task.Run(Function() ApiGeneral.GetExogenaConfiguracionPorFormato(FormatoActual.Secuencial))
        If configuraciones.Item1.Resultado = ApiEstado.OK Then
            listaConfiguracion = configuraciones.Item2
            gridParametros.Datos = listaConfiguracion
        Else
            PeldenixMensaje.Mostrar(configuraciones.Item1.DetalleTexto, "Error consultando plan de cuentas", MessageBoxButton.OK, MessageBoxImage.Error)
        End If
        Return True
    End Function
    ''' <summary>
    ''' An Async Sub, so callers such as GuardarConfiguracion and btnCambiar_Click go on without
    ''' waiting for the grid reload to finish.
    ''' </summary>
    Private Async Sub LimpiarFormulario()
        ' A fresh instance with no code makes the next save go out without a code.
        ConfiguracionActual = New ExogenaConfiguracionConsulta
        txbColumna.ValordelControl = Nothing
        txbConcepto.ValordelControl = Nothing
        txbCuentaDesde.ValordelControl = Nothing
        txbCuentaHasta.ValordelControl = Nothing
        rbnSaldoCuenta.IsChecked = True
        chbNitUnico.IsChecked = False
        txbTercero.ValordelControl = Nothing
        cbxComprobantes.EditValue = Nothing
        ' Unlocks the column field that SetConfiguracion made read-only.
        txbColumna.SoloLectura = False
        PeldenixCargando.SetCargando(Me, "Cargando Configuracions")
        Await CargarConfiguracionFormato()
        PeldenixCargando.RemoveCargando(Me)
        txbColumna.Enfocar()
    End Sub
    Private Async Function GuardarConfiguracion() As Task(Of Boolean)
        ' The entity is taken from the controls before the overlay appears, and the overlay is
        ' removed before the result is checked, so an error message is not shown under it.
        Dim nueva = GetConfiguracion()
        PeldenixCargando.SetCargando(Me, "Guardando Datos...")
        Dim respuesta = Await Task.Run(Function() ApiGeneral.GuardarExogenaConfiguracion(nueva))
        PeldenixCargando.RemoveCargando(Me)
        If respuesta.Item1.Resultado = ApiEstado.OK Then
            LimpiarFormulario()
        Else
            PeldenixMensaje.Mostrar(respuesta.Item1.DetalleTexto, "ERROR", MessageBoxButton.OK, MessageBoxImage.Error)
        End If
        Return True
    End Function

    ''' <summary>
    ''' Exceptions raised while building or sending the entity are reported with their message
    ''' instead of going through an Async Sub unhandled.
    ''' </summary>
    Private Async Sub BtnGuardar_Click(sender As Object, e As RoutedEventArgs)
        Try
            Await GuardarConfiguracion()
        Catch ex As Exception
            PeldenixMensaje.Mostrar(ex.Message, "ERROR")
        End Try
    End Sub

    Private Async Sub BtnEliminar_Click(sender As Object, e As RoutedEventArgs)
        Try
            Dim configuracion = GetConfiguracion()
            ' Deletion only happens when a row with a positive code was loaded from the grid; with
            ' a cleared form the button does nothing.
            If configuracion.CodigoConfiguracion > 0 Then
                If PeldenixMensaje.Mostrar("Seguro que desea eliminar la configuracion seleccionada?", "Mensaje", MessageBoxButton.YesNo, MessageBoxImage.Information) = MessageBoxResult.Yes Then
                    PeldenixCargando.SetCargando(Me, "Eliminando configuracion...")
                    ' Both the current format and the configuration are sent to the delete call.
                    Dim res = Await Task.Run(Function() ApiGeneral.EliminarExogenaConfiguracion(FormatoActual, configuracion))
                    PeldenixCargando.RemoveCargando(Me)
                    If res.Item1.Resultado = ApiEstado.OK Then
                        LimpiarFormulario()
                    Else
                        PeldenixMensaje.Mostrar(res.Item1.DetalleTexto, "ERROR", MessageBoxButton.OK, MessageBoxImage.Error)
                    End If
                End If
            End If
        Catch ex As Exception
            PeldenixMensaje.Mostrar(ex.Message, "ERROR")
        End Try
    End Sub

    Private Async Sub btnCambiar_Click(sender As Object, e As RoutedEventArgs)
        Await SeleccionarFormatoyVersion()
        ' Runs even when the popup is cancelled, and in that case it reloads the grid for the
        ' format that was already chosen.
        LimpiarFormulario()
    End Sub

    Private Async Sub UserControl_Loaded(sender As Object, e As RoutedEventArgs)
        If Not cargoForm Then

            CargarImagenesBotones()
            CrearGrillaColumnas()

            ' Images and grid columns are set up before the popup, so the grid is ready when the
            ' format's title and rows arrive.
            Dim cargoFormato = Await SeleccionarFormatoyVersion()
            If Not cargoFormato Then
                PeldenixVentana.Cerrar(Nothing, Me)
                Return
            End If
            ' One overlay stays up for all of these loads, and only its text changes between
            ' steps, which run one after another.
            PeldenixCargando.SetCargando(Me, "Cargando Conceptos")
            Await CargarConceptos()
            PeldenixCargando.SetText("Cargando Cuentas", Me)
            Await CargarCuentas()
            PeldenixCargando.SetText("Cargando Comprobantes", Me)
            Await CargarComprobantes()

            PeldenixCargando.SetText("Cargando Terceros", Me)
            Await CargarTerceros()
            PeldenixCargando.SetText("Cargando Configuracion", Me)

            Await CargarConfiguracionFormato()
            PeldenixCargando.RemoveCargando(Me)

            txbTercero.ControlDestinoFoco = btnGuardar
            txbColumna.Enfocar()
            ' Set only after every load has finished; closing the window through the cancel path
            ' above leaves it False.
            cargoForm = True
        End If
    End Sub
End Class
