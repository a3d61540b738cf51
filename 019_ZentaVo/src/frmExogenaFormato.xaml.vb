' A WPF user control that maintains the formats of one chosen version. On first load it asks the
' user to pick a version, loads that version's formats into a grid, and then lets the user create,
' edit or delete a format. Three fields hold the shared state: FormatoActual is the record being
' edited, VersionFormatoActual scopes every load and save, and listaFormatos is the last loaded
' list. GetFormato and SetFormato map between the controls and the records. Save and delete call
' the API on a background thread and then use LimpiarFormulario to reset the form and reload the
' grid.
Imports System.Windows
Imports System.Windows.Media
Imports VelraRo
Imports BelneLio
Imports AlbeNor

Public Class frmExogenaFormato

    ''' <summary>
    ''' The record shown in the form. A Secuencial above zero marks an existing record, which
    ''' GetFormato carries into the saved record and which BtnEliminar_Click requires.
    ''' </summary>
    Private FormatoActual As ExogenaFormatoPorVersionConsulta = New ExogenaFormatoPorVersionConsulta
    ''' <summary>
    ''' Replaced as a whole on each successful CargarFormatos. While it is empty,
    ''' TxbCodigo_SaleControl skips the duplicate-code check.
    ''' </summary>
    Private listaFormatos As New List(Of ExogenaFormatoPorVersionConsulta)
    ''' <summary>
    ''' Set by SeleccionarVersionFormato. Its Secuencial is both the filter for CargarFormatos and
    ''' the SecuencialVersion stamped on every saved record.
    ''' </summary>
    Private VersionFormatoActual As ExogenaVersionFormato = New ExogenaVersionFormato
    ''' <summary>
    ''' Becomes True only after a version was chosen and its formats loaded, so a later Loaded event
    ''' neither prompts again nor rebuilds the grid.
    ''' </summary>
    Private cargoForm As Boolean

    ''' <summary>
    ''' Relative pack URIs that point at icon resources compiled into the AlbeNor assembly.
    ''' </summary>
    Private Sub CargarImagenesBotones()
        imgBtnEliminar.Source = New Imaging.BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/Eliminar_32x32.png", UriKind.Relative))
        imgBtnLimpiar.Source = New Imaging.BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/Limpiar_32x32.png", UriKind.Relative))
        imgBtnSalir.Source = New Imaging.BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/Cerrar_32x32.png", UriKind.Relative))
        imgBtnGuardar.Source = New Imaging.BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/Guardar_32x32.png", UriKind.Relative))
    End Sub

    Private Sub CrearGrillaFormatos()
        ' Each Dato is read from the items in gridFormatos.Datos, which are
        ' ExogenaFormatoPorVersionConsulta records, so Dato has to match a property name there
        ' exactly, AñoVerion included.
        gridFormatos.Columnas = New ListaColumnaGrilla From {
            New ColumnaGrilla With {.Dato = "CodigoFormato",
                .Titulo = "Codigo",
                .TipoDato = TipoDatoGrilla.Texto,
                .AlineacionHeader = HorizontalAlignment.Center,
                .Alineacion = HorizontalAlignment.Left},
            New ColumnaGrilla With {.Dato = "NombreFormato",
                .Titulo = "Nombre Formato",
                .TipoDato = TipoDatoGrilla.Texto,
                .AlineacionHeader = HorizontalAlignment.Center,
                .Alineacion = HorizontalAlignment.Left,
                .AutoAncho = True},
            New ColumnaGrilla With {.Dato = "ManejaConceptosTexto",
                .Titulo = "Maneja Conceptos",
                .TipoDato = TipoDatoGrilla.Texto,
                .AlineacionHeader = HorizontalAlignment.Center,
                .Alineacion = HorizontalAlignment.Left},
            New ColumnaGrilla With {.Dato = "ManejaMontoMinimoTexto",
                .Titulo = "Maneja Monto Minimo",
                .TipoDato = TipoDatoGrilla.Texto,
                .AlineacionHeader = HorizontalAlignment.Center,
                .Alineacion = HorizontalAlignment.Left},
            New ColumnaGrilla With {.Dato = "MontoMinimo",
                .Titulo = "Monto Mínimo",
                .TipoDato = TipoDatoGrilla.DecimalCondicionado,
                .AlineacionHeader = HorizontalAlignment.Center,
                .Alineacion = HorizontalAlignment.Left,
                .FormatoDato = "$#,##0.00"},
            New ColumnaGrilla With {.Dato = "InformaCuantiasMenoresTexto",
                .Titulo = "CM",
                .TipoDato = TipoDatoGrilla.Texto,
                .AlineacionHeader = HorizontalAlignment.Center,
                .Alineacion = HorizontalAlignment.Left},
            New ColumnaGrilla With {.Dato = "Nit_CM",
                .Titulo = "Nit Cuantias Menores",
                .TipoDato = TipoDatoGrilla.Texto,
                .AlineacionHeader = HorizontalAlignment.Center,
                .Alineacion = HorizontalAlignment.Left},
            New ColumnaGrilla With {.Dato = "Tdoc_CM",
                .Titulo = "Tipo Doc CM",
                .TipoDato = TipoDatoGrilla.Texto,
                .AlineacionHeader = HorizontalAlignment.Center,
                .Alineacion = HorizontalAlignment.Left},
            New ColumnaGrilla With {.Dato = "RazonSocial_CM",
                .Titulo = "Razón Social Cuantias Menores",
                .TipoDato = TipoDatoGrilla.Texto,
                .AlineacionHeader = HorizontalAlignment.Center,
                .Alineacion = HorizontalAlignment.Left,
                .Ancho = 200},
            New ColumnaGrilla With {.Dato = "Direccion_CM",
                .Titulo = "Dirección Cuantias Menores",
                .TipoDato = TipoDatoGrilla.Texto,
                .AlineacionHeader = HorizontalAlignment.Center,
                .Alineacion = HorizontalAlignment.Left},
            New ColumnaGrilla With {.Dato = "SecVersion",
                .Titulo = "Version Formato",
                .TipoDato = TipoDatoGrilla.Texto,
                .AlineacionHeader = HorizontalAlignment.Center,
                .Alineacion = HorizontalAlignment.Left},
            New ColumnaGrilla With {.Dato = "DesVersion",
                .Titulo = "Nombre Version Formato",
                .TipoDato = TipoDatoGrilla.Texto,
                .AlineacionHeader = HorizontalAlignment.Center,
                .Alineacion = HorizontalAlignment.Left},
            New ColumnaGrilla With {.Dato = "AñoVerion",
                .Titulo = "Año Version",
                .TipoDato = TipoDatoGrilla.FechaHora,
                .AlineacionHeader = HorizontalAlignment.Center,
                .Alineacion = HorizontalAlignment.Left,
                .FormatoDato = "yyyy"}}
    End Sub

    Private Sub HabilitaControles()

        ' This first block decides whether the minimum amount is editable and whether the
        ' small-amounts checkbox can be used at all.
        If chbMontoMinimo.IsChecked Then
            chbInformaCuantias.IsEnabled = True

            txbMontoMinimo.SoloLectura = False
            txbMontoMinimo.ControlDestinoFoco = btnGuardar
            txbDireccionCM.ControlDestinoFoco = Nothing

            txbNombre.ControlDestinoFoco = Nothing

        Else
            ' Forcing InformaCuantias off here happens before the second block reads it.
            ' Unchecking the minimum amount therefore also locks and clears all four CM fields.
            chbInformaCuantias.IsChecked = False
            chbInformaCuantias.IsEnabled = False

            txbMontoMinimo.SoloLectura = True
            txbMontoMinimo.ValordelControl = Nothing

            txbNombre.ControlDestinoFoco = btnGuardar
        End If

        ' The second block runs after the first and overrides its focus targets. With both boxes
        ' checked, the focus chain ends at txbDireccionCM instead of txbMontoMinimo. With only the
        ' minimum checked, it ends at txbMontoMinimo. With neither checked, it ends at txbNombre.
        If chbInformaCuantias.IsChecked Then
            txbNitCM.SoloLectura = False
            txbTipoDocCM.SoloLectura = False
            txbRazonSocialCM.SoloLectura = False
            txbDireccionCM.SoloLectura = False

            txbMontoMinimo.ControlDestinoFoco = Nothing
            txbDireccionCM.ControlDestinoFoco = btnGuardar

            txbNombre.ControlDestinoFoco = Nothing
        Else
            txbNitCM.SoloLectura = True
            txbTipoDocCM.SoloLectura = True
            txbRazonSocialCM.SoloLectura = True
            txbDireccionCM.SoloLectura = True

            txbNitCM.ValordelControl = Nothing
            txbTipoDocCM.ValordelControl = Nothing
            txbRazonSocialCM.ValordelControl = Nothing
            txbDireccionCM.ValordelControl = Nothing
        End If

    End Sub

    ''' <summary>
    ''' Reads every control into a new ExogenaFormato on the calling thread. GuardarFormato and
    ''' BtnEliminar_Click depend on this happening before their background tasks start.
    ''' </summary>
    Private Function GetFormato() As ExogenaFormato
        Dim formato As ExogenaFormato = New ExogenaFormato With {
        .CodigoFormato = txbCodigo.ValordelControl,
        .NombreFormato = txbNombre.ValordelControl,
        .ManejaMontoMinimo = chbMontoMinimo.IsChecked,
        .ManejaConceptos = chbManejaConceptos.IsChecked,
        .InformaCuantiasMenores = chbInformaCuantias.IsChecked,
        .MontoMinimo = txbMontoMinimo.ValordelControl,
        .Nit_CM = txbNitCM.ValordelControl,
        .Tdoc_CM = txbTipoDocCM.ValordelControl,
        .RazonSocial_CM = txbRazonSocialCM.ValordelControl,
        .Direccion_CM = txbDireccionCM.ValordelControl,
        .SecuencialVersion = VersionFormatoActual.Secuencial
        }

        ' For a new record Secuencial keeps its default value. This is how the save call tells an
        ' insert from an update, and it is also why delete ignores unsaved records.
        If FormatoActual.Secuencial > 0 Then
            formato.Secuencial = FormatoActual.Secuencial
        End If

        Return formato
    End Function

    ''' <summary>
    ''' Used both for a grid selection and for a confirmed duplicate code. It replaces FormatoActual
    ''' but leaves VersionFormatoActual unchanged.
    ''' </summary>
    Private Sub SetFormato(ByVal formato As ExogenaFormatoPorVersionConsulta)
        FormatoActual = formato

        txbCodigo.ValordelControl = FormatoActual.CodigoFormato
        txbNombre.ValordelControl = FormatoActual.NombreFormato
        chbMontoMinimo.IsChecked = FormatoActual.ManejaMontoMinimo
        chbManejaConceptos.IsChecked = FormatoActual.ManejaConceptos
        chbInformaCuantias.IsChecked = FormatoActual.InformaCuantiasMenores

        txbMontoMinimo.ValordelControl = FormatoActual.MontoMinimo
        txbNitCM.ValordelControl = FormatoActual.Nit_CM
        txbTipoDocCM.ValordelControl = FormatoActual.Tdoc_CM
        txbRazonSocialCM.ValordelControl = FormatoActual.RazonSocial_CM
        txbDireccionCM.ValordelControl = FormatoActual.Direccion_CM

        ' Locks the code of an existing record so that an edit cannot turn into a different
        ' format. LimpiarFormulario unlocks it again.
        txbCodigo.SoloLectura = True

        txbNombre.Enfocar()
    End Sub

    Private Sub BtnSalir_Click(ByVal sender As Object, ByVal e As System.Windows.RoutedEventArgs)
        PeldenixVentana.Cerrar(Nothing, Me)
    End Sub

    Private Sub GridFormatos_SeleccionaItem(sender As Object, e As EventArgs)
        Dim elementoBase As Object = gridFormatos.ItemSeleccionado
        ' DirectCast throws if the selected item is not an ExogenaFormatoPorVersionConsulta, so
        ' the grid must only ever be given lists of that type.
        FormatoActual = DirectCast(elementoBase, ExogenaFormatoPorVersionConsulta)

        SetFormato(FormatoActual)
    End Sub

    Private Sub BtnLimpiar_Click(ByVal sender As Object, ByVal e As System.Windows.RoutedEventArgs)
        LimpiarFormulario()
    End Sub

    ''' <summary>
    ''' Runs when focus leaves the code box. It looks for an exact string match on CodigoFormato in
    ''' the loaded list and, if the user says Yes, switches the form to editing that record. On No,
    ''' the form stays a new record.
    ''' </summary>
    Private Sub TxbCodigo_SaleControl(sender As Object, e As EventArgs)
        If listaFormatos.Count > 0 Then
            Dim codigoFormato = txbCodigo.ValordelControl
            ' An empty code box exits here so that ToString is never called on Nothing.
            If IsNothing(codigoFormato) Then
                Exit Sub
            End If

            Dim formatoEncontrado As List(Of ExogenaFormatoPorVersionConsulta) = listaFormatos.Where(Function(f) f.CodigoFormato = codigoFormato.ToString).ToList
            If formatoEncontrado.Count > 0 Then
                If PeldenixMensaje.Mostrar("¿Código Formato ya existente, desea Editarlo?", "",
                                        MessageBoxButton.YesNo, MessageBoxImage.Question) = MessageBoxResult.Yes Then
                    FormatoActual = formatoEncontrado.First
                    SetFormato(FormatoActual)
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Async Sub, so GuardarFormato and BtnEliminar_Click return before the reload finishes.
    ''' Resetting FormatoActual first makes the next GetFormato send no Secuencial.
    ''' </summary>
    Private Async Sub LimpiarFormulario()
        FormatoActual = New ExogenaFormatoPorVersionConsulta

        txbCodigo.ValordelControl = Nothing
        txbCodigo.SoloLectura = False
        txbNombre.ValordelControl = Nothing
        chbMontoMinimo.IsChecked = False
        chbManejaConceptos.IsChecked = False
        chbInformaCuantias.IsChecked = False

        ' The loading overlay stays up for the whole reload and is removed only after
        ' CargarFormatos completes.
        PeldenixCargando.SetCargando(Me, "Cargando Formatos")
        Await CargarFormatos()
        PeldenixCargando.RemoveCargando(Me)

        txbCodigo.Enfocar()
    End Sub

    ''' <summary>
    ''' Returns False only when the user dismisses the picker. In that case the control has already
    ''' been closed, so UserControl_Loaded must not go on to load formats.
    ''' </summary>
    Private Async Function SeleccionarVersionFormato() As Task(Of Boolean)
        PeldenixCargando.SetCargando(Me, "Cargando...")
        Dim RespuestaFormatos = Await Task.Run(Function() ApiGeneral.GetExogenaVersionFormato(Date.MinValue))
        PeldenixCargando.RemoveCargando(Me)

        ' This local shadows the field of the same name and holds versions, not formats. Assigning
        ' to it does not affect the duplicate-code check.
        Dim listaFormatos As List(Of ExogenaVersionFormato) = RespuestaFormatos.Item2

        Dim columnas As ListaColumnaGrilla
        columnas = New ListaColumnaGrilla
        ' The Año column is shown as a year only, through the yyyy format.
        columnas.Add(New ColumnaGrilla With {.Dato = "Año", .Titulo = "Año", .TipoDato = TipoDatoGrilla.FechaHora, .FormatoDato = "yyyy"})
        columnas.Add(New ColumnaGrilla With {.Dato = "Descripcion", .Titulo = "Descripcion", .AutoAncho = True})

        Dim buscador As New PeldenixBusqueda With {.Datos = listaFormatos, .Columnas = columnas}
        Dim selectFormato = PeldenixVentana.Mostrar(buscador, "Seleccione la version del formato", Me, 0, 0, False, False, 0, SizeToContent.Manual)

        ' A Nothing result means the picker was closed without a choice.
        If IsNothing(selectFormato) Then
            PeldenixVentana.Cerrar(Nothing, Me)
            Return False
        Else
            ' The chosen version is read from the search control's ItemSeleccionado, not from the
            ' value Mostrar returned.
            VersionFormatoActual = buscador.ItemSeleccionado
            Return True
        End If

    End Function

    ''' <summary>
    ''' Always returns True, even when the API reports an error, so callers cannot use the result to
    ''' detect a failed save.
    ''' </summary>
    Private Async Function GuardarFormato() As Task(Of Boolean)
        Dim formato As ExogenaFormato = GetFormato()

        PeldenixCargando.SetCargando(Me, "Guardando Formato...")
        Dim respuestaFormato = Await Task.Run(Function() ApiGeneral.GuardarExogenaFormato(formato))
        PeldenixCargando.RemoveCargando(Me)

        ' On success the form is cleared and the grid reloaded. On failure the form keeps the
        ' user's values so they can correct them and save again.
        If respuestaFormato.Item1.Resultado = ApiEstado.Ok Then
            LimpiarFormulario()
        Else
            PeldenixMensaje.Mostrar(respuestaFormato.Item1.DetalleTexto(), "ERROR", MessageBoxButton.OK, MessageBoxImage.Error)
        End If

        Return True
    End Function

    Private Async Sub BtnGuardar_Click(sender As Object, e As RoutedEventArgs)
        Await GuardarFormato()
    End Sub

    Private Async Sub BtnEliminar_Click(sender As Object, e As RoutedEventArgs)

        Dim formato As ExogenaFormato = GetFormato()
        ' Delete applies only to a record loaded from the grid or the code lookup. For a new,
        ' unsaved form the button does nothing and shows no message.
        If formato.Secuencial > 0 Then

            If (PeldenixMensaje.Mostrar("Seguro que desea eliminar el formato seleccionado?", "Mensaje",
                                    MessageBoxButton.YesNo, MessageBoxImage.Information) = MessageBoxResult.Yes) Then

                PeldenixCargando.SetCargando(Me, "Eliminando Formato...")
                ' The record sent to the API is the snapshot built by GetFormato before the
                ' confirmation prompt.
                Dim respuesta = Await Task.Run(Function() ApiGeneral.EliminarExogenaFormato(formato))

                PeldenixCargando.RemoveCargando(Me)

                If respuesta.Item1.Resultado = ApiEstado.Ok Then
                    LimpiarFormulario()
                Else
                    PeldenixMensaje.Mostrar(respuesta.Item1.DetalleTexto(), "ERROR", MessageBoxButton.OK, MessageBoxImage.Error)
                End If
            End If

        End If

    End Sub

    ''' <summary>
    ''' Loaded can fire more than once for a WPF control, for example when it is re-attached to the
    ''' tree. The cargoForm guard keeps the setup to a single successful run.
    ''' </summary>
    Private Async Sub UserControl_Loaded(sender As Object, e As RoutedEventArgs)
        If Not cargoForm Then
            CargarImagenesBotones()
            CrearGrillaFormatos()

            ' If the version choice is cancelled, SeleccionarVersionFormato has already closed the
            ' control and cargoForm stays False.
            Dim cargoFormato = Await SeleccionarVersionFormato()
            If cargoFormato Then
                PeldenixCargando.SetCargando(Me, "Cargando Formatos")
                Await CargarFormatos()
                PeldenixCargando.RemoveCargando(Me)

                gridFormatos.Titulo = $"Formatos Existentes | Version {VersionFormatoActual.Descripcion}"
                ' Starts the focus chain at txbNombre to btnGuardar, the same state
                ' HabilitaControles sets when the minimum amount is unchecked.
                txbNombre.ControlDestinoFoco = btnGuardar
                txbCodigo.Enfocar()
                cargoForm = True
            End If
        End If
    End Sub

    ''' <summary>
    ''' Loads the formats of VersionFormatoActual. On an API error the previous list and grid
    ''' contents stay as they were. It returns True in both cases.
    ''' </summary>
    Private Async Function CargarFormatos() As Task(Of Boolean)

        Dim respuestaFormatos = Await Task.Run(Function() ApiGeneral.GetExogenaFormatoPorVersion(VersionFormatoActual.Secuencial))

        If respuestaFormatos.Item1.Resultado = ApiEstado.Ok Then
            listaFormatos = respuestaFormatos.Item2
            gridFormatos.Datos = listaFormatos
        Else
            PeldenixMensaje.Mostrar(respuestaFormatos.Item1.DetalleTexto(), "Error", MessageBoxButton.OK, MessageBoxImage.Error)
        End If

        Return True
    End Function

End Class
