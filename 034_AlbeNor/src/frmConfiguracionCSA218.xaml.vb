' Loads the company's offices, then fills the API key and the office-identifier grid from the
' company's stored JSON configuration, and saves that configuration back from the grid. On load
' the office list is fetched on a background task. Only after that does setDatosApiKey filter the
' saved identifiers against the fetched offices. listaOficinasEmpresa and gridOficinas.Datos carry
' the rows between loading, filtering and saving. ArmarJson writes the same JSON shape that
' setDatosApiKey reads.
Imports System.Windows
Imports System.Windows.Media.Imaging
Imports VelraRo

Public Class frmConfiguracionCSA218
    ''' <summary>
    ''' Rows shown in the grid: first the fetched offices, then replaced by the saved identifiers
    ''' that match them.
    ''' </summary>
    Private listaOficinasEmpresa As New List(Of Oficina)

    Private Sub CargarImagenesFormulario()
        imgCSA218.Source = New BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Menus/logoCSA218.png", UriKind.Relative))
        imgPeldenix.Source = New BitmapImage(New Uri("/AlbeNor;component/Recursos/Fondo_PeldenixFlat.png", UriKind.Relative))
    End Sub

    '———————————————————————————
    'Oficinas Grid
    Private Sub crearGridOficinas()
        ' Only the identifier column is editable; code and name come from the office data.
        Dim columnas As New ListaColumnaGrilla From {
           New ColumnaGrilla With {.Dato = NameOf(Oficina.Codigo), .Titulo = "Codigo", .TipoDato = TipoDatoGrilla.Numero, .Ancho = 70},
           New ColumnaGrilla With {.Dato = NameOf(Oficina.Nombre), .Titulo = "Oficina", .TipoDato = TipoDatoGrilla.Texto, .AutoAncho = True},
           New ColumnaGrilla With {.Dato = NameOf(Oficina.Identifier), .Titulo = "Identificador", .TipoDato = TipoDatoGrilla.Texto, .Ancho = 150, .Editable = True}
       }

        gridOficinas.Columnas = columnas
    End Sub

    Private Async Sub UserControl_Loaded(sender As Object, e As RoutedEventArgs)
        CargarImagenesFormulario()
        crearGridOficinas()

        PeldenixCargando.SetCargando(Me, "Cargando Oficinas de la Empresa")
        ' Awaited so the office list exists before setDatosApiKey filters against it.
        Await CargarOficinasEmpresa()
        PeldenixCargando.RemoveCargando(Me)

        setDatosApiKey()

        txbApiKey.Enfocar()
    End Sub

    Private Async Function CargarOficinasEmpresa() As Task(Of Boolean)
        ' Runs the blocking service call on the thread pool so the UI stays responsive.
        Dim res = Await Task(Of (resp As ApiResponse, listaOficinas As List(Of Oficina))).Run(Function()
                                                                                                  Return VelraRo.Seguridad.Seguridad.GetOficinasPorEmpresa(Parametros.EmpresaIngreso.Codigo, Parametros.EmpresaIngreso.Guid)
                                                                                              End Function)

        ' With no offices, the grid keeps whatever data it had and the result is False.
        If res.Item2.Count > 0 Then
            listaOficinasEmpresa = res.Item2
            gridOficinas.Datos = listaOficinasEmpresa
        Else
            Return False
        End If
        Return True
    End Function

    Private Sub setDatosApiKey()

        If Parametros.EmpresaIngreso Is Nothing Then
            Return
        End If


        Dim apiconf = Parametros.EmpresaIngreso.ApiExternaConfig
        If apiconf Is Nothing Then
            Return
        End If

        ' A blank config leaves the key empty and the grid showing every fetched office.
        If String.IsNullOrWhiteSpace(apiconf) Then
            Return
        End If

        Dim config = Newtonsoft.Json.JsonConvert.DeserializeObject(Of ApiExternaConfig)(apiconf)


        Dim listaIdentifiers = config.ApiCsa218.OficinaIdentifiers

        txbApiKey.ValordelControl = config.ApiCsa218.ApiKey

        If Not listaIdentifiers Is Nothing AndAlso listaIdentifiers.Count > 0 Then
            ' Example: fetched offices 1 and 2 with saved entries for 2 and 5 give one row, office
            ' 2, carrying its saved name and identifier. Office 1 disappears because it has no
            ' saved entry. If no offices were fetched, the grid becomes empty.
            Dim ofic = (From o In listaOficinasEmpresa Select o.Codigo Distinct).ToList()

            listaOficinasEmpresa = (From o In listaIdentifiers
                                    Where ofic.Contains(o.Oficina)
                                    Select New Oficina With {.Codigo = o.Oficina, .Nombre = o.Nombre, .Identifier = o.Identifier}).ToList()

            gridOficinas.Datos = listaOficinasEmpresa
        End If

    End Sub

    Private Function ArmarJson(apikey As String) As String

        ' Reads the rows back from the grid so edited identifiers are included; assumes Datos
        ' still holds a List(Of Oficina).
        Dim listaOficinas = CType(gridOficinas.Datos, List(Of Oficina))

        Dim oficinaIdentifiers = (From o In listaOficinas Select New OficinaIdentifier With {.Oficina = o.Codigo, .Nombre = o.Nombre, .Identifier = o.Identifier}).ToList()
        Dim csa218 As New ApiCsa218 With {.ApiKey = apikey, .OficinaIdentifiers = oficinaIdentifiers}
        Dim apiExternaConfig As New ApiExternaConfig With {.ApiCsa218 = csa218}

        Return Newtonsoft.Json.JsonConvert.SerializeObject(apiExternaConfig)
    End Function

    Private Sub btnGuardar_Click(sender As Object, e As RoutedEventArgs)
        Dim val As String = CStr(txbApiKey.ValordelControl)
        Dim hayerror = False

        ' A blank key flags the textbox and stops the save.
        If String.IsNullOrWhiteSpace(val) Then
            txbApiKey.TieneErrorControl = True
            hayerror = True
        End If

        If hayerror Then
            Return
        End If

        Dim conf As String = ArmarJson(val)

        If conf Is Nothing Then
            Return
        End If

        If Parametros.EmpresaIngreso Is Nothing Then
            Return
        End If

        ' Assigned before saving, so the in-memory company keeps the new config even if the save
        ' fails.
        Parametros.EmpresaIngreso.ApiExternaConfig = conf

        PeldenixCargando.SetCargando(Me, "Guardando Datos...")
        ' Runs synchronously on the UI thread between the loading indicator calls.
        Dim res = VelraRo.Seguridad.Seguridad.GuardarEmpresa(Parametros.EmpresaIngreso)
        PeldenixCargando.RemoveCargando(Me)

        If res.Item1.Resultado = ApiEstado.OK Then
            PeldenixMensaje.Mostrar("Configuración guardada correctamente", "OK", MessageBoxButton.OK, MessageBoxImage.Information)

            ' Replaces the session company with the returned copy when one comes back.
            If Not IsNothing(res.Item2) Then
                Parametros.EmpresaIngreso = res.Item2
            End If
        Else
            PeldenixMensaje.Mostrar(res.Item1.DetalleTexto(), "ERROR", MessageBoxButton.OK, MessageBoxImage.Error)
        End If


    End Sub

    Private Sub btnCancelar_Click(sender As Object, e As RoutedEventArgs)
        ' Closes with no result and without saving.
        PeldenixVentana.Cerrar(Nothing, Me)
    End Sub
End Class
