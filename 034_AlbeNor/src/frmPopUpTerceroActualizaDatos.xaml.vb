' A popup that bulk-updates one field of Cliente records: retention profile, cargo, area or
' assigned vendedor. Checking a radio button loads that field's catalog through the API the first
' time. It then rebuilds the grid columns so that the matching column is visible and its valid
' options are "code - name" texts. Importing sends those columns to the import assistant; the
' confirmed table has its codes extracted, is mapped to Cliente objects and is shown in the grid.
' Guardar sends the grid list to the API and closes with True on success. The four catalog lists
' persist for the form's lifetime and are shared by the loaders, CrearGrilla and the checked
' handlers.
Imports System.Data
Imports System.Windows
Imports VelraRo
Imports ElreNor
Imports ZalvaBex
Imports BelneLio
Imports System.Windows.Media.Imaging
Partial Public Class frmPopUpTerceroActualizaDatos

    ''' <summary>
    ''' Set after the first Loaded, so the button images are assigned only once even though WPF can
    ''' raise Loaded again when the control re-enters the visual tree.
    ''' </summary>
    Private cargoForm As Boolean

    ''' <summary>
    ''' Catalog caches. An empty list is the signal to fetch, so a failed API call leaves it empty
    ''' and the next check of the option retries the load.
    ''' </summary>
    Private ListaPerfilesRetencion As New List(Of PerfilRetencion)
    Private ListaCargos As New List(Of Cargo)
    Private ListaAreas As New List(Of Area)
    Private ListaVendedores As New List(Of Vendedor)

    Private Sub UserControl_Loaded(sender As Object, e As RoutedEventArgs)
        If Not Me.cargoForm Then
            CargarImagenesFormulario()
            Me.cargoForm = True
        End If
    End Sub
    Private Sub CargarImagenesFormulario()
        ' Relative pack URIs that resolve to image resources compiled into the AlbeNor assembly.
        ImgBtnLimpiar.Source = New BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/Limpiar_32x32.png", UriKind.Relative))
        ImgBtnGuardar.Source = New BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/Guardar_32x32.png", UriKind.Relative))
        ImgBtnImportar.Source = New BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/Importar_32x32.png", UriKind.Relative))
        ImgBtnSalir.Source = New BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/Cerrar_32x32.png", UriKind.Relative))
    End Sub
    ''' <summary>
    ''' Rebuilds the whole column set from the current radio states and cached lists, then replaces
    ''' the grid's columns. It must run after a catalog loads so the validation list is not built
    ''' from an empty list.
    ''' </summary>
    Private Sub CrearGrilla()

        Dim totColumnas As New ListaColumnaGrilla
        ' The key column carries no Visible setting here, unlike the four field columns, so it is
        ' present whatever option is checked.
        totColumnas.Add(New ColumnaGrilla With {
                        .Dato = "Identificacion",
                        .Titulo = "Identificacion",
                        .TipoDato = TipoDatoGrilla.Numero,
                        .AlineacionHeader = HorizontalAlignment.Center,
                        .Alineacion = HorizontalAlignment.Right,
                        .FormatoDato = "N0",
                        .Editable = False,
                        .FormatoEnExcel = FormatoColumna.Numero,
                        .ValidarDatoEnExcel = True,
                        .Nota = "Digite la identificacion del Tercero (sin puntos ni comas)"
                        })
        ' Options read "Codigo - Nombre": a profile with Codigo 3 and Nombre "General" becomes "3
        ' - General", which ExtraerCodigoColumna later cuts back to "3".
        totColumnas.Add(New ColumnaGrilla With {
                        .Dato = "PerfilRetencion",
                        .Titulo = "Perfil Retencion",
                        .TipoDato = TipoDatoGrilla.Texto,
                        .AlineacionHeader = HorizontalAlignment.Center,
                        .Alineacion = HorizontalAlignment.Center,
                        .Editable = False,
                        .Visible = rbtPerfilRetencion.IsChecked,
                        .VisibleExporta = rbtPerfilRetencion.IsChecked,
                        .FormatoEnExcel = FormatoColumna.Texto,
                        .ValidarDatoEnExcel = True,
                        .ListaValidaTexto = (From p In ListaPerfilesRetencion Select $"{p.Codigo} - {p.Nombre}").ToArray,
                        .Nota = "Seleccione el Perfil de Retencion para Terceros (codigo - nombre)"
                        })
        totColumnas.Add(New ColumnaGrilla With {
                        .Dato = "CargoTercero",
                        .Titulo = "Cargo",
                        .TipoDato = TipoDatoGrilla.Texto,
                        .AlineacionHeader = HorizontalAlignment.Center,
                        .Alineacion = HorizontalAlignment.Center,
                        .Editable = False,
                        .Visible = rbtCargo.IsChecked,
                        .VisibleExporta = rbtCargo.IsChecked,
                        .FormatoEnExcel = FormatoColumna.Texto,
                        .ValidarDatoEnExcel = True,
                        .ListaValidaTexto = (From c In ListaCargos Select $"{c.Id} - {c.NombreCargo}").ToArray,
                        .Nota = "Seleccione el Cargo del Tercero (codigo - nombre)"
                        })
        totColumnas.Add(New ColumnaGrilla With {
                        .Dato = "AreaTercero",
                        .Titulo = "Area",
                        .TipoDato = TipoDatoGrilla.Texto,
                        .AlineacionHeader = HorizontalAlignment.Center,
                        .Alineacion = HorizontalAlignment.Center,
                        .Editable = False,
                        .Visible = rbtArea.IsChecked,
                        .VisibleExporta = rbtArea.IsChecked,
                        .FormatoEnExcel = FormatoColumna.Texto,
                        .ValidarDatoEnExcel = True,
                        .ListaValidaTexto = (From a In ListaAreas Select $"{a.Id} - {a.Nombre}").ToArray,
                        .Nota = "Seleccione el Area del Tercero (codigo - nombre)"
                        })
        ' CInt turns CodVendedor into an integer before joining, so the option text shows the code
        ' as a whole number rather than in its source form.
        totColumnas.Add(New ColumnaGrilla With {
                        .Dato = "VendAsg",
                        .Titulo = "Vendedor",
                        .TipoDato = TipoDatoGrilla.Texto,
                        .AlineacionHeader = HorizontalAlignment.Center,
                        .Alineacion = HorizontalAlignment.Center,
                        .Editable = False,
                        .Visible = rbtVendedor.IsChecked,
                        .VisibleExporta = rbtVendedor.IsChecked,
                        .FormatoEnExcel = FormatoColumna.Texto,
                        .ValidarDatoEnExcel = True,
                        .ListaValidaTexto = (From v In ListaVendedores Select CInt(v.CodVendedor) & " - " & v.Nombre).ToArray,
                        .Nota = "Seleccione el Vendedor asignado (codigo - nombre)"
                        })

        ' Holds per-row validation messages. It is left out of exports, so templates sent to the
        ' import assistant do not contain it.
        totColumnas.Add(New ColumnaGrilla With {
                    .Dato = "ErrorValidacion",
                    .Titulo = "Mensaje",
                    .TipoDato = TipoDatoGrilla.Texto,
                    .AlineacionHeader = HorizontalAlignment.Center,
                    .Alineacion = HorizontalAlignment.Center,
                    .Editable = False,
                    .FormatoEnExcel = FormatoColumna.Texto,
                    .VisibleExporta = False,
                    .AutoAncho = True
                   })
        Me.gridTercerosActualizar.Columnas = totColumnas

    End Sub
    ''' <summary>
    ''' The IsChecked test makes the fetch happen only while checked and only once per catalog. The
    ''' grid is rebuilt on every call, including when the list is already cached.
    ''' </summary>
    Private Async Sub RbtPerfilRetencion_Checked(sender As Object, e As RoutedEventArgs)
        If Me.rbtPerfilRetencion.IsChecked AndAlso Me.ListaPerfilesRetencion.Count = 0 Then
            ' The loading overlay covers the form during the API call and is removed once the
            ' await completes.
            PeldenixCargando.SetCargando(Me, "Cargando Perfiles de Retención")
            Await CargarPerfilesRetencion()
            PeldenixCargando.RemoveCargando(Me)
        End If
        CrearGrilla()
    End Sub

    Private Async Sub RbtCargo_Checked(sender As Object, e As RoutedEventArgs)
        If Me.rbtCargo.IsChecked AndAlso Me.ListaCargos.Count = 0 Then
            PeldenixCargando.SetCargando(Me, "Cargando Cargos")
            Await CargarCargos()
            PeldenixCargando.RemoveCargando(Me)
        End If
        CrearGrilla()
    End Sub

    Private Async Sub RbtArea_Checked(sender As Object, e As RoutedEventArgs)
        If Me.rbtArea.IsChecked AndAlso Me.ListaAreas.Count = 0 Then
            PeldenixCargando.SetCargando(Me, "Cargando Áreas")
            Await CargarAreas()
            PeldenixCargando.RemoveCargando(Me)
        End If
        CrearGrilla()
    End Sub
    Private Async Sub RbtVendedor_Checked(sender As Object, e As RoutedEventArgs)
        If Me.rbtVendedor.IsChecked AndAlso Me.ListaVendedores.Count = 0 Then
            PeldenixCargando.SetCargando(Me, "Cargando Vendedores")
            Await CargarVendedores()
            PeldenixCargando.RemoveCargando(Me)
        End If
        CrearGrilla()
    End Sub

    Private Sub BtnGuardar_Click(sender As Object, e As RoutedEventArgs)
        Guardar()
    End Sub

    Private Sub BtnImportar_Click(sender As Object, e As RoutedEventArgs)
        Dim formImportar As New frmImportarAsistente With {
            .NombreTipoObjeto = "Terceros",
            .AutoAjustaColumnas = False}

        ' The handler is attached before the assistant is shown, so confirmation routes the
        ' imported table back to this form.
        AddHandler formImportar.ConfirmaImportacion, AddressOf Me.FrmImportar_ConfirmaImportacion
        ' Import needs both a built column set and a checked field. After BtnLimpiar the columns
        ' are empty, so import stays blocked until an option is checked again.
        If gridTercerosActualizar.Columnas.Count > 0 AndAlso (rbtPerfilRetencion.IsChecked = True OrElse rbtCargo.IsChecked = True OrElse rbtArea.IsChecked = True OrElse rbtVendedor.IsChecked = True) Then
            formImportar.ListaColumnas = gridTercerosActualizar.Columnas
            PeldenixVentana.Mostrar(formImportar, "Importar Terceros", Me, 450, 800, False, False, 0D, , 0, 0, 0)
        Else
            PeldenixMensaje.Mostrar("Seleccione los campos del Tercero que desea actualizar", "ERROR", MessageBoxButton.OK, MessageBoxImage.Information)
        End If


    End Sub
    Private Sub FrmImportar_ConfirmaImportacion(sender As Object, e As ImportacionEventArgs)
        Dim dt As DataTable = e.ListaDatos
        ' The sender is the assistant itself, needed to close it after a successful import.
        Dim frmImportar = DirectCast(sender, frmImportarAsistente)
        Try
            ' Extraer solo el código numérico de las celdas que contienen "Código - Nombre"
            ExtraerCodigoColumna(dt, "PerfilRetencion")
            ' Runs before mapping so each field holds only the code. For example, "12 - Ventas"
            ' becomes "12" before it reaches the Cliente property.
            ExtraerCodigoColumna(dt, "CargoTercero")
            ExtraerCodigoColumna(dt, "AreaTercero")
            ExtraerCodigoColumna(dt, "VendAsg")


            ' Only a non-empty result replaces the grid and closes the assistant. An empty table
            ' leaves both the grid and the open assistant unchanged.
            Dim listaDatos = VelraRo.TableToClass.ToLIst(Of Cliente)(dt)
            If listaDatos.Count > 0 Then
                gridTercerosActualizar.Datos = listaDatos
                PeldenixVentana.Cerrar(Nothing, frmImportar)
            End If
        Catch ex As Exception
            ' Any failure in extraction or mapping is reported, and the assistant stays open.
            PeldenixMensaje.Mostrar(ex.Message, "ERROR", MessageBoxButton.OK, MessageBoxImage.Information)
        End Try
    End Sub
    ''' <summary>
    ''' Keeps only the text before the first hyphen, trimmed, so "7 - Ana" gives "7" and a value
    ''' with no hyphen is kept whole. A missing table or column does nothing, and DBNull or blank
    ''' cells are left as they are.
    ''' </summary>
    Private Shared Sub ExtraerCodigoColumna(tabla As DataTable, columna As String)
        'ESTAS COLUMNAS SON LA CELDA DE SELECCION DONDE SE COLOCA EL CODIGO Y NOMBRE
        If tabla IsNot Nothing AndAlso tabla.Columns.Contains(columna) Then
            For Each fila As DataRow In tabla.Rows
                If fila(columna) IsNot DBNull.Value Then
                    Dim valor As String = fila(columna).ToString().Trim()
                    If valor.Length > 0 Then
                        fila(columna) = valor.Split("-"c)(0).Trim()
                    End If
                End If
            Next
        End If
    End Sub
    Private Sub BtnLimpiar_Click(sender As Object, e As RoutedEventArgs)
        ' Clearing the radios does not fire the Checked handlers' loads, and the cached catalogs
        ' are kept, so re-checking an option only rebuilds the grid.
        Me.rbtPerfilRetencion.IsChecked = False
        Me.rbtCargo.IsChecked = False
        Me.rbtArea.IsChecked = False
        Me.rbtVendedor.IsChecked = False
        Me.gridTercerosActualizar.Datos = Nothing
        ' An empty column list, rather than Nothing, keeps the Count test in BtnImportar_Click
        ' valid.
        Me.gridTercerosActualizar.Columnas = New ListaColumnaGrilla
    End Sub
    Private Sub BtnSalir_Click(sender As Object, e As RoutedEventArgs)
        PeldenixVentana.Cerrar(Nothing, Me)
    End Sub

