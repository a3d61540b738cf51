' Loads tax types, tax profiles and inherited product groups from the billing API, then builds one
' row per group so the user can pick a tax profile for each group that needs one. Groups that need
' no profile get a button instead, which exports the list returned by
' GetProductosGravadosSinTarifaHeredados to Excel. Control flows from Loaded to CargarDatos, which
' fills mapaTipoIva, perfiles and grupos in that order. It then calls ArmarFilasGrupos, which
' registers each profile combo in combosPorGrupo under ClaveGrupo. Guardar reads the combos back
' through the same key, sends the assignments, and reloads everything on success.
Imports System.Threading.Tasks
Imports System.Windows
Imports System.Windows.Controls
Imports System.Windows.Data
Imports DevExpress.Xpf.Editors
Imports VelraRo
Imports ZalvaBex

Partial Public Class frmAsignarPerfilHeredados

    ''' <summary>
    ''' Keeps the initial load to one run per instance, even if Loaded is raised again when the
    ''' control re-enters the visual tree.
    ''' </summary>
    Private cargoForm As Boolean = False

    Private grupos As New List(Of GrupoProductoHeredado)
    Private perfiles As New List(Of PerfilImpuesto)
    ''' <summary>
    ''' Maps a tax type code to its percentage. It must be filled before rows are built, because
    ''' FiltrarPerfilesPorGrupo compares percentages through it.
    ''' </summary>
    Private mapaTipoIva As New Dictionary(Of Integer, Decimal)
    ''' <summary>
    ''' Holds only the groups that actually got a combo, keyed by ClaveGrupo. Groups with a warning
    ''' label or an export button have no entry here.
    ''' </summary>
    Private combosPorGrupo As New Dictionary(Of String, ComboBoxEdit)

