' Registers fixed assets. In this WPF user control the user enters or picks an asset code, sees
' the asset's fields and latest photo, and saves, deletes, prints or bulk-imports assets through
' ApiActivos. On Loaded it fetches the asset catalog and then each lookup list in turn, and only
' afterwards attaches itself as an observer so that cost centers and third parties reload when
' UpdateFromObservable reports changes. ActivoActual is the record being edited and ListaActivos
' is the catalog snapshot. The code field fills ActivoActual through ConsultarActivo and
' SetActivo, GetActivo copies the controls back into it, and whether its code is found in
' ListaActivos decides between creation and update stamps. After a save, delete or import the
' catalog is reloaded, and the import wizard hands its table back to
' FrmImportar_ConfirmaImportacion.
Imports System.Windows
Imports System.Windows.Controls
Imports System.Windows.Input
Imports System.Windows.Media.Imaging
Imports PrireNor
Imports VelraRo
Imports AlbeNor
Imports BelneLio
Imports DevExpress.XtraReports.UI
Imports ElreNor
Imports MelnoLia

Public Class frmActivoFijoRegistra
    Implements IObserver
    ''' <summary>
    ''' Record shown and edited. It is replaced by the selected catalog item in ConsultarActivo or
    ''' by a new empty instance in LimpiarActivo, and GetActivo fills it in place, so the object
    ''' sent to the API is this same instance.
    ''' </summary>
    Dim ActivoActual As New ActivoCatalogo
    ''' <summary>
    ''' Catalog snapshot from the last CargarActivo. GetActivo and btnGuardar_Click search it by
    ''' code to tell an update from a creation, and GenerarCodActivo derives the next code from it.
    ''' </summary>
    Dim ListaActivos As New List(Of ActivoCatalogo)
    ''' <summary>
    ''' Set only at the end of the first Loaded run. Later Loaded events, which WPF raises again
    ''' when the control re-enters the visual tree, then exit before repeating the loading.
    ''' </summary>
    Dim CargoForm As Boolean
    ''' <summary>
    ''' Every asset photo returned by CargarImgActivo. SetActivo filters it by asset code.
    ''' </summary>
    Dim ListImgActivo As New List(Of ActivoRegFot)
    ''' <summary>
    ''' Code held by the field when it gained focus. txbCodActivo_SaleControl compares against it so
    ''' the form reloads only when the code actually changed.
    ''' </summary>
    Dim CodActivo As String

    ''' <summary>
    ''' Loads each toolbar icon from the AlbeNor assembly resources through relative resource URIs.
    ''' </summary>
    Private Sub CargarImagenesFormulario()
        'Guardar
        ImgBtnGuardar.Source = New BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/Guardar_32x32.png", UriKind.Relative))
        'Limpiar
        ImgBtnLimpiar.Source = New BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/Limpiar_32x32.png", UriKind.Relative))
        'Eliminar
        ImgBtnEliminar.Source = New BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/Eliminar_32x32.png", UriKind.Relative))
        'Imprimir
        ImgBtnImprimir.Source = New BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/Imprimir_32x32.png", UriKind.Relative))
        'Importar
        ImgBtnImportarActivos.Source = New BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/Importar_32x32.png", UriKind.Relative))
        'Cerrar
        ImgBtnSalir.Source = New BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/Cerrar_32x32.png", UriKind.Relative))

    End Sub

    ''' <summary>
    ''' Copies the control values into ActivoActual and returns that same instance. The first groups
    ''' each sit in their own Try, so a value that fails to convert leaves that property as it was
    ''' and the later groups still run. Inside the last Try, one failure skips the rest of that
    ''' group. The lines after it run unguarded. cbxDepreciaAño maps 1 to True and any other value
    ''' to False.
    ''' </summary>
    Private Function GetActivo()
        Try
            ActivoActual.Codigo = txbCodActivo.ValordelControl
        Catch ex As Exception

        End Try
        Try
            ActivoActual.Nombre = txbNombreActivo.ValordelControl
        Catch ex As Exception

        End Try
        Try
            ActivoActual.FechaIngreso = txbFechaIngreso.ValordelControl
        Catch ex As Exception

        End Try
        Try
            ActivoActual.FechaEntServicio = txbFInicioServ.ValordelControl
        Catch ex As Exception

        End Try
        Try
            ActivoActual.NumeroPlaca = txbNumPlaca.ValordelControl
        Catch ex As Exception

        End Try
        Try
            ActivoActual.DepreciaMismoAño = IIf(cbxDepreciaAño.ValordelControl = 1, True, False)
        Catch ex As Exception

        End Try
        Try
            ActivoActual.Descripcion = txbDescripcion.ValordelControl
        Catch ex As Exception

        End Try
        Try
            ActivoActual.Tipo = txbTipoActivo.ValordelControl
            ActivoActual.UbicacionActual = txbUbicacionEsp.ValordelControl
            ActivoActual.responsable = txbTercero.ValordelControl
            ActivoActual.FormaAdquisicion = txbFormaAdquisicion.ValordelControl
            ActivoActual.DocIngreso = txbDocumentoIngreso.ValordelControl
            ActivoActual.Centrocosto = txbCentroCosto.ValordelControl
            ActivoActual.CondicionFisica = txbCondicion.ValordelControl
        Catch ex As Exception

        End Try

        ActivoActual.Referencia = txbReferencia.ValordelControl
        ActivoActual.Marca = txbMarca.ValordelControl
        ActivoActual.Modelo = txbModelo.ValordelControl
        ActivoActual.NumSerie = txbNumSerie.ValordelControl
        ActivoActual.Capacidad = txbCapacidad.ValordelControl
        ActivoActual.MatInmobiliaria = txbMatricula.ValordelControl
        ActivoActual.CodigoCatastro = txbCodCatastro.ValordelControl

        ActivoActual.TieneGarantia = ChbPoseeGarantia.IsChecked
        ActivoActual.FecVenGar = txbVencGarantía.ValordelControl
        ActivoActual.Observaciones = txbObservaciones.ValordelControl

        ' The code typed in the field, looked up in the catalog snapshot, chooses the audit
        ' stamps: a match fills the modification user, terminal and time, otherwise the creation
        ' ones are filled.
        If ListaActivos.Where(Function(A) A.Codigo = txbCodActivo.ValordelControl).Count > 0 Then
            ActivoActual.UsrMod = Parametros.UsuarioIngreso.Login
            ActivoActual.TerminalMod = Parametros.UsuarioIngreso.Terminal
            ActivoActual.FechaMod = Date.Now
        Else
            ActivoActual.UsrCrea = Parametros.UsuarioIngreso.Login
            ActivoActual.Terminal = Parametros.UsuarioIngreso.Terminal
            ActivoActual.FechaCrea = Date.Now
        End If

        Return ActivoActual

    End Function

    ''' <summary>
    ''' Shows an asset in every field and in the info card, and enables delete and print. Dates are
    ''' written as short-date text, whose format follows the current culture.
    ''' </summary>
    Private Sub SetActivo(Activo As ActivoCatalogo)
        CardInfoAct.Visibility = Visibility.Visible
        LbInfoActivo.Text = $"ACTIVO {Activo.Codigo} | " + Activo.Nombre
        txbNombreActivo.ValordelControl = Activo.Nombre
        txbFechaIngreso.ValordelControl = Activo.FechaIngreso
        txbFInicioServ.ValordelControl = Activo.FechaEntServicio.ToShortDateString
        txbReferencia.ValordelControl = Activo.Referencia
        txbNumPlaca.ValordelControl = Activo.NumeroPlaca
        txbMarca.ValordelControl = Activo.Marca
        txbModelo.ValordelControl = Activo.Modelo
        txbNumSerie.ValordelControl = Activo.NumSerie
        txbCapacidad.ValordelControl = Activo.Capacidad
        txbMatricula.ValordelControl = Activo.MatInmobiliaria
        txbCodCatastro.ValordelControl = Activo.CodigoCatastro
        cbxDepreciaAño.ValordelControl = IIf(Activo.DepreciaMismoAño, 1, 0)
        txbTipoActivo.ValordelControl = Activo.Tipo
        txbUbicacionEsp.ValordelControl = Activo.UbicacionActual
        txbTercero.ValordelControl = Activo.responsable
        txbFormaAdquisicion.ValordelControl = Activo.FormaAdquisicion
        txbDocumentoIngreso.ValordelControl = Activo.DocIngreso
        txbCentroCosto.ValordelControl = Activo.Centrocosto
        txbCondicion.ValordelControl = Activo.CondicionFisica
        ChbPoseeGarantia.IsChecked = Activo.TieneGarantia
        txbVencGarantía.ValordelControl = Activo.FecVenGar.ToShortDateString
        txbObservaciones.ValordelControl = Activo.Observaciones
        txbDescripcion.ValordelControl = Activo.Descripcion
        btnEliminar.IsEnabled = True
        btnImprimir.IsEnabled = True

        ' Of the photos stored for this code, the last one in the list is shown; with none, the
        ' image is cleared. The URL carries the type, the photo sequence, the API token and a
        ' random number from 10 to 9998, which changes the address between loads so a cached copy
        ' of an earlier request is not reused. An exception while building the image leaves the
        ' previous picture in place.
        Dim imag = ListImgActivo.Where(Function(S) S.CodAct = Activo.Codigo).ToList
        If imag.Count > 0 Then
            Dim Imagen As ActivoRegFot = imag.Last
            Try
                Dim img As New BitmapImage()
                img.BeginInit()
                img.UriSource = New Uri(Api.HttpUrlServidor & "/Media/GetImage.ashx" & "?tipo=" & "activo" & "&id=" & Imagen.SecImagen & "&token=" & Parametros.TokenApi & "&rn=" & New Random().Next(10, 9999))
                img.EndInit()
                ImgActivo.EditValue = img
            Catch ex As Exception
            End Try
        Else
            ImgActivo.EditValue = Nothing
        End If

    End Sub

    ''' <summary>
    ''' Works from the item chosen in the code lookup, not from the typed text. With no item the
    ''' form is cleared and the card is hidden at once, because LimpiarActivo is an Async Sub that
    ''' hides the card only after its catalog reload finishes.
    ''' </summary>
    Private Sub ConsultarActivo()
        Dim Ac = CType(txbCodActivo.ItemSeleccionado, ActivoCatalogo)
        If IsNothing(Ac) Then
            LimpiarActivo()
            CardInfoAct.Visibility = Visibility.Collapsed
        Else
            ActivoActual = Ac
            Me.SetActivo(ActivoActual)
        End If
    End Sub

    ''' <summary>
    ''' Fills the code only when the field is blank, then always resets the local and NIIF lifetime
    ''' fields to 0. With an empty catalog, or one whose codes are all non-numeric, the new code is
    ''' 1.
    ''' </summary>
    Private Sub GenerarCodActivo()
        If String.IsNullOrWhiteSpace(txbCodActivo.ValordelControl) Then
            If ListaActivos.Count > 0 Then
                ' Codes are ordered as integers, not as text, so "2", "9", "10" yield "10" as the
                ' highest and the next code becomes "11"; a text sort would pick "9". Codes in
                ' ListaActivos that are not whole numbers are left out of this ordering.
                Dim Ac = ListaActivos.Where(Function(A) Long.TryParse(A.Codigo, Nothing)).OrderBy(Function(A) CLng(A.Codigo)).LastOrDefault
                Dim NuevoCod As String = If(IsNothing(Ac), "1", (CLng(Ac.Codigo) + 1).ToString)
                txbCodActivo.ValordelControl = NuevoCod
            Else
                txbCodActivo.ValordelControl = "1"
            End If
        End If
        txbLocal.ValordelControl = "0"
        txbNIIF.ValordelControl = "0"
    End Sub

    ''' <summary>
    ''' Runs only when the code matches no catalog item. A typed unknown code is kept, so only a
    ''' blank field gets a generated one, while the lifetime fields are reset either way.
    ''' </summary>
    Private Sub VerificarCodigo()
        Dim Ac = CType(txbCodActivo.ItemSeleccionado, ActivoCatalogo)
        If IsNothing(Ac) Then
            GenerarCodActivo()
        End If
    End Sub

    ''' <summary>
    ''' Acts on leaving the field only when the text is non-blank and differs from the value it had
    ''' on entry, so tabbing through without a change neither reloads nor clears the form.
    ''' </summary>
    Private Sub txbCodActivo_SaleControl(sender As Object, e As EventArgs) Handles txbCodActivo.SaleControl
        If Not String.IsNullOrWhiteSpace(txbCodActivo.ValordelControl) Then
            If txbCodActivo.ValordelControl <> CodActivo Then
                CodActivo = txbCodActivo.ValordelControl
                Me.VerificarCodigo()
                Me.ConsultarActivo()

            End If
        End If
    End Sub

    ''' <summary>
    ''' Enter runs the same lookup as leaving the field, even when the code is unchanged. It then
    ''' refreshes the lifetimes from the selected type and enables saving. Leaving the field by
    ''' focus does not enable the save button, so Enter is what arms it.
    ''' </summary>
    Private Sub txbCodActivo_PresionaTecla(sender As Object, e As KeyEventArgs) Handles txbCodActivo.PresionaTecla
        If e.Key = Key.Enter Then
            e.Handled = True
            Me.VerificarCodigo()
            Me.ConsultarActivo()
            Me.SelecVida()
            btnGuardar.IsEnabled = True
            txbNombreActivo.Enfocar()
        End If
    End Sub

    Private Sub txbCodActivo_EntraControl(sender As Object, e As EventArgs) Handles txbCodActivo.EntraControl
        CodActivo = txbCodActivo.ValordelControl
    End Sub

    Private Sub txbNombreActivo_PresionaTecla(sender As Object, e As KeyEventArgs) Handles txbNombreActivo.PresionaTecla
        If e.Key = Key.Enter Then
            txbFechaIngreso.Enfocar()
        End If
    End Sub

    ''' <summary>
    ''' The expiry date is editable only while the warranty box is checked; a Nothing IsChecked
    ''' counts as unchecked.
    ''' </summary>
    Private Sub Chbgarantia() Handles ChbPoseeGarantia.Checked, ChbPoseeGarantia.Unchecked
        If ChbPoseeGarantia.IsChecked Then
            txbVencGarantía.IsEnabled = True
        Else
            txbVencGarantía.IsEnabled = False
        End If
    End Sub

    ''' <summary>
    ''' Returns True when at least one field has an error, and callers stop on True. The first four
    ''' checks catch Nothing, which those fields give when blank. The lookup fields also reject
    ''' whitespace. Error flags are set here and never cleared.
    ''' </summary>
    Private Function ValidarParaguardar() As Boolean
        ' Every check runs instead of stopping at the first failure, so all faulty fields are
        ' marked in one pass.
        Dim val As Boolean = False

        If IsNothing(txbNombreActivo.ValordelControl) Then
            val = True
            txbNombreActivo.TieneErrorControl = True
        End If

        If IsNothing(txbNumPlaca.ValordelControl) Then
            val = True
            txbNumPlaca.TieneErrorControl = True
        End If

        If IsNothing(cbxDepreciaAño.ValordelControl) Then
            val = True
            cbxDepreciaAño.TieneErrorControl = True
        End If

        If IsNothing(txbDescripcion.ValordelControl) Then
            val = True
            txbDescripcion.TieneErrorControl = True
        End If

        If String.IsNullOrWhiteSpace(txbTipoActivo.ValordelControl) Then
            val = True
            txbTipoActivo.TieneErrorControl = True
        End If

        If String.IsNullOrWhiteSpace(txbUbicacionEsp.ValordelControl) Then
            val = True
            txbUbicacionEsp.TieneErrorControl = True
        End If

        If String.IsNullOrWhiteSpace(txbTercero.ValordelControl) Then
            val = True
            txbTercero.TieneErrorControl = True
        End If

        If String.IsNullOrWhiteSpace(txbFormaAdquisicion.ValordelControl) Then
            val = True
            txbFormaAdquisicion.TieneErrorControl = True
        End If

        If String.IsNullOrWhiteSpace(txbCentroCosto.ValordelControl) Then
            val = True
            txbCentroCosto.TieneErrorControl = True
        End If

        If String.IsNullOrWhiteSpace(txbCondicion.ValordelControl) Then
            val = True
            txbCondicion.TieneErrorControl = True
        End If

        Return val
    End Function

    Private Sub cbxDepreciaAño_PresionaTecla(sender As Object, e As KeyEventArgs) Handles cbxDepreciaAño.PresionaTecla
        If e.Key = Key.Enter Then
            txbObservaciones.Enfocar()
        End If
    End Sub

    Private Sub txbDescripcion_PresionaTecla(sender As Object, e As KeyEventArgs) Handles txbDescripcion.PresionaTecla
        If e.Key = Key.Enter Then
            Helpers.EnfocarControlAsync(btnGuardar)
        End If
    End Sub

    ''' <summary>
    ''' Runs on each type change and from the Enter handlers. It copies the chosen type's local and
    ''' NIIF useful lives into txbLocal and txbNIIF. When there is text but no selected item, both
    ''' fields keep their earlier values.
    ''' </summary>
    Private Sub SelecVida() Handles txbTipoActivo.CambioValor
        If Not String.IsNullOrWhiteSpace(txbTipoActivo.ValordelControl) Then
            Dim TipoAuto = CType(txbTipoActivo.ItemSeleccionado, ActivoTipos)
            If Not IsNothing(TipoAuto) Then
                txbLocal.ValordelControl = TipoAuto.VidaUtil
                txbNIIF.ValordelControl = TipoAuto.VidaUtilNIIF
            End If
        End If

    End Sub

    Private Sub txbTipoActivo_PresionaTecla(sender As Object, e As KeyEventArgs) Handles txbTipoActivo.PresionaTecla
        If e.Key = Key.Enter Then
            Me.SelecVida()

        End If
    End Sub

    ''' <summary>
    ''' Clears the code and then the rest of the form, which also reloads the catalog. Save stays
    ''' disabled until Enter is pressed in the code field; delete and print come back when SetActivo
    ''' shows an asset.
    ''' </summary>
    Private Sub btnLimpiar_Click(sender As Object, e As RoutedEventArgs) Handles btnLimpiar.Click

        txbCodActivo.Enfocar()
        txbCodActivo.ValordelControl = Nothing
        LimpiarActivo()
        btnGuardar.IsEnabled = False
        btnEliminar.IsEnabled = False
        btnImprimir.IsEnabled = False

    End Sub

    ''' <summary>
    ''' Opens the import wizard with the expected column layout and subscribes to its confirmation.
    ''' The handler is attached to the new wizard instance created on each click.
    ''' </summary>
    Private Sub btnImpotarActivos_Click(sender As Object, e As RoutedEventArgs) Handles btnImpotarActivos.Click
        Dim FrmImportar As New frmImportarAsistente
        FrmImportar.NombreTipoObjeto = "Importar Activos Fijos"
        AddHandler FrmImportar.ConfirmaImportacion, AddressOf FrmImportar_ConfirmaImportacion

        ' ErrorValidacion, the last column, is read by that name from the wizard's table in
        ' validarFormatoAImportar. If the two names differ, that lookup throws, and the caller's
        ' Try shows the exception message.
        Dim Format As ListaColumnaGrilla = New ListaColumnaGrilla From {
            New ColumnaGrilla With {.Dato = "Tipo", .Titulo = "Tipo de Activo", .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = HorizontalAlignment.Center, .FormatoEnExcel = FormatoColumna.Numero, .Nota = "Codigo del tipo de Activo, debe estar creado en el sistema", .ValidarDatoEnExcel = True},
            New ColumnaGrilla With {.Dato = "Codigo", .Titulo = "Codigo del Activo", .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Left, .FormatoEnExcel = FormatoColumna.Texto, .Nota = "Codigo del Activo a crear", .ValidarDatoEnExcel = True},
            New ColumnaGrilla With {.Dato = "Nombre", .Titulo = "Nombre", .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Center, .FormatoEnExcel = FormatoColumna.Texto, .Nota = "Nombre del Activo", .ValidarDatoEnExcel = True},
            New ColumnaGrilla With {.Dato = "Marca", .Titulo = "Marca", .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Center, .FormatoEnExcel = FormatoColumna.Texto, .Nota = "Marca del Activo", .ValidarDatoEnExcel = True},
            New ColumnaGrilla With {.Dato = "Referencia", .Titulo = "Referencia", .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Center, .FormatoEnExcel = FormatoColumna.Texto, .Nota = "Referencia del Activo", .ValidarDatoEnExcel = True},
            New ColumnaGrilla With {.Dato = "NumeroPlaca", .Titulo = "Numero de Placa", .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Center, .FormatoEnExcel = FormatoColumna.Texto, .Nota = "Numero de la placa que identifica el Activo", .ValidarDatoEnExcel = True},
            New ColumnaGrilla With {.Dato = "Centrocosto", .Titulo = "Centro de costo", .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Center, .FormatoEnExcel = FormatoColumna.Numero, .Nota = "Centro de costo predeterminado", .ValidarDatoEnExcel = True},
            New ColumnaGrilla With {.Dato = "UbicacionActual", .Titulo = "Ubicacion", .TipoDato = TipoDatoGrilla.Texto, .Alineacion = HorizontalAlignment.Left, .FormatoEnExcel = FormatoColumna.Numero, .Nota = "Codigo de la ubicacion, debe estar creado en el sistema", .ValidarDatoEnExcel = True},
            New ColumnaGrilla With {.Dato = "responsable", .Titulo = "Responsable", .TipoDato = TipoDatoGrilla.Texto, .Alineacion = HorizontalAlignment.Left, .FormatoEnExcel = FormatoColumna.Numero, .Nota = "Identificacion del responsable del activo", .ValidarDatoEnExcel = True},
            New ColumnaGrilla With {.Dato = "FormaAdquisicion", .Titulo = "Forma Adquisicion", .TipoDato = TipoDatoGrilla.Texto, .Alineacion = HorizontalAlignment.Left, .FormatoEnExcel = FormatoColumna.Numero, .Nota = "Codigo de la forma de adquisicion, debe estar creado en el sistema.", .ValidarDatoEnExcel = True},
            New ColumnaGrilla With {.Dato = "FechaIngreso", .Titulo = "Fecha Adquisicion", .TipoDato = TipoDatoGrilla.Fecha, .FormatoEnExcel = FormatoColumna.Fecha, .Nota = "Fecha de Adquisicion del Activo", .ValidarDatoEnExcel = True},
            New ColumnaGrilla With {.Dato = "FechaEntServicio", .Titulo = "Fecha Inicia servicio", .TipoDato = TipoDatoGrilla.Fecha, .FormatoEnExcel = FormatoColumna.Fecha, .Nota = "Fecha en la que se empieza a utilizar, fecha de inicio de la depreciacion.", .ValidarDatoEnExcel = True},
            New ColumnaGrilla With {.Dato = "VidaUtilAC", .Titulo = "Tiempo Depreciacion", .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Center, .FormatoEnExcel = FormatoColumna.Numero, .Nota = "Tiempo en MESES que deprecia el Activo", .ValidarDatoEnExcel = True},
            New ColumnaGrilla With {.Dato = "CondicionFisica", .Titulo = "Condicion Fisica", .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Center, .FormatoEnExcel = FormatoColumna.Numero, .Nota = "Codigo de la Condicion fisica, debe estar creado en el sistema", .ValidarDatoEnExcel = True},
            New ColumnaGrilla With {.Dato = "TiempoUso", .Titulo = "Tiempo de Uso", .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Center, .FormatoEnExcel = FormatoColumna.Numero, .Nota = "Tiempo de uso en MESES.", .ValidarDatoEnExcel = True},
            New ColumnaGrilla With {.Dato = "ValorHistorico", .Titulo = "Valor Historico", .TipoDato = TipoDatoGrilla.DecimalCondicionado, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Center, .FormatoEnExcel = FormatoColumna._decimal, .ValidarDatoEnExcel = True},
            New ColumnaGrilla With {.Dato = "VrDepreciacionAcumulada", .Titulo = "Valor Depreciacion amortizacion acumulada", .TipoDato = TipoDatoGrilla.DecimalCondicionado, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Center, .FormatoEnExcel = FormatoColumna._decimal, .ValidarDatoEnExcel = True},
            New ColumnaGrilla With {.Dato = "ErrorValidacion", .Titulo = "Error", .TipoDato = TipoDatoGrilla.Texto, .Alineacion = HorizontalAlignment.Left, .VisibleExporta = False, .CongelarColumna = DevExpress.Xpf.Grid.FixedStyle.Right}
        }
        FrmImportar.ListaColumnas = Format
        PeldenixVentana.Mostrar(FrmImportar, "Importar Activos Fijos", Me, 0, 0, False, False, 0, SizeToContent.Manual)

    End Sub

    ''' <summary>
    ''' Despite its name, returns True when any row carries a non-empty ErrorValidacion, and the
    ''' caller imports only on False. When every row holds DBNull or empty text there, the result is
    ''' False; one row with any text makes it True. A table without that column throws.
    ''' </summary>
    Private Function validarFormatoAImportar(tabla As DataTable) As Boolean
        Dim valid As Boolean = False
        For Each Fila As DataRow In tabla.Rows
            If Not IsDBNull(Fila("ErrorValidacion")) AndAlso Not String.IsNullOrEmpty(Fila("ErrorValidacion").ToString) Then valid = True
        Next
        Return valid
    End Function

    Private Sub btnSalir_Click(sender As Object, e As RoutedEventArgs) Handles btnSalir.Click
        PeldenixVentana.Cerrar(Nothing, Me)
    End Sub

    ''' <summary>
    ''' Loads the catalog and then each lookup list one after another under a single loading overlay
    ''' whose text follows the current step. Each loader reports its own failure and still returns,
    ''' so a failed list leaves that lookup unfilled and loading goes on. Only after every load does
    ''' the control attach as an observer, set today's dates and depreciation choice 0 (which
    ''' GetActivo maps to False), and focus the code field.
    ''' </summary>
    Private Async Sub UserControl_Loaded(sender As Object, e As RoutedEventArgs) Handles Me.Loaded

        If CargoForm Then Exit Sub

        Me.CargarImagenesFormulario()

        PeldenixCargando.SetCargando(Me, "Cargando Activos...")

        Await Me.CargarActivo

        PeldenixCargando.SetText("Cargando Tipos de Activos", Me)
        Await Me.CargarTipoAct

        PeldenixCargando.SetText("Cargando Ubicaciones Especificas", Me)
        Await Me.CargarUbicacionEsp

        PeldenixCargando.SetText("Cargando Forma de Adquisicion", Me)
        Await Me.CargarFormaAdq

        PeldenixCargando.SetText("Cargando Documentos de Adquisicion", Me)
        Await Me.CargarDocAdq

        PeldenixCargando.SetText("Cargando Centros de Costos", Me)
        Await Me.CargarCentroCosto()

        PeldenixCargando.SetText("Cargando Condicion Fisica", Me)
        Await Me.CargarCondicionFisica()

        PeldenixCargando.SetText("Cargando Tercero Responsable", Me)
        Await Me.CargarTerceroResponsable()

        PeldenixCargando.SetText("Cargando Imagenes...", Me)
        Await Me.CargarImgActivo

        PeldenixCargando.SetText("Cargando Documentos", Me)
        Await Me.CargarDocumentoIngreso()

        PeldenixCargando.RemoveCargando(Me)

        Observable.Attach(Me)
        txbFechaIngreso.ValordelControl = Date.Now
        txbFInicioServ.ValordelControl = Date.Now
        cbxDepreciaAño.ValordelControl = "0"
        ImgActivo.ShowMenu = False
        txbCodActivo.Enfocar()
        Me.CargoForm = True
    End Sub

    ''' <summary>
    ''' Called by the observable for change events raised elsewhere. Only cost-center and
    ''' third-party events reload a list; other event types are ignored. Because this is an Async
    ''' Sub, the caller does not wait for the reload.
    ''' </summary>
    Public Async Sub UpdateFromObservable(ByVal tipoEvento As TiposEventosObservables) Implements IObserver.UpdateFromObservable
        Select Case tipoEvento
            Case TiposEventosObservables.ActualizarCentrosCosto
                Await Me.CargarCentroCosto

            Case TiposEventosObservables.ActualizarTerceros
                Await Me.CargarTerceroResponsable()

        End Select


    End Sub

    ''' <summary>
    ''' Fetches the whole catalog off the UI thread; Item1 holds the status and Item2 the list. On
    ''' success ListaActivos is replaced even when empty, but the lookup's list is set only when
    ''' non-empty, so an empty result leaves the lookup with its earlier items. Returns True in
    ''' every case; on failure it shows a message and keeps the old snapshot.
    ''' </summary>
    Private Async Function CargarActivo() As Task(Of Boolean)
        Dim Ac = Await Task.Run(Function() ApiActivos.GetActivosCatalogo(0))

        If Ac.Item1.Resultado = ApiEstado.OK Then
            ListaActivos = Ac.Item2
            If ListaActivos.Count > 0 Then
                txbCodActivo.ListaDatos = ListaActivos
            End If

        Else
            PeldenixMensaje.Mostrar(Ac.Item1.DetalleTexto(), "Error cargando Activos", MessageBoxButton.OK, MessageBoxImage.Error)
        End If
        Return True
    End Function

    ''' <summary>
    ''' Same pattern as CargarActivo: query off the UI thread, assign the lookup only for a
    ''' non-empty OK result, show a message otherwise, and return True. The loaders below follow it,
    ''' except that CargarImgActivo fills ListImgActivo and CargarDocumentoIngreso returns
    ''' differently.
    ''' </summary>
    Private Async Function CargarTipoAct() As Task(Of Boolean)
        Dim Tp = Await Task.Run(Function() ApiActivos.GetTiposActivos(0, False))
        If Tp.Item1.Resultado = ApiEstado.OK Then
            If Tp.Item2.Count > 0 Then
                txbTipoActivo.ListaDatos = Tp.Item2
            End If
        Else
            PeldenixMensaje.Mostrar(Tp.Item1.DetalleTexto(), "Error Cargando la lista de Tipos de Activos", MessageBoxButton.OK, MessageBoxImage.Error)
        End If
        Return True
    End Function
    Private Async Function CargarUbicacionEsp() As Task(Of Boolean)
        Dim Us = Await Task.Run(Function() ApiActivos.GetListaUbicacionEspecifica(0))
        If Us.Item1.Resultado = ApiEstado.OK Then
            If Us.Item2.Count > 0 Then
                txbUbicacionEsp.ListaDatos = Us.Item2
            End If
        Else
            PeldenixMensaje.Mostrar(Us.Item1.DetalleTexto(), "Error Cargando la lista de Ubicaciones", MessageBoxButton.OK, MessageBoxImage.Error)
        End If
        Return True
    End Function
    Private Async Function CargarFormaAdq() As Task(Of Boolean)
        Dim FA = Await Task.Run(Function() ApiActivos.GetActivoFormaAdq(0))
        If FA.Item1.Resultado = ApiEstado.OK Then
            If FA.Item2.Count > 0 Then
                txbFormaAdquisicion.ListaDatos = FA.Item2
            End If
        Else
            PeldenixMensaje.Mostrar(FA.Item1.DetalleTexto(), "Error Cargando la lista Adquisiciones", MessageBoxButton.OK, MessageBoxImage.Error)
        End If
        Return True
    End Function

    Private Async Function CargarDocAdq() As Task(Of Boolean)
        Dim DA = Await Task.Run(Function() ApiActivos.GetListaDocAdq(0))
        If DA.Item1.Resultado = ApiEstado.OK Then
            If DA.Item2.Count > 0 Then
                txbDocAdquisicion.ListaDatos = DA.Item2
            End If
        Else
            PeldenixMensaje.Mostrar(DA.Item1.DetalleTexto(), "Error Cargando la lista Documentos de Adquisicion", MessageBoxButton.OK, MessageBoxImage.Error)
        End If
        Return True
    End Function

    ''' <summary>
    ''' The True argument is passed through to GetCentroCosto. UpdateFromObservable also reloads
    ''' this list when cost centers change.
    ''' </summary>
    Private Async Function CargarCentroCosto() As Task(Of Boolean)
        Dim CC = Await Task.Run(Function() ApiContabilidad.GetCentroCosto(0, True))
        If CC.Item1.Resultado = ApiEstado.OK Then
            If CC.Item2.Count > 0 Then
                txbCentroCosto.ListaDatos = CC.Item2
            End If
        Else
            PeldenixMensaje.Mostrar(CC.Item1.DetalleTexto(), "Error Cargando la lista Centro de Costo", MessageBoxButton.OK, MessageBoxImage.Error)
        End If
        Return True
    End Function

    ''' <summary>
    ''' When no photos come back, the earlier list is kept; initially that list is empty, so
    ''' SetActivo then clears the image for every asset.
    ''' </summary>
    Private Async Function CargarImgActivo() As Task(Of Boolean)
        Dim IA = Await Task.Run(Function() ApiActivos.GetImgActivos(0))
        If IA.Item1.Resultado = ApiEstado.OK Then
            If IA.Item2.Count > 0 Then
                ListImgActivo = IA.Item2
            End If
        Else
            PeldenixMensaje.Mostrar(IA.Item1.DetalleTexto(), "Error Cargando la lista Imagenes", MessageBoxButton.OK, MessageBoxImage.Error)
        End If
        Return True
    End Function

    Private Async Function CargarCondicionFisica() As Task(Of Boolean)
        Dim CF = Await Task.Run(Function() ApiActivos.GetActCondicionFisica(0))
        If CF.Item1.Resultado = ApiEstado.OK Then
            If CF.Item2.Count > 0 Then
                txbCondicion.ListaDatos = CF.Item2
            End If
        Else
            PeldenixMensaje.Mostrar(CF.Item1.DetalleTexto(), "Error Cargando Condicion Fisica", MessageBoxButton.OK, MessageBoxImage.Error)
        End If
        Return True
    End Function

    ''' <summary>
    ''' UpdateFromObservable also reloads this list when third parties change.
    ''' </summary>
    Private Async Function CargarTerceroResponsable() As Task(Of Boolean)
        Dim TR = Await Task.Run(Function() ApiGeneral.GetTercero(0, Nothing, True))
        If TR.Item1.Resultado = ApiEstado.OK Then
            If TR.Item2.Count > 0 Then
                txbTercero.ListaDatos = TR.Item2
            End If
        Else
            PeldenixMensaje.Mostrar(TR.Item1.DetalleTexto(), "Error consultando Responsables", MessageBoxButton.OK, MessageBoxImage.Error)
        End If
        Return True
    End Function

    ''' <summary>
    ''' Unlike the other loaders, it returns False on an API error. An exception is caught without a
    ''' message, after which the function ends and returns False, the Boolean default.
    ''' UserControl_Loaded ignores the result.
    ''' </summary>
    Private Async Function CargarDocumentoIngreso() As Task(Of Boolean)
        Try
            Dim Di = Await Task.Run(Function() ApiContabilidad.GetDocumento(0, False, 0, Nothing, 0, Nothing))
            If Di.Item1.Resultado = ApiEstado.OK Then
                If Di.Item2.Count > 0 Then
                    txbDocumentoIngreso.ListaDatos = Di.Item2
                End If
                Return True
            Else
                PeldenixMensaje.Mostrar(Di.Item1.DetalleTexto(), "Error consultando Documentos", MessageBoxButton.OK, MessageBoxImage.Error)
                Return False
            End If
        Catch ex As Exception

        End Try

    End Function

    ''' <summary>
    ''' An Async Sub, so callers continue as soon as it reaches Await CargarActivo. The fields,
    ''' lifetimes and buttons are reset at once, and a fresh ActivoCatalogo replaces ActivoActual so
    ''' GetActivo starts from an empty record. The catalog reload and the hiding of the card finish
    ''' later.
    ''' </summary>
    Private Async Sub LimpiarActivo()

        ActivoActual = New ActivoCatalogo
        btnEliminar.IsEnabled = False
        btnImprimir.IsEnabled = False
        txbNombreActivo.ValordelControl = Nothing
        txbFechaIngreso.ValordelControl = Date.Now
        txbFInicioServ.ValordelControl = Date.Now
        txbReferencia.ValordelControl = Nothing
        txbNumPlaca.ValordelControl = Nothing
        txbMarca.ValordelControl = Nothing
        txbModelo.ValordelControl = Nothing
        txbNumSerie.ValordelControl = Nothing
        txbCapacidad.ValordelControl = Nothing
        txbMatricula.ValordelControl = Nothing
        txbCodCatastro.ValordelControl = Nothing
        cbxDepreciaAño.ValordelControl = "0"
        txbLocal.ValordelControl = "0"
        txbNIIF.ValordelControl = "0"
        txbTipoActivo.ValordelControl = Nothing
        txbUbicacionEsp.ValordelControl = Nothing
        txbTercero.ValordelControl = Nothing
        txbFormaAdquisicion.ValordelControl = Nothing
        txbDocumentoIngreso.ValordelControl = Nothing
        txbCentroCosto.ValordelControl = Nothing
        txbCondicion.ValordelControl = Nothing
        ChbPoseeGarantia.IsChecked = False
        txbVencGarantía.ValordelControl = Nothing
        txbObservaciones.ValordelControl = Nothing
        txbDescripcion.ValordelControl = Nothing
        ImgActivo.EditValue = Nothing

        Await Me.CargarActivo
        CardInfoAct.Visibility = Visibility.Collapsed

    End Sub

    ''' <summary>
    ''' Validates first. The update check then uses ActivoActual.Codigo, as set by a loaded asset or
    ''' an earlier GetActivo, not the field text that GetActivo reads afterwards; answering No to
    ''' the update prompt cancels. The API call runs off the UI thread under an overlay that is
    ''' removed before the outcome is shown.
    ''' </summary>
    Private Async Sub btnGuardar_Click(sender As Object, e As RoutedEventArgs) Handles btnGuardar.Click

        If Me.ValidarParaguardar Then Exit Sub

        Dim Guardar As Boolean = True

        If ListaActivos.Count > 0 Then
            If ListaActivos.Where(Function(A) A.Codigo = ActivoActual.Codigo).Count > 0 Then
                If PeldenixMensaje.Mostrar($"Desea Actualizar Activo : {ActivoActual.Codigo} {ActivoActual.Nombre} ?", "", MessageBoxButton.YesNo) = MessageBoxResult.No Then Guardar = False
            End If
        End If

        If Guardar = False Then Exit Sub

        Dim ActGuardar = Me.GetActivo

        PeldenixCargando.SetCargando(Me, "Guardando...")
        Dim Gd = Await Task.Run(Function() ApiActivos.GuardarActivoCatalogo(ActGuardar))
        PeldenixCargando.RemoveCargando(Me)
        ' On success the form is cleared and the catalog reloaded, so once the reload completes
        ' the next generated code accounts for the saved asset. The code field is cleared here
        ' because LimpiarActivo does not touch it.
        If Gd.Item1.Resultado = ApiEstado.OK Then
            PeldenixMensaje.Mostrar("Datos guardados Correctamente", "Guardado correcto", MessageBoxButton.OK, MessageBoxImage.Information)
            Me.LimpiarActivo()
            txbCodActivo.ValordelControl = Nothing
            txbCodActivo.Enfocar()
            Exit Sub
        Else
            PeldenixMensaje.Mostrar(Gd.Item1.DetalleTexto(), "No se Pudo Guardar El Activo", MessageBoxButton.OK, MessageBoxImage.Error)
            Exit Sub
        End If

    End Sub

    ''' <summary>
    ''' Deletes the record held in ActivoActual, which is the asset last loaded, after a Yes
    ''' confirmation. The call runs off the UI thread, and on success the form is cleared and the
    ''' catalog reloaded as after a save.
    ''' </summary>
    Private Async Sub btnEliminar_Click(sender As Object, e As RoutedEventArgs) Handles btnEliminar.Click
        If IsNothing(ActivoActual) Then Exit Sub
        If PeldenixMensaje.Mostrar($"¿Esta seguro que desea eliminar el Activo {ActivoActual.Codigo} {ActivoActual.Nombre}?", "Confirmacion", MessageBoxButton.YesNo, MessageBoxImage.Question) = MessageBoxResult.Yes Then

            Dim Eliminar = Await Task.Run(Function() ApiActivos.EliminarActivoCatalogo(ActivoActual))
            If Eliminar.Item1.Resultado = ApiEstado.OK Then
                PeldenixMensaje.Mostrar("Datos Eliminados Correctamente", "Eliminado", MessageBoxButton.OK, MessageBoxImage.Information)
                PeldenixCargando.RemoveCargando(Me)
                Me.LimpiarActivo()
                txbCodActivo.ValordelControl = Nothing
                txbCodActivo.Enfocar()
            Else
                PeldenixMensaje.Mostrar(Eliminar.Item1.DetalleTexto(), "Error al Eliminar el Activo", MessageBoxButton.OK, MessageBoxImage.Error)

            End If
        End If
    End Sub

    ''' <summary>
    ''' Prints the record held in ActivoActual rather than the current field text, so unsaved edits
    ''' are not in the report. The exception is the two lifetime values, read from their controls
    ''' here on the UI thread before Task.Run, since WPF controls may only be read from the thread
    ''' that owns them.
    ''' </summary>
    Private Async Sub btnImprimir_Click(sender As Object, e As RoutedEventArgs) Handles btnImprimir.Click
        If IsNothing(ActivoActual) Then Exit Sub
        If PeldenixMensaje.Mostrar("Desea Imprimir el La Información Básica del Activo?", "", MessageBoxButton.YesNo, MessageBoxImage.Question) = MessageBoxResult.Yes Then
            Dim LocNiif = txbLocal.ValordelControl
            Dim NIIF = txbNIIF.ValordelControl
            PeldenixCargando.SetCargando(Me, "Preparando La Impresión del Documento...")
            Dim Rpt = Await Task.Run(Function() ReportControllerActivos.ImprimirInfoGeneralAct(Parametros.GetReportSesion, ActivoActual, LocNiif, NIIF))
            PeldenixCargando.RemoveCargando(Me)
            PeldenixRptVisualizar.PrevisualizarReporte(Rpt, Nothing, True)
        End If
    End Sub

    ''' <summary>
    ''' Runs when the wizard confirms. A table is converted to ActivoCatalogo objects and sent in
    ''' one call only when it has no format errors and holds at least one row. On success the
    ''' catalog is reloaded before the wizard closes. A Nothing response shows no message.
    ''' </summary>
    Private Async Sub FrmImportar_ConfirmaImportacion(ByVal sender As Object, ByVal e As ImportacionEventArgs)
        Dim Tabla As DataTable = e.ListaDatos
        Dim FrmImportar As frmImportarAsistente = CType(sender, frmImportarAsistente)


        Try
            If Me.validarFormatoAImportar(Tabla) = False Then
                Dim ListaImportar = TableToClass.ToLIst(Of ActivoCatalogo)(Tabla)

                If ListaImportar.Count > 0 Then
                    PeldenixCargando.SetCargando(FrmImportar, "Importando listado de Activos")
                    Dim RespImportar = Await Task.Run(Function() ApiActivos.SetImportarActivosFijos(ListaImportar))
                    PeldenixCargando.RemoveCargando(FrmImportar)

                    If Not IsNothing(RespImportar) Then
                        If RespImportar.Item1.Resultado = ApiEstado.OK Then
                            PeldenixMensaje.Mostrar("Activos Fijos importadas correctamente", "OK", MessageBoxButton.OK, MessageBoxImage.Information)
                            Await Me.CargarActivo
                            PeldenixVentana.Cerrar(Nothing, FrmImportar)
                        Else
                            ' The hint is added to Detalle before DetalleTexto is read, so it
                            ' appears in the error message. The list returned in Item2 is then put
                            ' back in the wizard's grid for review.
                            RespImportar.Item1.Detalle.Add("Revise el listado de Activos Fijos para ver el error")
                            PeldenixMensaje.Mostrar(RespImportar.Item1.DetalleTexto, "ERROR", MessageBoxButton.OK, MessageBoxImage.Error)
                            FrmImportar.ActualizarDatosGrilla(TableToClass.ToDataTable(RespImportar.Item2))
                        End If
                    End If
                Else
                    PeldenixMensaje.Mostrar("La lista de Activo no contiene ningun elemento", "ERROR", MessageBoxButton.OK, MessageBoxImage.Information)
                End If

            Else
                PeldenixMensaje.Mostrar("La lista de Activos presenta errores de Formato, ver lista de errores.", "ERROR", MessageBoxButton.OK, MessageBoxImage.Information)
            End If

        Catch ex As Exception
            ' Any exception, including a missing ErrorValidacion column or a failed conversion,
            ' removes the wizard's overlay in case it was set and then shows the exception
            ' message.
            PeldenixCargando.RemoveCargando(FrmImportar)
            PeldenixMensaje.Mostrar(ex.Message, "ERROR", MessageBoxButton.OK, MessageBoxImage.Information)
        End Try

    End Sub
End Class