#Region "Cargos API"

    ''' <summary>
    ''' Task.Run moves the blocking API call off the UI thread. The list is replaced only on an OK
    ''' result, otherwise it stays empty and is fetched again later.
    ''' </summary>
    Private Async Function CargarPerfilesRetencion() As Task
        Dim respuesta = Await Task.Run(Function() ApiContabilidad.GetPerfilRetencion(0, True))

        If respuesta.Item1.Resultado = ApiEstado.OK Then
            Me.ListaPerfilesRetencion = respuesta.Item2
        End If

    End Function

    Private Async Function CargarCargos() As Task
        ' Same pattern as the other loaders: the call runs off the UI thread and Item2 is stored
        ' only when Item1 reports OK.
        Dim respuesta = Await Task.Run(Function() ApiGeneral.GetCargos(0, 0, 0, False))

        If respuesta.Item1.Resultado = ApiEstado.OK Then
            Me.ListaCargos = respuesta.Item2

        End If

    End Function
    Private Async Function CargarAreas() As Task
        Dim respuesta = Await Task.Run(Function() ApiGeneral.GetAreas(0, 0, False, Nothing))

        If respuesta.Item1.Resultado = ApiEstado.OK Then
            Me.ListaAreas = respuesta.Item2

        End If
    End Function
    Private Async Function CargarVendedores() As Task

        ' The returned vendedores feed the "code - name" list built in CrearGrilla through
        ' CInt(CodVendedor).
        Dim respuesta = Await Task.Run(Function() ApiFacturacion.GetVendedores(0, True, 0L, 0, 0, False))

        If respuesta.Item1.Resultado = ApiEstado.OK Then
            Me.ListaVendedores = respuesta.Item2

        End If

    End Function
    ''' <summary>
    ''' Sends the entire grid list in one API call. Datos is Nothing after BtnLimpiar or before any
    ''' import, which leads to the "no elements" message.
    ''' </summary>
    Private Async Sub Guardar()
        Dim listaActualiza As List(Of Cliente) = Me.gridTercerosActualizar.Datos
        If listaActualiza IsNot Nothing Then
            PeldenixCargando.SetCargando(Me, "Actualizando listado de Terceros")
            Dim respuesta = Await Task.Run(Function() ApiGeneral.ActualizarDatosCliente(listaActualiza))

            ' The overlay is removed before either outcome's message, so the dialog is not shown
            ' under it.
            PeldenixCargando.RemoveCargando(Me)
            If respuesta.Item1.Resultado = ApiEstado.OK Then
                PeldenixMensaje.Mostrar(respuesta.Item2, "Respuesta", MessageBoxButton.OK)
                ' Closing with True tells the caller that the update succeeded, after the user
                ' dismisses the API's response text.
                PeldenixVentana.Cerrar(True, Me)
            Else
                ' On a non-OK result, ObjetoRes is read as a JSON list of Cliente. That list
                ' replaces the grid contents, so only the returned rows remain visible. When it is
                ' no such list, its text (or the error detail, if it is Nothing) is shown instead.
                Try
                    Dim listaResp = Newtonsoft.Json.JsonConvert.DeserializeObject(Of List(Of Cliente))(respuesta.Item1.ObjetoRes.ToString)
                    Me.gridTercerosActualizar.Datos = listaResp
                Catch ex As Exception
                    PeldenixMensaje.Mostrar(If(respuesta.Item1.ObjetoRes?.ToString(), respuesta.Item2), "ERROR", MessageBoxButton.OK, MessageBoxImage.Information)
                End Try
            End If
        Else
            PeldenixMensaje.Mostrar("No hay elementos para actualizar", "ERROR", MessageBoxButton.OK, MessageBoxImage.Information)
        End If

    End Sub
#End Region


End Class