#Region "ARMAR FILAS"

    Private Sub ArmarFilasGrupos()
        ' Rows and combos are rebuilt from scratch, so a reload after saving leaves no stale
        ' combos behind in the dictionary.
        pnlGrupos.Children.Clear()
        combosPorGrupo.Clear()

        ' A Nothing or empty group list shows the empty-state label and disables saving and
        ' clearing, since there is nothing to assign.
        If grupos Is Nothing OrElse grupos.Count = 0 Then
            lblMensajeVacio.Visibility = Windows.Visibility.Visible
            btnGuardar.IsEnabled = False
            btnLimpiar.IsEnabled = False
            Return
        End If

        lblMensajeVacio.Visibility = Windows.Visibility.Collapsed
        For Each grupo In grupos
            pnlGrupos.Children.Add(ConstruirFilaGrupo(grupo))
        Next
    End Sub

    Private Function ConstruirFilaGrupo(grupo As GrupoProductoHeredado) As Border
        Dim fila As New Border With {
            .BorderBrush = Windows.Media.Brushes.LightGray,
            .BorderThickness = New Thickness(0, 0, 0, 1),
            .Padding = New Thickness(8, 6, 8, 6)
        }

        ' Columns are laid out as label (2 star), product count (fixed 85 px) and action area (3
        ' star). Every control below is placed by column index into this grid.
        Dim contenedor As New Grid()
        contenedor.ColumnDefinitions.Add(New ColumnDefinition() With {.Width = New GridLength(2, GridUnitType.Star)})
        contenedor.ColumnDefinitions.Add(New ColumnDefinition() With {.Width = New GridLength(85)})
        contenedor.ColumnDefinitions.Add(New ColumnDefinition() With {.Width = New GridLength(3, GridUnitType.Star)})

        Dim lblDesc As New TextBlock() With {
            .Text = grupo.Etiqueta,
            .VerticalAlignment = Windows.VerticalAlignment.Center,
            .FontSize = 13,
            .FontWeight = FontWeights.SemiBold,
            .TextWrapping = TextWrapping.Wrap
        }
        Grid.SetColumn(lblDesc, 0)
        contenedor.Children.Add(lblDesc)

        Dim lblCant As New TextBlock() With {
            .Text = CStr(grupo.Cantidad) & " prod.",
            .VerticalAlignment = Windows.VerticalAlignment.Center,
            .HorizontalAlignment = Windows.HorizontalAlignment.Center,
            .FontSize = 12,
            .Foreground = Windows.Media.Brushes.DarkBlue
        }
        Grid.SetColumn(lblCant, 1)
        contenedor.Children.Add(lblCant)

        ' Each row gets one of three action controls: a profile combo, a dark red notice when no
        ' profile fits, or the Excel export button when the group needs no profile.
        If grupo.RequiereSeleccionPerfil Then
            Dim perfilesFiltrados = FiltrarPerfilesPorGrupo(grupo)
            If perfilesFiltrados.Count = 0 Then
                Dim lblVacio As New TextBlock() With {
                    .Text = MensajeSinPerfilesCompatibles(grupo),
                    .Margin = New Thickness(10, 0, 0, 0),
                    .Foreground = Windows.Media.Brushes.DarkRed,
                    .FontSize = 11,
                    .TextWrapping = TextWrapping.Wrap,
                    .VerticalAlignment = Windows.VerticalAlignment.Center
                }
                Grid.SetColumn(lblVacio, 2)
                contenedor.Children.Add(lblVacio)
            Else
                Dim combo As New ComboBoxEdit() With {
                    .VerticalAlignment = Windows.VerticalAlignment.Center,
                    .Margin = New Thickness(10, 0, 0, 0),
                    .Height = 30,
                    .FontSize = 13
                }
                combo.DisplayMember = "Nombre"
                combo.ValueMember = "Codigo"
                combo.IsTextEditable = False
                combo.NullText = "(seleccione un perfil)"
                combo.ItemTemplate = CrearTemplateItemCombo()
                ' Sizes the popup at 28 px per item, showing at most 8 items, plus 6 px. For
                ' example, 3 profiles give 3*28=84+6=90 px and 20 profiles give 8*28=224+6=230 px.
                ' The Max(28, …) floor only matters for a count of zero, which never reaches this
                ' branch.
                combo.PopupMaxHeight = (Math.Max(28, Math.Min(perfilesFiltrados.Count, 8) * 28) + 6)
                combo.ItemsSource = perfilesFiltrados
                Grid.SetColumn(combo, 2)
                contenedor.Children.Add(combo)
                ' Assigning by key means that if two groups share TipodeIva and TablaIva, the
                ' later combo replaces the earlier one, and Guardar reads that same combo for both
                ' groups.
                combosPorGrupo(ClaveGrupo(grupo)) = combo
            End If
        Else
            Dim btnExportar As New Button() With {
                .Margin = New Thickness(10, 0, 0, 0),
                .Background = Windows.Media.Brushes.SteelBlue,
                .BorderBrush = Windows.Media.Brushes.SteelBlue,
                .Foreground = Windows.Media.Brushes.White,
                .Padding = New Thickness(8, 4, 8, 4),
                .HorizontalAlignment = Windows.HorizontalAlignment.Left
            }
            Dim panel As New StackPanel() With {.Orientation = Orientation.Horizontal}
            panel.Children.Add(New MaterialDesignThemes.Wpf.PackIcon() With {.Kind = MaterialDesignThemes.Wpf.PackIconKind.FileExcel, .Width = 16, .Height = 16, .VerticalAlignment = Windows.VerticalAlignment.Center})
            panel.Children.Add(New TextBlock() With {.Text = "Exportar a Excel", .Margin = New Thickness(5, 0, 0, 0), .Foreground = Windows.Media.Brushes.White, .VerticalAlignment = Windows.VerticalAlignment.Center})
            btnExportar.Content = panel
            ' The button needs no group context; the handler exports the server's full list rather
            ' than this row's products.
            AddHandler btnExportar.Click, AddressOf BtnExportarGravadosSinTarifa_Click
            Grid.SetColumn(btnExportar, 2)
            contenedor.Children.Add(btnExportar)
        End If

        fila.Child = contenedor
        Return fila
    End Function

    Private Function FiltrarPerfilesPorGrupo(grupo As GrupoProductoHeredado) As List(Of PerfilImpuesto)
        Dim resultado As New List(Of PerfilImpuesto)
        ' Any TipodeIva other than G, X or E leaves tipoBuscado empty, so only profiles whose
        ' TipoProducto is an empty string would match.
        Dim tipoBuscado As String = ""
        Select Case grupo.TipodeIva
            Case "G" : tipoBuscado = "G"
            Case "X" : tipoBuscado = "X"
            Case "E" : tipoBuscado = "E"
        End Select

        For Each perfil In perfiles
            If perfil.TipoProducto = tipoBuscado Then
                ' Gravado groups with a positive TablaIva also need a tax-rate match. A profile
                ' qualifies only if one of its "I" class configs maps, through mapaTipoIva, to
                ' exactly the group's PorceIva. For example, a group at 19 keeps a profile whose
                ' "I" config code maps to 19 and drops one that has no "I" config at all.
                If grupo.TipodeIva = "G" AndAlso grupo.TablaIva > 0 Then
                    Dim contieneIva As Boolean = False
                    If perfil.PerfilImpConfig IsNot Nothing Then
                        For Each config In perfil.PerfilImpConfig
                            If config.Clase = "I" Then
                                Dim porcentaje As Decimal = 0D
                                ' A config code missing from the map counts as 0%, so such a
                                ' profile can only match a group whose PorceIva is 0.
                                If mapaTipoIva.ContainsKey(config.CodigoTipoImpuesto) Then
                                    porcentaje = mapaTipoIva(config.CodigoTipoImpuesto)
                                End If
                                If porcentaje = grupo.PorceIva Then
                                    contieneIva = True
                                    Exit For
                                End If
                            End If
                        Next
                    End If
                    ' Skips the Add below, so the profile is left out for this group.
                    If Not contieneIva Then Continue For
                End If

                resultado.Add(perfil)
            End If
        Next
        Return resultado
    End Function

    Private Function MensajeSinPerfilesCompatibles(grupo As GrupoProductoHeredado) As String
        Dim tipoLegible As String = EtiquetaTipoEsperado(grupo)
        ' Uses the same condition as the rate filter, so the message asks for a specific
        ' percentage only when that percentage was part of the filtering.
        If grupo.TipodeIva = "G" AndAlso grupo.TablaIva > 0 Then
            ' The "0.##" format drops trailing zeros, so 19.00 shows as "19" and 12.50 as "12.5".
            Return "No hay perfiles compatibles. Cree un perfil " & tipoLegible & " con configuracion al " & grupo.PorceIva.ToString("0.##") & "% y vuelva a abrir esta ventana."
        Else
            Return "No hay perfiles compatibles. Cree un perfil " & tipoLegible & " y vuelva a abrir esta ventana."
        End If
    End Function

    Private Function EtiquetaTipoEsperado(grupo As GrupoProductoHeredado) As String
        Select Case grupo.TipodeIva
            Case "G" : Return "Gravado"
            Case "X" : Return "Exento"
            Case "E" : Return "Excluido"
            Case Else : Return "(desconocido)"
        End Select
    End Function

    Private Function ClaveGrupo(grupo As GrupoProductoHeredado) As String
        ' Produces keys such as "G_2". The same function is used when building rows and when
        ' saving, which is why the lookup in Guardar finds the combo.
        Return grupo.TipodeIva & "_" & CStr(grupo.TablaIva)
    End Function

    ''' <summary>
    ''' Builds the item template in code with FrameworkElementFactory so each dropdown entry shows
    ''' the profile's Nombre in semibold. This matches DisplayMember, which is used for the closed
    ''' combo.
    ''' </summary>
    Private Function CrearTemplateItemCombo() As DataTemplate
        Dim factory As New FrameworkElementFactory(GetType(TextBlock))
        factory.SetBinding(TextBlock.TextProperty, New Binding("Nombre"))
        factory.SetValue(TextBlock.FontSizeProperty, 13.0)
        factory.SetValue(TextBlock.FontWeightProperty, FontWeights.SemiBold)
        factory.SetValue(TextBlock.PaddingProperty, New Thickness(6, 3, 6, 3))
        factory.SetValue(FrameworkElement.VerticalAlignmentProperty, Windows.VerticalAlignment.Center)
        Dim tpl As New DataTemplate()
        tpl.VisualTree = factory
        Return tpl
    End Function

#End Region

#Region "BOTONES"

    Private Sub btnLimpiar_Click(sender As Object, e As RoutedEventArgs)
        ' Clears only the selections. The rows and the dictionary stay as they are, so a later
        ' save simply finds no value in these combos.
        For Each combo In combosPorGrupo.Values
            combo.EditValue = Nothing
        Next
    End Sub

    Private Sub btnCancelar_Click(sender As Object, e As RoutedEventArgs)
        CerrarVentana()
    End Sub

    Private Sub CerrarVentana()
        ' Closes the hosting window without passing a result.
        PeldenixVentana.Cerrar(Nothing, Me)
    End Sub

#End Region

#Region "EXPORTAR GRAVADOS SIN TARIFA"

    Private Async Sub BtnExportarGravadosSinTarifa_Click(sender As Object, e As RoutedEventArgs)
        ' The loading overlay is shown around the API call, and Task.Run moves the blocking call
        ' off the UI thread. The result comes back as a tuple of (response, list).
        PeldenixCargando.SetCargando(Me, "Cargando productos Gravados sin tarifa...")
        Dim datos = Await Task.Run(Function() ApiFacturacion.GetProductosGravadosSinTarifaHeredados())
        PeldenixCargando.RemoveCargando(Me)

        If datos.Item1.Resultado <> ApiEstado.Ok Then
            PeldenixMensaje.Mostrar(datos.Item1.DetalleTexto(), "Error",
                                   MessageBoxButton.OK, MessageBoxImage.Error)
            Exit Sub
        End If

        ' A successful call with no rows only informs the user; no file is produced.
        If datos.Item2 Is Nothing OrElse datos.Item2.Count = 0 Then
            PeldenixMensaje.Mostrar("No hay productos para exportar.", "Informacion")
            Exit Sub
        End If

        ' Each Dato names a property on the returned items. The grid uses these to pick values,
        ' titles, alignment and width for the Excel sheet.
        Dim columnas = New ListaColumnaGrilla From {
            New ColumnaGrilla() With {
                .Dato = "Codigo",
                .Titulo = "Codigo",
                .TipoDato = TipoDatoGrilla.Texto,
                .AlineacionHeader = Windows.HorizontalAlignment.Center,
                .Alineacion = Windows.HorizontalAlignment.Left,
                .Ancho = 120
            },
            New ColumnaGrilla() With {
                .Dato = "Nombre",
                .Titulo = "Nombre",
                .TipoDato = TipoDatoGrilla.Texto,
                .AlineacionHeader = Windows.HorizontalAlignment.Center,
                .Alineacion = Windows.HorizontalAlignment.Left,
                .AutoAncho = True
            },
            New ColumnaGrilla() With {
                .Dato = "TipoProducto",
                .Titulo = "Tipo Producto",
                .TipoDato = TipoDatoGrilla.Texto,
                .AlineacionHeader = Windows.HorizontalAlignment.Center,
                .Alineacion = Windows.HorizontalAlignment.Center,
                .Ancho = 110
            },
            New ColumnaGrilla() With {
                .Dato = "PorceIva",
                .Titulo = "% IVA",
                .TipoDato = TipoDatoGrilla.DecimalCondicionado,
                .AlineacionHeader = Windows.HorizontalAlignment.Center,
                .Alineacion = Windows.HorizontalAlignment.Right,
                .Ancho = 80
            }
        }

        ' Columns are assigned before the data so the grid knows its layout when the rows arrive.
        ' The grid then serves only as the vehicle for the Excel export.
        gridExportar.Columnas = columnas
        gridExportar.Datos = datos.Item2
        gridExportar.ExportarExcel("ProductosGravadosSinTarifa", Nothing)
    End Sub

#End Region

#Region "GUARDAR"

    Private Async Sub btnGuardar_Click(sender As Object, e As RoutedEventArgs)

        ' Builds one assignment per group that requires a profile and has a selection. Groups are
        ' read in grupos order through their ClaveGrupo combo.
        Dim asignaciones As New List(Of AsignacionGrupoPerfilHeredado)
        For Each grupo In grupos
            If grupo.RequiereSeleccionPerfil Then
                Dim clave = ClaveGrupo(grupo)
                If combosPorGrupo.ContainsKey(clave) Then
                    Dim combo = combosPorGrupo(clave)
                    If combo.EditValue IsNot Nothing Then
                        Dim perfilCodigo As Integer = 0
                        ' EditValue holds the selected profile's Codigo because of ValueMember.
                        ' Only values that parse as a positive integer are kept, so an empty or
                        ' non-numeric selection is silently skipped.
                        If Integer.TryParse(combo.EditValue.ToString(), perfilCodigo) AndAlso perfilCodigo > 0 Then
                            asignaciones.Add(New AsignacionGrupoPerfilHeredado() With {
                                .TipodeIva = grupo.TipodeIva,
                                .TablaIva = grupo.TablaIva,
                                .PerfilImpuestoSecuencia = perfilCodigo
                            })
                        End If
                    End If
                End If
            End If
        Next

        ' Stops before calling the API when nothing was selected, so an empty batch is never sent.
        If asignaciones.Count = 0 Then
            PeldenixMensaje.Mostrar("No se selecciono ningun perfil para asignar. " &
                              "Seleccione al menos un perfil para algun grupo, o presione Cancelar.",
                                 "Sin asignaciones",
                                 MessageBoxButton.OK, MessageBoxImage.Warning)
            Exit Sub
        End If

        Dim resp = PeldenixMensaje.Mostrar($"Se asignara perfil a {asignaciones.Count} grupo(s) de productos. " &
                                         "Esta operacion modifica datos. ¿Confirma?",
                             "Confirmar asignacion",
                             MessageBoxButton.OKCancel, MessageBoxImage.Question)
        ' Any answer other than OK, including closing the dialog, cancels without changes.
        If resp <> MessageBoxResult.OK Then Return

        PeldenixCargando.SetCargando(Me, "Aplicando asignaciones...")
        Dim respApi As ApiResponse = Await Task.Run(Function() ApiFacturacion.AsignarPerfilAGruposProductosHeredados(asignaciones))
        PeldenixCargando.RemoveCargando(Me)

        If respApi.Resultado = ApiEstado.Ok Then
            PeldenixMensaje.Mostrar(respApi.DetalleTexto(), "Asignacion completada")
            ' Reloading refetches groups and profiles and rebuilds every row. This reflects the
            ' server's new state and drops all current combo selections.
            Await CargarDatos()
        Else
            PeldenixMensaje.Mostrar(respApi.DetalleTexto(), "Error en la asignacion",
                               MessageBoxButton.OK, MessageBoxImage.Error)
        End If

    End Sub

#End Region

#Region "CARGAR DATOS"

    Private Async Sub UserControl_Loaded(sender As Object, e As RoutedEventArgs)
        If Not cargoForm Then
            cargoForm = True
            Await CargarDatos()
        End If
    End Sub

    Private Async Function CargarDatos() As Task
        PeldenixCargando.SetCargando(Me, "Cargando perfiles, tipos de IVA y productos heredados...")
        Try

            ' Tax types are loaded first because the profile filter needs the percentage map. A
            ' failure here is tolerated: the map just stays empty and every "I" config is then
            ' treated as 0%.
            Dim datosIva = Await Task.Run(Function() ApiFacturacion.GetIvaTipo(0, True, Nothing))
            Dim respIva As ApiResponse = datosIva.Item1
            Dim listaIva As List(Of IvaTipo) = datosIva.Item2

            mapaTipoIva.Clear()
            If respIva.Resultado = ApiEstado.Ok AndAlso listaIva IsNot Nothing Then
                For Each iva In listaIva
                    ' When a code repeats, only its first percentage is kept, which avoids the
                    ' exception Dictionary.Add throws on duplicate keys.
                    If Not mapaTipoIva.ContainsKey(CInt(iva.CodIva)) Then
                        mapaTipoIva.Add(CInt(iva.CodIva), iva.PorceIva)
                    End If
                Next
            End If

            Dim datosPerfiles = Await Task.Run(Function() ApiFacturacion.GetPerfilImpuesto(0, True, True))
            Dim respPerfiles = datosPerfiles.Item1
            ' Unlike tax types, a failure loading profiles or groups closes the window, because no
            ' row can be offered without them.
            If respPerfiles.Resultado <> ApiEstado.Ok Then
                PeldenixMensaje.Mostrar(respPerfiles.DetalleTexto(), "Error",
                                   MessageBoxButton.OK, MessageBoxImage.Error)
                CerrarVentana()
                Exit Function
            End If
            perfiles = datosPerfiles.Item2
            ' An empty profile list also closes the window, since no group could be assigned
            ' anything.
            If perfiles Is Nothing OrElse perfiles.Count = 0 Then
                PeldenixMensaje.Mostrar("No hay Perfiles de Impuesto vigentes para asignar. " &
                                  "Cree al menos un perfil antes de usar esta funcionalidad.",
                                     "Sin perfiles disponibles",
                                     MessageBoxButton.OK, MessageBoxImage.Warning)
                CerrarVentana()
                Exit Function
            End If

            Dim datosGrupos = Await Task.Run(Function() ApiFacturacion.GetGruposProductosHeredados())
            Dim respGrupos = datosGrupos.Item1
            If respGrupos.Resultado <> ApiEstado.Ok Then
                PeldenixMensaje.Mostrar(respGrupos.DetalleTexto(), "Error",
                                   MessageBoxButton.OK, MessageBoxImage.Error)
                CerrarVentana()
                Exit Function
            End If
            ' grupos may come back as Nothing; ArmarFilasGrupos treats that the same as an empty
            ' list.
            grupos = datosGrupos.Item2

            ArmarFilasGrupos()

        Finally
            ' Running this in Finally removes the overlay on every Exit Function path and on
            ' exceptions, as well as after a normal build.
            PeldenixCargando.RemoveCargando(Me)
        End Try
    End Function

#End Region

End Class
