' A WPF user control for keeping a three-level hierarchy of countries, departments and
' municipalities. On first load it sets up three grids and fetches the countries. Focusing a
' country loads its departments, and focusing a department loads its municipalities. Each fetch
' runs on a background task and fills the matching list and grid. The current country, department
' and municipality live in fields that the edit boxes read from and write into, and each save
' builds its record from those fields plus the boxes, then reloads that level and raises an
' observable notification.
Imports System.Windows
Imports System.Windows.Media.Imaging
Imports VelraRo
Imports BelneLio
Imports AlbeNor
Public Class frmPaisIngreso
    ''' <summary>
    ''' The focused country; its Codigo filters the department fetch and is stamped on every
    ''' department saved.
    ''' </summary>
    Private PaisActual As New Pais
    Private DepartamentoActual As New Departamentos
    Private MunicipioActual As New Municipios
    ''' <summary>
    ''' WPF can raise Loaded more than once for the same control, so this flag keeps grid setup and
    ''' the country fetch to the first time only.
    ''' </summary>
    Private cargoForm As Boolean
    ''' <summary>
    ''' Last fetched departments of the focused country, replaced whole on each successful fetch and
    ''' searched when the code box is left.
    ''' </summary>
    Private ListaDepartamentos As New List(Of Departamentos)
    Private ListaMunicipios As New List(Of Municipios)
    Private Sub CargarImagenesFormulario()
        ImgBtnLimpiar.Source = New BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/Limpiar_32x32.png", UriKind.Relative))
        ImgBtnSalir.Source = New BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/Cerrar_32x32.png", UriKind.Relative))
    End Sub
    Private Sub CrearGrillaPaises()
        gridPaises.Columnas = New ListaColumnaGrilla From
        {
            New ColumnaGrilla With {.Dato = "Codigo", .Titulo = "Codigo", .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Center},
            New ColumnaGrilla With {.Dato = "NombrePais", .Titulo = "Nombre del Pais", .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = HorizontalAlignment.Center, .AutoAncho = True},
            New ColumnaGrilla With {.Dato = "CodIso", .Titulo = "CodIso", .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Center}
        }
    End Sub
    Private Sub CrearGrillaDepartamentos()
        gridDepartamentos.Columnas = New ListaColumnaGrilla From
        {
            New ColumnaGrilla With {.Dato = "CodigoDepartamento", .Titulo = "Codigo", .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Center},
            New ColumnaGrilla With {.Dato = "NombreDepartamento", .Titulo = "Nombre del Departamento", .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = HorizontalAlignment.Center, .AutoAncho = True}
        }
    End Sub

    Private Sub CrearGrillaMunicipios()
        gridMunicipios.Columnas = New ListaColumnaGrilla From
            {
                New ColumnaGrilla With {.Dato = "CodigoMunicipio", .Titulo = "Codigo", .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Center},
                New ColumnaGrilla With {.Dato = "NombreMunicipio", .Titulo = "Nombre del Municipio", .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = HorizontalAlignment.Center, .AutoAncho = True}
        }
    End Sub
    ''' <summary>
    ''' Callers have usually assigned the same object already, so the field assignment here just
    ''' repeats theirs before the boxes are filled.
    ''' </summary>
    Private Sub SetDepartamento(departamento As Departamentos)
        DepartamentoActual = departamento
        txbCodigoDepartamento.ValordelControl = DepartamentoActual.CodigoDepartamento
        txbNombreDepartamento.ValordelControl = DepartamentoActual.NombreDepartamento
    End Sub
    ''' <summary>
    ''' Selecting a row only fills the edit boxes; focusing a row, handled further down, is what
    ''' loads that department's municipalities.
    ''' </summary>
    Private Sub GridDepartamentos_SeleccionaItem(sender As Object, e As EventArgs)
        If Not IsNothing(gridDepartamentos.ItemSeleccionado) Then
            DepartamentoActual = CType(gridDepartamentos.ItemSeleccionado, Departamentos)
            SetDepartamento(DepartamentoActual)
        End If
    End Sub
    Private Sub SetMunicipio(municipio As Municipios)
        MunicipioActual = municipio
        txbCodigoMunicipio.ValordelControl = MunicipioActual.CodigoMunicipio
        txbNombreMunicipio.ValordelControl = MunicipioActual.NombreMunicipio
    End Sub
    Private Sub GridMunicipios_SeleccionaItem(sender As Object, e As EventArgs)
        If Not IsNothing(gridMunicipios.ItemSeleccionado) Then
            MunicipioActual = CType(gridMunicipios.ItemSeleccionado, Municipios)
            SetMunicipio(MunicipioActual)
        End If
    End Sub
    ''' <summary>
    ''' Writes straight into the DepartamentoActual object, so when it came from the grid or the
    ''' code lookup, that list entry is changed in place before the save result is known.
    ''' </summary>
    Private Function GetDepartamento() As Departamentos
        DepartamentoActual.CodigoPais = PaisActual.Codigo
        DepartamentoActual.CodigoDepartamento = txbCodigoDepartamento.ValordelControl
        DepartamentoActual.NombreDepartamento = txbNombreDepartamento.ValordelControl
        Return DepartamentoActual
    End Function
    Private Sub LimpiarDepartamento()
        txbCodigoDepartamento.ValordelControl = Nothing
        txbNombreDepartamento.ValordelControl = Nothing
    End Sub
    ''' <summary>
    ''' The department code comes from DepartamentoActual and not from a box, so the municipality is
    ''' filed under the last selected or focused department.
    ''' </summary>
    Private Function GetMunicipio() As Municipios
        Dim departamento As String = DepartamentoActual.CodigoDepartamento
        Dim codigo As String = txbCodigoMunicipio.ValordelControl
        MunicipioActual.CodigoDepartamento = departamento
        MunicipioActual.CodigoMunicipio = codigo
        MunicipioActual.NombreMunicipio = txbNombreMunicipio.ValordelControl
        ' String concatenation builds the id, e.g. department "05" and code "001" give "05001".
        MunicipioActual.IdMunicipio = departamento + codigo
        Return MunicipioActual
    End Function
    Private Sub LimpiarMunicipio()
        txbCodigoMunicipio.ValordelControl = Nothing
        txbNombreMunicipio.ValordelControl = Nothing
    End Sub
    ''' <summary>
    ''' Leaving the code box with a code that exactly matches a loaded municipality loads that
    ''' record into the boxes, so a save then updates it; with no match (Find returns Nothing), the
    ''' typed values stay and a save sends a new record.
    ''' </summary>
    Private Sub txbCodigoMunicipio_SaleControl(sender As Object, e As EventArgs)
        Dim codigo As String = txbCodigoMunicipio.ValordelControl
        If Not String.IsNullOrWhiteSpace(codigo) Then
            Dim existeMunicipio As Municipios = ListaMunicipios.Find(Function(t) t.CodigoMunicipio = codigo)
            If Not IsNothing(existeMunicipio) Then
                MunicipioActual = existeMunicipio
                SetMunicipio(MunicipioActual)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Same lookup as for municipalities, matched against the departments of the focused country.
    ''' </summary>
    Private Sub TxbCodigoDepartamento_SaleControl(sender As Object, e As EventArgs)
        Dim codigo As String = txbCodigoDepartamento.ValordelControl
        If Not String.IsNullOrWhiteSpace(codigo) Then
            Dim existeDepartamento As Departamentos = ListaDepartamentos.Find(Function(t) t.CodigoDepartamento = codigo)
            If Not IsNothing(existeDepartamento) Then
                DepartamentoActual = existeDepartamento
                SetDepartamento(DepartamentoActual)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Only the boxes are cleared; DepartamentoActual and MunicipioActual keep their objects, and
    ''' the next save writes the new values into them.
    ''' </summary>
    Private Sub BtnLimpiar_Click(sender As Object, e As RoutedEventArgs)
        LimpiarDepartamento()
        LimpiarMunicipio()
    End Sub
    Private Sub BtnSalir_Click(sender As Object, e As RoutedEventArgs)
        PeldenixVentana.Cerrar(Nothing, Me)
    End Sub
    ''' <summary>
    ''' The shared country cache is reset before the fetch, and the fetch runs on the thread pool so
    ''' the window stays responsive under the loading overlay. The department save button is enabled
    ''' only when at least one country comes back. On an API error the grid keeps its earlier data.
    ''' The function returns True on every path.
    ''' </summary>
    Private Async Function CargarPaises() As Task(Of Boolean)
        ApiGeneral.ListaPaises = New List(Of Pais)
        PeldenixCargando.SetCargando(Me, "Cargando Paises...")
        Dim datosPaises = Await Task.Run(Function()
                                             Return ApiGeneral.GetPaises("")
                                         End Function)
        PeldenixCargando.RemoveCargando(Me)
        If datosPaises.Item1.Resultado = ApiEstado.OK Then
            If datosPaises.Item2.Count > 0 Then
                gridPaises.Datos = datosPaises.Item2
                btnGuardarDepartamento.IsEnabled = True
            Else
                gridPaises.Datos = Nothing
                btnGuardarDepartamento.IsEnabled = False
            End If
        Else
            PeldenixMensaje.Mostrar(datosPaises.Item1.DetalleTexto, "Error consultando Paises", MessageBoxButton.OK, MessageBoxImage.Error)
        End If
        Return True
    End Function
    ''' <summary>
    ''' On success the local list is replaced. An empty result also clears the municipality grid and
    ''' disables the municipality save, since no department is left to file under.
    ''' </summary>
    Private Async Function CargarDepartamentos() As Task(Of Boolean)
        ApiGeneral.ListaDepartamentos = New List(Of Departamentos)
        PeldenixCargando.SetCargando(Me, "Cargando Departamentos...")
        Dim datosDepartamentos = Await Task.Run(Function()
                                                    Return ApiGeneral.GetDepartamentos("", PaisActual.Codigo)
                                                End Function)
        PeldenixCargando.RemoveCargando(Me)
        If datosDepartamentos.Item1.Resultado = ApiEstado.OK Then
            ListaDepartamentos = datosDepartamentos.Item2
            If ListaDepartamentos.Count > 0 Then
                gridDepartamentos.Datos = ListaDepartamentos
                btnGuardarMunicipio.IsEnabled = True
            Else
                gridDepartamentos.Datos = Nothing
                gridMunicipios.Datos = Nothing
                btnGuardarMunicipio.IsEnabled = False
            End If
        Else
            PeldenixMensaje.Mostrar(datosDepartamentos.Item1.DetalleTexto, "Error consultando Departamentos", MessageBoxButton.OK, MessageBoxImage.Error)
        End If
        Return True
    End Function
    ''' <summary>
    ''' Unlike the other two loads, this one shows no loading overlay. The fetch is filtered only by
    ''' the current department's code.
    ''' </summary>
    Private Async Function CargarMunicipios() As Task(Of Boolean)
        ApiGeneral.ListaMunicipios = New List(Of Municipios)
        Dim datosMunicipios = Await Task.Run(Function()
                                                 Return ApiGeneral.GetMunicipios("", "", DepartamentoActual.CodigoDepartamento)
                                             End Function)
        If datosMunicipios.Item1.Resultado = ApiEstado.OK Then
            ListaMunicipios = datosMunicipios.Item2
            If ListaMunicipios.Count > 0 Then
                gridMunicipios.Datos = datosMunicipios.Item2
            Else
                gridMunicipios.Datos = Nothing
            End If
        Else
            PeldenixMensaje.Mostrar(datosMunicipios.Item1.DetalleTexto, "Error consultando Municipios", MessageBoxButton.OK, MessageBoxImage.Error)
        End If
        Return True
    End Function
    ''' <summary>
    ''' Async Sub, as an event handler must be; the department load is awaited so the grid fills
    ''' after the country is set.
    ''' </summary>
    Private Async Sub GridPaises_EnfocaItem(sender As Object, e As EventArgs)
        If Not IsNothing(gridPaises.ItemSeleccionado) Then
            PaisActual = CType(gridPaises.ItemSeleccionado, Pais)
            ' Both edit areas are cleared, and the current department dropped, so values from the
            ' previous country are not saved under the new one.
            DepartamentoActual = New Departamentos
            LimpiarDepartamento()
            LimpiarMunicipio()
            Await CargarDepartamentos()
        End If
    End Sub
    ''' <summary>
    ''' Sets the department used both as the municipality filter and as the parent in GetMunicipio,
    ''' without filling the edit boxes.
    ''' </summary>
    Private Async Sub GridDepartamentos_EnfocaItem(sender As Object, e As EventArgs)
        If Not IsNothing(gridDepartamentos.ItemSeleccionado) Then
            DepartamentoActual = CType(gridDepartamentos.ItemSeleccionado, Departamentos)
            Await CargarMunicipios()
        End If
    End Sub
    ''' <summary>
    ''' An empty code flags the box in error; a code shorter than two characters shows a message
    ''' instead. For example "5" is rejected, while "05" and "051" pass, since only a minimum length
    ''' is checked. The name is not validated.
    ''' </summary>
    Private Async Sub BtnGuardarDepartamento_Click(sender As Object, e As RoutedEventArgs)
        Dim error_ As Boolean = False
        If String.IsNullOrWhiteSpace(txbCodigoDepartamento.ValordelControl) Then
            txbCodigoDepartamento.TieneErrorControl = True
            error_ = True
        Else
            Dim codigoAsignar As String = txbCodigoDepartamento.ValordelControl
            If codigoAsignar.Length < 2 Then
                PeldenixMensaje.Mostrar("El Codigo debe ser de 2 digitos", "Error", MessageBoxButton.OK, MessageBoxImage.Error)
                error_ = True
            End If
        End If
        If Not error_ Then
            Dim departamento As Departamentos = GetDepartamento()
            PeldenixCargando.SetCargando(Me, "Guardando...")
            Dim resultadoGuardar = Await Task.Run(Function()
                                                      Return ApiGeneral.GuardarDepartamento(departamento)
                                                  End Function)
            PeldenixCargando.RemoveCargando(Me)
            If resultadoGuardar.Item1.Resultado = ApiEstado.OK Then
                LimpiarDepartamento()
                ' The shared cache is emptied, the grid is reloaded from the API, and other
                ' listeners are then notified that departments changed.
                ApiGeneral.ListaDepartamentos = New List(Of Departamentos)
                Await CargarDepartamentos()
                Observable.Notify(TiposEventosObservables.ActualizarDepartamentos)
            Else
                PeldenixMensaje.Mostrar(resultadoGuardar.Item1.DetalleTexto, "Error al guardar", MessageBoxButton.OK, MessageBoxImage.Error)
            End If
        End If
    End Sub
    ''' <summary>
    ''' Mirrors the department save with a minimum code length of three, e.g. "01" fails and "001"
    ''' passes.
    ''' </summary>
    Private Async Sub BtnGuardarMunicipio_Click(sender As Object, e As RoutedEventArgs)
        Dim error_ As Boolean = False
        If String.IsNullOrWhiteSpace(txbCodigoMunicipio.ValordelControl) Then
            txbCodigoMunicipio.TieneErrorControl = True
            error_ = True
        Else
            Dim codigoAsignar As String = txbCodigoMunicipio.ValordelControl
            If codigoAsignar.Length < 3 Then
                PeldenixMensaje.Mostrar("El Codigo debe ser de 3 digitos", "Error", MessageBoxButton.OK, MessageBoxImage.Error)
                error_ = True
            End If
        End If
        If Not error_ Then
            Dim municipio As Municipios = GetMunicipio()
            PeldenixCargando.SetCargando(Me, "Guardando...")
            Dim resultadoGuardar = Await Task.Run(Function()
                                                      Return ApiGeneral.GuardarMunicipio(municipio)
                                                  End Function)
            PeldenixCargando.RemoveCargando(Me)
            If resultadoGuardar.Item1.Resultado = ApiEstado.OK Then
                LimpiarMunicipio()
                ' The cache is cleared and the current department's municipalities reloaded before
                ' other listeners hear of the change.
                ApiGeneral.ListaMunicipios = New List(Of Municipios)
                Await CargarMunicipios()
                Observable.Notify(TiposEventosObservables.ActualizarMunicipios)
            Else
                PeldenixMensaje.Mostrar(resultadoGuardar.Item1.DetalleTexto, "Error al guardar", MessageBoxButton.OK, MessageBoxImage.Error)
            End If
        End If
    End Sub
    ''' <summary>
    ''' The grids need their columns before CargarPaises assigns data. The flag is set only after
    ''' the fetch completes, so a second Loaded during the fetch would run setup again.
    ''' </summary>
    Private Async Sub UserControl_Loaded(sender As Object, e As RoutedEventArgs)
        If Not cargoForm Then
            CargarImagenesFormulario()
            CrearGrillaPaises()
            CrearGrillaDepartamentos()
            CrearGrillaMunicipios()
            Await CargarPaises()
            cargoForm = True
        End If
    End Sub
End Class
