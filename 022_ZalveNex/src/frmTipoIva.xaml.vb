' Provides a WPF form for maintaining tax (IVA) types: a grid lists every type returned by
' ApiFacturacion.GetIvaTipo, and picking a row or typing an existing code copies that record into
' the edit controls. The tax-type combo decides which fields are visible, editable and mirrored,
' and it narrows the four account pickers to accounts whose TerCuenta matches "I" or "C". Saving
' reads the controls back through GetTipoIva, sends the record to the API, reloads the grid,
' clears the form and raises ActualizarTiposIva. On Loaded the form loads types, then accounts,
' and only then attaches as an observer; an ActualizarCuentas event later reloads and refilters
' the accounts.
Imports VelraRo
Imports ZalvaBex
Imports System.Threading.Tasks
Imports ElreNor
Imports AlbeNor
Imports System.Windows
Imports System.Windows.Controls
Imports System.Windows.Input
Imports System.Windows.Media
Imports System.Windows.Media.Imaging

Public Class frmTipoIva
    Implements IObserver


#Region "Variables"
    ''' <summary>
    ''' Record being edited. SetTipoIva and GetTipoIva both work on it, delete reads its CodIva and
    ''' ClaseImp, and Limpiar replaces it with a new instance.
    ''' </summary>
    Dim TipoIvaActual As New IvaTipo
    ''' <summary>
    ''' Each permission flag starts True, and its attribute carries a numeric code.
    ''' ValidarTransacciones applies these flags to buttons, and BtnGuardar_Click checks
    ''' PuedeModificar directly.
    ''' </summary>
    <PermisoSistema(3025)> Dim PuedeGuardar As Boolean = True
    <PermisoSistema(3026)> Dim PuedeModificar As Boolean = True
    <PermisoSistema(3532)> Dim PermiteImpuestosCondicionado As Boolean = True
    <PermisoSistema(3052)> Dim PuedeEliminar As Boolean = True
    ''' <summary>
    ''' Set True only at the end of the first Loaded pass. It stops a later Loaded from reloading,
    ''' and it tells CargarCuentasVentas whether to filter the pickers straight away.
    ''' </summary>
    Dim cargoForm As Boolean = False
    ''' <summary>
    ''' Full chart of accounts from the last load. FiltrarCuentas always filters from this list, so
    ''' narrowing never loses accounts.
    ''' </summary>
    Dim listaCuentas As New List(Of PlanDeCuentas)
    ''' <summary>
    ''' Feeds the grid and the duplicate-code check in TxbCodigo_SaleControl.
    ''' </summary>
    Dim ListaTipoIva As New List(Of IvaTipo)
#End Region

#Region "Configuracion Inical Grilla y Formulario"
    ''' <summary>
    ''' Only save, delete and conditioned-tax buttons are gated here. Modifying is checked at save
    ''' time, because the same button both creates and updates.
    ''' </summary>
    Private Sub ValidarTransacciones()
        btnGuardar.IsEnabled = PuedeGuardar
        btnEliminar.IsEnabled = PuedeEliminar
        BtnImpuestoCondicionado.IsEnabled = PermiteImpuestosCondicionado
    End Sub
    Private Sub CargarImagenesBotones()
        imgBtnImpuestoCondicionado.Source = New BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/Monedas_32x32.png", UriKind.Relative))
        imgBtnLimpiar.Source = New BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/Limpiar_32x32.png", UriKind.Relative))
        imgBtnGuardar.Source = New BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/Guardar_32x32.png", UriKind.Relative))
        imgBtnEliminar.Source = New BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/Eliminar_32x32.png", UriKind.Relative))
        imgBtnSalir.Source = New BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/Cerrar_32x32.png", UriKind.Relative))
    End Sub
    Private Sub CargarGrillaTiposIva()
        Dim columnas As New ListaColumnaGrilla
        ' Each Dato must match an IvaTipo property name. "PorceIva" is shown under "Compras"
        ' because GetTipoIva fills it from txbPorcCompras.
        columnas.Add(New ColumnaGrilla With {.Dato = "CodIva", .Titulo = "Codigo", .AlineacionHeader = HorizontalAlignment.Center, .TipoDato = TipoDatoGrilla.Texto})
        columnas.Add(New ColumnaGrilla With {.Dato = "NomIva", .Titulo = "Nombre Impuesto", .AlineacionHeader = HorizontalAlignment.Center, .TipoDato = TipoDatoGrilla.Texto, .AutoAncho = True})
        columnas.Add(New ColumnaGrilla With {.Dato = "TextoFomaAplica", .Titulo = "Forma Aplica", .AlineacionHeader = HorizontalAlignment.Center, .TipoDato = TipoDatoGrilla.Texto, .Alineacion = HorizontalAlignment.Center})
        columnas.Add(New ColumnaGrilla With {.Dato = "Tipo", .Titulo = "Tipo", .Alineacion = HorizontalAlignment.Center, .AlineacionHeader = HorizontalAlignment.Center, .TipoDato = TipoDatoGrilla.Texto})
        columnas.Add(New ColumnaGrilla With {.Dato = "PorceIva", .Titulo = "Compras", .Alineacion = HorizontalAlignment.Center, .AlineacionHeader = HorizontalAlignment.Center, .TipoDato = TipoDatoGrilla.DecimalCondicionado, .FormatoDato = "0"})
        columnas.Add(New ColumnaGrilla With {.Dato = "PorceVentas", .Titulo = "% Ventas", .AlineacionHeader = HorizontalAlignment.Center, .TipoDato = TipoDatoGrilla.DecimalCondicionado, .FormatoDato = "0"})
        columnas.Add(New ColumnaGrilla With {.Dato = "CtaCompras", .Titulo = "Cta Compras", .Alineacion = HorizontalAlignment.Center, .AlineacionHeader = HorizontalAlignment.Center, .TipoDato = TipoDatoGrilla.Texto})
        columnas.Add(New ColumnaGrilla With {.Dato = "CtaDevCompras", .Titulo = "Cta DevCompras", .Alineacion = HorizontalAlignment.Center, .AlineacionHeader = HorizontalAlignment.Center, .TipoDato = TipoDatoGrilla.Texto})
        columnas.Add(New ColumnaGrilla With {.Dato = "CtaVentas", .Titulo = "Cta Ventas", .AlineacionHeader = HorizontalAlignment.Center, .TipoDato = TipoDatoGrilla.Texto})
        columnas.Add(New ColumnaGrilla With {.Dato = "CtaDevVentas", .Titulo = "Cta Dev Ventas", .AlineacionHeader = HorizontalAlignment.Center, .TipoDato = TipoDatoGrilla.Texto})
        columnas.Add(New ColumnaGrilla With {.Dato = "CantProductos", .Titulo = "Cant Productos", .AlineacionHeader = HorizontalAlignment.Center, .TipoDato = TipoDatoGrilla.Texto})
        columnas.Add(New ColumnaGrilla With {.Dato = "EstadoIva", .Titulo = "Estado", .AlineacionHeader = HorizontalAlignment.Center, .TipoDato = TipoDatoGrilla.Texto})
        columnas.Add(New ColumnaGrilla With {.Dato = "ClaseDIAN", .Titulo = "Codigo DIAN", .AlineacionHeader = HorizontalAlignment.Center, .TipoDato = TipoDatoGrilla.Texto, .Alineacion = HorizontalAlignment.Center})
        gridTipoIva.Columnas = columnas
    End Sub
    ''' <summary>
    ''' Copies every field of the record into its control. It stores the record itself as
    ''' TipoIvaActual, so a later GetTipoIva writes the edits into that same record.
    ''' </summary>
    Private Sub SetTipoIva(tipoIva As IvaTipo)
        TipoIvaActual = tipoIva

        cbxTipoImpuesto.ValordelControl = TipoIvaActual.ClaseImp
        cbxFormaAplica.ValordelControl = TipoIvaActual.FormaAplica
        txbCodigo.ValordelControl = TipoIvaActual.CodIva
        txbNombreIva.ValordelControl = TipoIvaActual.NomIva
        txbPorcVentas.ValordelControl = TipoIvaActual.PorceVentas
        txbPorcCompras.ValordelControl = TipoIvaActual.PorceIva
        cbxEstado.ValordelControl = TipoIvaActual.EstadoIva
        txbCuentaVentas.ValordelControl = TipoIvaActual.CtaVentas
        txbCuentasDevVentas.ValordelControl = TipoIvaActual.CtaDevVentas
        txbCuentaCompras.ValordelControl = TipoIvaActual.CtaCompras
        txbCuentasDevCompras.ValordelControl = TipoIvaActual.CtaDevCompras
        cbxClaseTributo.ValordelControl = TipoIvaActual.ClaseDIAN
        cbxDocAplica.ValordelControl = TipoIvaActual.AplicaDocumentos

    End Sub

    ''' <summary>
    ''' Parses each control back into TipoIvaActual. Each TryParse writes 0 when parsing fails, so
    ''' an empty or non-numeric percentage such as "abc" saves as 0 rather than raising an error.
    ''' </summary>
    Private Function GetTipoIva() As IvaTipo
        Dim Valor As String
        Valor = cbxTipoImpuesto.ValordelControl
        Integer.TryParse(Valor, TipoIvaActual.ClaseImp)
        Valor = cbxFormaAplica.ValordelControl
        Byte.TryParse(Valor, TipoIvaActual.FormaAplica)
        Valor = txbCodigo.ValordelControl
        Short.TryParse(Valor, TipoIvaActual.CodIva)
        TipoIvaActual.NomIva = txbNombreIva.ValordelControl
        Valor = txbPorcVentas.ValordelControl
        Decimal.TryParse(Valor, TipoIvaActual.PorceVentas)
        Valor = txbPorcCompras.ValordelControl
        Decimal.TryParse(Valor, TipoIvaActual.PorceIva)
        TipoIvaActual.EstadoIva = cbxEstado.ValordelControl
        TipoIvaActual.CtaVentas = txbCuentaVentas.ValordelControl
        TipoIvaActual.CtaDevVentas = txbCuentasDevVentas.ValordelControl
        TipoIvaActual.CtaCompras = txbCuentaCompras.ValordelControl
        TipoIvaActual.CtaDevCompras = txbCuentasDevCompras.ValordelControl
        TipoIvaActual.ClaseDIAN = cbxClaseTributo.ValordelControl
        TipoIvaActual.AplicaDocumentos = cbxDocAplica.ValordelControl

        Return TipoIvaActual
    End Function

    Private Sub GridTipoIva_SeleccionaItem(sender As Object, e As EventArgs)
        Dim tipoIva As IvaTipo = gridTipoIva.ItemSeleccionado
        If Not IsNothing(tipoIva) Then
            SetTipoIva(tipoIva)
            ' An existing record's code is locked so that editing cannot turn into saving under a
            ' different key.
            txbCodigo.SoloLectura = True
        End If
    End Sub

    ''' <summary>
    ''' Runs when focus leaves the code box. For example, typing 5 when the list already holds
    ''' CodIva 5 asks whether to load that record; answering No blanks the code and returns focus so
    ''' a new code can be entered.
    ''' </summary>
    Private Sub TxbCodigo_SaleControl(sender As Object, e As EventArgs)
        'Verificar que el codigo del impuesto no exista
        Dim codiva = txbCodigo.ValordelControl

        If Not String.IsNullOrWhiteSpace(codiva) Then
            Dim iva As List(Of IvaTipo) = ListaTipoIva.Where(Function(a) a.CodIva = codiva).ToList
            If iva.Count > 0 Then
                If PeldenixMensaje.Mostrar("El tipo de impuesto ya existe, Desea Cargarlo?", "Mensaje", MessageBoxButton.YesNo, MessageBoxImage.Asterisk) = MessageBoxResult.Yes Then
                    SetTipoIva(iva(0))
                    txbCodigo.SoloLectura = True
                Else
                    txbCodigo.ValordelControl = ""
                    txbCodigo.Enfocar()
                End If
            End If

        End If

    End Sub

    Private Sub CbxTipoImpuesto_ComboSelectionChanged(sender As Object, e As SelectionChangedEventArgs)
        'Se obtuvo el tipo de impuesto -  el filedo es get only se hace un cast aprovechando que son los mismos numeros en la bd de ambos maes
        Dim tipoImp As Integer = cbxTipoImpuesto.ValordelControl
        ' Every call first restores the default layout: all fields visible and editable, and both
        ' percentage columns auto-sized. Each case then applies only its own changes, so switching
        ' between types never leaves an earlier type's state behind.
        ConfigurarVisibilidad(Visibility.Visible)
        ConfigurarSoloLectura(False, False)
        pnlPrcCompras.Visibility = Visibility.Visible
        pnlPrcVentas.Visibility = Visibility.Visible
        pnlGridFila2.ColumnDefinitions(1).Width = New GridLength(1, GridUnitType.Auto)
        pnlGridFila2.ColumnDefinitions(2).Width = New GridLength(1, GridUnitType.Auto)
        'Valor Default
        cbxDocAplica.SoloLectura = False
        ' Types 1, 2 and 3 switch this to "C". Type 0, and any value outside 0–3, keep "I" for the
        ' account filter.
        Dim Naturaleza = "I"
        Select Case tipoImp
            Case 0 'Ventas I
                ' For type 0, FormaAplica is forced to 0, and both it and % Ventas become
                ' read-only. % Ventas then tracks % Compras through txbPorcCompras_CambioTexto.
                cbxFormaAplica.ValordelControl = 0
                ConfigurarSoloLectura(True, True)
                txbPorcVentas.ValordelControl = txbPorcCompras.ValordelControl
                ConfigurarVisibilidad(Visibility.Visible)

            Case 1, 3 'Impuesto Asumido en Compras / Posible o Futuro Eliminación Impuesto asumido... 'Retención de Compras C
                ConfigurarSoloLectura(False, False)
                ConfigurarVisibilidad(Visibility.Visible)
                ' Type 3 hides both percentage panels and zeroes them, so a value typed earlier is
                ' not saved with this type.
                If tipoImp = 3 Then ' Oculta propiedades para Retención 
                    pnlPrcCompras.Visibility = Visibility.Collapsed
                    pnlPrcVentas.Visibility = Visibility.Collapsed
                    txbPorcCompras.ValordelControl = 0
                    txbPorcVentas.ValordelControl = 0
                    pnlGridFila2.ColumnDefinitions(1).Width = New GridLength(1, GridUnitType.Auto)
                    pnlGridFila2.ColumnDefinitions(2).Width = New GridLength(1, GridUnitType.Auto)
                End If
                Naturaleza = "C"

            Case 2 ' Documentos con Impuesto asumido o IVA Compras D  "Modificar el titulo del label % Comp/ % Ventas"
                ' Type 2 keeps % Compras editable and mirrors it into the read-only % Ventas. It
                ' blanks and hides all accounts and the tax class, and fixes DocAplica to "C".
                ConfigurarSoloLectura(False, True)
                txbPorcVentas.ValordelControl = txbPorcCompras.ValordelControl
                txbCuentaVentas.ValordelControl = ""
                txbCuentasDevVentas.ValordelControl = ""
                txbCuentaCompras.ValordelControl = ""
                txbCuentasDevCompras.ValordelControl = ""
                cbxClaseTributo.ValordelControl = ""
                ConfigurarVisibilidad(Visibility.Collapsed)
                cbxDocAplica.ValordelControl = "C"
                cbxDocAplica.SoloLectura = True
                Naturaleza = "C"
        End Select
        FiltrarCuentas(Naturaleza)
    End Sub
    ''' <summary>
    ''' Shows or hides the tax class combo and the four account pickers together.
    ''' </summary>
    Sub ConfigurarVisibilidad(visibilidad As Visibility)
        cbxClaseTributo.Visibility = visibilidad
        txbCuentaVentas.Visibility = visibilidad
        txbCuentasDevVentas.Visibility = visibilidad
        txbCuentaCompras.Visibility = visibilidad
        txbCuentasDevCompras.Visibility = visibilidad
    End Sub

    ''' <summary>
    ''' The first flag locks FormaAplica and the second locks % Ventas.
    ''' </summary>
    Sub ConfigurarSoloLectura(formaAplica As Boolean, porcVentas As Boolean)
        cbxFormaAplica.SoloLectura = formaAplica
        txbPorcVentas.SoloLectura = porcVentas
    End Sub

    ''' <summary>
    ''' Each picker gets its own list holding only accounts whose TerCuenta equals the filter. An
    ''' empty result leaves that picker with no choices.
    ''' </summary>
    Sub FiltrarCuentas(Optional filtro As String = "I")

        txbCuentaVentas.ListaDatos = listaCuentas.Where(Function(c) c.TerCuenta = filtro).ToList
        txbCuentasDevVentas.ListaDatos = listaCuentas.Where(Function(c) c.TerCuenta = filtro).ToList
        txbCuentaCompras.ListaDatos = listaCuentas.Where(Function(c) c.TerCuenta = filtro).ToList
        txbCuentasDevCompras.ListaDatos = listaCuentas.Where(Function(c) c.TerCuenta = filtro).ToList
    End Sub

    Private Sub txbPorcCompras_CambioTexto(sender As Object, e As DevExpress.Xpf.Editors.EditValueChangedEventArgs)
        'Se esta validando que se asigne siempre el valor de compras en %vents cuando el tipo de impuesto es 0 igual a 2
        If Not IsNothing(cbxTipoImpuesto.ValordelControl) Then
            ' Types 0 and 2 keep % Ventas equal to % Compras. For example, typing 19 in compras
            ' sets ventas to 19.
            If cbxTipoImpuesto.ValordelControl = 0 Or cbxTipoImpuesto.ValordelControl = 2 Then
                txbPorcVentas.ValordelControl = txbPorcCompras.ValordelControl
            End If
        End If
    End Sub

    Private Sub BtnImpuestoCondicionado_Click(sender As Object, e As RoutedEventArgs)
        Dim tipo = "Configuración Impuesto Condicionado"
        Dim vista As New frmProductoPromocionesCrear With {
            .TipoMenu = "impuesto"
           }

        ' A random number string gives each opening of the conditioned-tax form its own instance
        ' code.
        Dim menu As New AlbeNor.PeldenixMenu With {.CodInstanciaActual = New Random().NextDouble().ToString()}

        Dim img As ImageSource = New BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/Monedas_20x20.png", UriKind.Relative))
        AlbeNor.frmPrincipal.AbrirFormularioEnTab(vista, tipo, img, menu)
    End Sub

    Private Sub txbCuentasDevCompras_PresionaTecla(sender As Object, e As KeyEventArgs)
        If e.Key = Key.Enter Then
            ' Enter on the last account field moves focus to Save.
            Helpers.EnfocarControlAsync(btnGuardar)
        End If
    End Sub

    Private Sub cbxEstado_PresionaTecla(sender As Object, e As KeyEventArgs)
        ' Only type 2 hides the account fields, which leaves Estado as the last input, so Enter
        ' jumps to Save.
        If cbxTipoImpuesto.ValordelControl = 2 And e.Key = Key.Enter Then
            Helpers.EnfocarControlAsync(btnGuardar)
        End If
    End Sub

    ''' <summary>
    ''' Returns the controls to the same defaults that Loaded sets, except cbxDocAplica, which keeps
    ''' its value. It unlocks the code and starts a new, empty record.
    ''' </summary>
    Private Sub Limpiar()
        cbxTipoImpuesto.ValordelControl = 0
        cbxFormaAplica.ValordelControl = 0
        txbCodigo.ValordelControl = 0
        txbNombreIva.ValordelControl = ""
        txbPorcVentas.ValordelControl = ""
        txbPorcCompras.ValordelControl = ""
        cbxEstado.ValordelControl = "V"
        cbxClaseTributo.ValordelControl = "01"
        txbCuentaVentas.ValordelControl = ""
        txbCuentasDevVentas.ValordelControl = ""
        txbCuentaCompras.ValordelControl = ""
        txbCuentasDevCompras.ValordelControl = ""
        txbCodigo.SoloLectura = False
        txbCodigo.Focus()

        TipoIvaActual = New IvaTipo
    End Sub
    Private Sub BtnLimpiar_Click(sender As Object, e As RoutedEventArgs)
        Limpiar()
    End Sub

    Private Sub BtnSalir_Click(sender As Object, e As RoutedEventArgs)
        PeldenixVentana.Cerrar(Nothing, Me)
    End Sub
    Private Sub cbxFormaAplica_ComboSelectionChanged(sender As Object, e As SelectionChangedEventArgs)
        Dim FormaImpuesto As Object = cbxFormaAplica.ValordelControl
        If Not IsNothing(FormaImpuesto) Then
            ' "0" is treated as a percentage. Both limits become 100, and existing values above
            ' 100 are clamped, so 150 becomes 100. Any other form relabels the fields as amounts
            ' and sets the limit to -1.
            If FormaImpuesto = "0" Then
                lbPrcCompras.Text = "Porc. Compras"
                lbPrcVentas.Text = "Porc. Ventas"
                txbPorcCompras.ValorMaximo = 100
                txbPorcVentas.ValorMaximo = 100
                Dim PorcC As Decimal = 0
                Dim PorcV As Decimal = 0
                Decimal.TryParse(txbPorcCompras.ValordelControl, PorcC)
                Decimal.TryParse(txbPorcVentas.ValordelControl, PorcV)
                If PorcC > 100 Then txbPorcCompras.ValordelControl = 100
                If PorcV > 100 Then txbPorcVentas.ValordelControl = 100
            Else
                lbPrcCompras.Text = "Valor Compras"
                lbPrcVentas.Text = "Valor Ventas"
                txbPorcCompras.ValorMaximo = -1
                txbPorcVentas.ValorMaximo = -1
            End If
        End If
    End Sub

#End Region

#Region "Async Methods"
    Private Async Function CargarTiposIva() As Task(Of Boolean)
        ' The API call runs off the UI thread. The grid and ListaTipoIva are updated only on an OK
        ' result, and the function returns True whatever the outcome.
        Dim respuesta = Await Task.Run(Function() ApiFacturacion.GetIvaTipo(0, Nothing, Nothing))
        If respuesta.Item1.Resultado = ApiEstado.OK Then
            ListaTipoIva = respuesta.Item2
            gridTipoIva.Datos = ListaTipoIva
        Else
            PeldenixMensaje.Mostrar(respuesta.Item1.DetalleTexto, "Error", MessageBoxButton.OK, MessageBoxImage.Error)
        End If
        Return True
    End Function

    Private Async Function CargarCuentasVentas() As Task(Of Boolean)
        Dim respuesta = Await Task.Run(Function() ApiContabilidad.GetPlanDeCuentas(Nothing, Nothing, Nothing, Nothing, True, Nothing, 0, Nothing, Nothing, Nothing, Nothing, Nothing))
        ' listaCuentas is replaced before the result is checked, so it holds whatever Item2
        ' returned, even when the call does not succeed.
        listaCuentas = respuesta.Item2
        If respuesta.Item1.Resultado = ApiEstado.OK Then
            ' On the first load these pickers receive the unfiltered list, narrowed on the next
            ' type change. Later reloads are narrowed at once through FiltrarCuentas.
            txbCuentaVentas.ListaDatos = listaCuentas
            txbCuentasDevVentas.ListaDatos = listaCuentas
            txbCuentaCompras.ListaDatos = listaCuentas
            txbCuentasDevCompras.ListaDatos = listaCuentas
            If cargoForm Then
                Dim tipoImp As Integer = cbxTipoImpuesto.ValordelControl
                ' The mapping here sends type 0 to "I" and every other type to "C", the same as
                ' the type combo handler for types 0–3.
                FiltrarCuentas(If(tipoImp = 0, "I", "C"))
            End If

        Else
            PeldenixMensaje.Mostrar(respuesta.Item1.DetalleTexto, "Error", MessageBoxButton.OK, MessageBoxImage.Error)
        End If
        Return True
    End Function

    Private Async Sub BtnEliminar_Click(sender As Object, e As RoutedEventArgs)
        ' Only a record with a positive code can be deleted. The API call receives both the code
        ' and the tax class.
        If TipoIvaActual.CodIva > 0 Then
            If PeldenixMensaje.Mostrar("Esta seguro que desea eliminar el tipo de impuesto?", "Mensaje", MessageBoxButton.YesNo) = MessageBoxResult.Yes Then
                PeldenixCargando.SetCargando(Me, "Eliminando Tipo de Impuesto")
                Dim tuple = Await Task.Run(Function() ApiFacturacion.EliminarTipoIva(TipoIvaActual.CodIva, TipoIvaActual.ClaseImp))
                ' The loading overlay comes off before the result is shown, so any message box is
                ' not hidden behind it.
                PeldenixCargando.RemoveCargando(Me)
                If tuple.Item1.Resultado = ApiEstado.OK Then
                    PeldenixMensaje.Mostrar(tuple.Item2, "OK")
                    ' The shared type and profile lists on ApiFacturacion are reset to empty
                    ' before the grid is reloaded. After that the form is cleared and other
                    ' observers are notified.
                    ApiFacturacion.ListaIvaTipos = New List(Of IvaTipo)
                    ApiFacturacion.ListaPerfilImpuestoConfiguracion = New List(Of PerfilImpuestoConfiguracion)
                    Await CargarTiposIva()
                    Limpiar()
                    Observable.Notify(TiposEventosObservables.ActualizarTiposIva)
                Else
                    PeldenixMensaje.Mostrar(tuple.Item1.DetalleTexto, "Error")
                End If
            End If
        End If

    End Sub

    Private Async Sub BtnGuardar_Click(sender As Object, e As RoutedEventArgs)

        Dim tipoIva = GetTipoIva()

        ' A positive code counts as a modification here, so it needs PuedeModificar. Without it
        ' the save stops before any API call.
        If tipoIva.CodIva > 0 Then
            If Not PuedeModificar Then
                PeldenixMensaje.Mostrar("Transaccion no autorizada (3026) no se puede modificar El tipo de Impuesto.", "Error", MessageBoxButton.OK, MessageBoxImage.Error)
                Exit Sub
            End If
        End If

        If IsNothing(tipoIva) Then
            Exit Sub
        End If

        PeldenixCargando.SetCargando(Me, "Guardando Datos...")
        Dim respuesta = Await Task.Run(Function() ApiFacturacion.GuardarTipoIva(tipoIva))
        PeldenixCargando.RemoveCargando(Me)
        If respuesta.Item1.Resultado = ApiEstado.OK Then
            PeldenixMensaje.Mostrar("Tipo iva guardado con exito.", "OK", MessageBoxButton.OK)
            ApiFacturacion.ListaIvaTipos = New List(Of IvaTipo)
            ApiFacturacion.ListaPerfilImpuestoConfiguracion = New List(Of PerfilImpuestoConfiguracion)
            Await CargarTiposIva()
            ' Clearing runs after the reload, and the notification is raised last. By the time
            ' ActualizarTiposIva is published, this form already shows the new data.
            Limpiar()
            Observable.Notify(TiposEventosObservables.ActualizarTiposIva)
        Else
            PeldenixMensaje.Mostrar(respuesta.Item1.DetalleTexto, "Error")
            ApiFacturacion.ListaIvaTipos = New List(Of IvaTipo)
            Await CargarTiposIva()
        End If

    End Sub

    ''' <summary>
    ''' Order matters here. Both lists load before Observable.Attach, so a ActualizarCuentas event
    ''' cannot overlap the first account load.
    ''' </summary>
    Private Async Sub UserControl_Loaded(sender As Object, e As RoutedEventArgs)
        ' WPF can raise Loaded again when the control is placed back in the visual tree. This
        ' guard keeps the loads, the observer attach and the defaults to one run.
        If cargoForm Then
            Exit Sub
        End If
        CargarImagenesBotones()
        CargarGrillaTiposIva()
        PeldenixCargando.SetCargando(Me, "Cargando Tipos de Iva")
        Await CargarTiposIva()
        PeldenixCargando.SetText("Cargando Cuentas", Me)
        Await CargarCuentasVentas()
        PeldenixCargando.RemoveCargando(Me)
        Observable.Attach(Me)
        ' Defaults are set only after both lists have loaded, so the type combo handler can filter
        ' a filled account list.
        cbxFormaAplica.ValordelControl = 0
        cbxTipoImpuesto.ValordelControl = 0
        cbxEstado.ValordelControl = "V"
        cbxDocAplica.ValordelControl = "T"
        cbxClaseTributo.ValordelControl = "01"
        txbCodigo.Focus()
        ValidarTransacciones()
        ' Set last. The first CargarCuentasVentas therefore skips filtering, while later reloads
        ' filter at once.
        cargoForm = True
    End Sub

    ''' <summary>
    ''' Only chart-of-accounts changes reload data here. ActualizarTiposIva, which this form raises itself,
    ''' is ignored.
    ''' </summary>
    Public Async Sub UpdateFromObservable(tipoEvento As TiposEventosObservables) Implements IObserver.UpdateFromObservable
        Select Case tipoEvento
            Case TiposEventosObservables.ActualizarCuentas
                ' By now cargoForm is True, so the reload also refilters the pickers for the
                ' currently selected type.
                Await CargarCuentasVentas()
        End Select
    End Sub
#End Region


End Class
