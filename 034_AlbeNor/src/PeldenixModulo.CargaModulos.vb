' Provides shared helpers for the PeldenixModulo class: saving an object to the local database,
' deleting document data by id, building the module and menu list, and running a periodic sync.
' Menus come from a JSON string and are then trimmed by name, by whether a debugger is attached,
' and by license settings. The timer handler syncs only while the shared conectado flag is True,
' and it marks the sync with EjecutandoTimer.
Imports System.Security.Permissions
Imports System.Timers
Imports DevExpress.ClipboardSource.SpreadsheetML
Imports DevExpress.XtraSpreadsheet.Export.Xls
Imports Microsoft.Win32
Imports Newtonsoft.Json

Imports VelraRo
Imports VelraRo.ApiOffline
Imports VelraRo.Constantes
Imports PeldenixOffline
Imports AlbeNor.Helpers
Imports AlbeNor.ModuloVentas.ModuloVentas

Partial Public Class PeldenixModulo

    ''' <summary>
    ''' Passes the result of GuardaTipo_InsertaOactualiza through. A Nothing input or any exception
    ''' both return 0, so a caller cannot tell the two apart.
    ''' </summary>
    Public Shared Function GuardarEnBdLocalObjeto(Of t)(MisDatos As t, NomTablaLocal As String) As Integer
        Dim Resultado As Integer
        Try
            If Not IsNothing(MisDatos) Then
                'Guarda en BD del computador
                Resultado = DatabaseSesion.DatabaseActual.GuardaTipo_InsertaOactualiza(MisDatos, NomTablaLocal)
                Return Resultado
            End If
        Catch ex As Exception

        End Try
        Return 0
    End Function

    ''' <summary>
    ''' Failures are not thrown. They come back as Estado "ERROR" with the exception message added
    ''' to Detalle.
    ''' </summary>
    Public Shared Function BorrasDatosDocumentoPorId(ByVal Id As Integer) As VelraRo.ApiResponse
        Dim Datos = New ApiResponse
        Try
            DatabaseSesion.DatabaseActual.BorrarDatosDocumentoPorId(Id)
            Datos.Estado = "OK"
        Catch ex As Exception
            Datos.Estado = "ERROR"
            Datos.Detalle.Add(ex.Message)
        End Try
        Return Datos
    End Function

    Public Shared Function CargarModulosConMenus(Optional ByVal nombreModulo As String = Nothing) As List(Of PeldenixModulo)

        Dim data = JsonConvert.DeserializeObject(Of List(Of PeldenixModulo))(VelraRo.Helper.GetMenusJson())
        If Not String.IsNullOrWhiteSpace(nombreModulo) Then
            ' Contains is case-sensitive, so "Fact" keeps "Facturacion" but "fact" does not.
            data = data.Where(Function(m) m.Nombre.Contains(nombreModulo)).ToList()
        End If

        'Si esta en modo produccion remuevo tomo menos los que no esta habilitado para produccion
        Dim EnVisualStudio As Boolean = False
        If Debugger.IsAttached Then EnVisualStudio = True
        ' When no debugger is attached, beta menus are removed first, then categories left with no
        ' menus, then modules left with no categories.
        If EnVisualStudio = False Then
            For Each itemModulo As PeldenixModulo In data
                For Each itemCategorias In itemModulo.ListaCategorias
                    itemCategorias.ListaMenus = itemCategorias.ListaMenus.Where(Function(m) m.EnDesarrolloBeta = False).ToList()
                Next
                itemModulo.ListaCategorias = itemModulo.ListaCategorias.Where(Function(c) c.ListaMenus.Any()).ToList()
            Next


            data = data.Where(Function(m) m.ListaCategorias.Any).ToList
        End If


        For Each mod_iten As PeldenixModulo In data
            ' The "Productos" category is removed when inventory is licensed, and the "Pos"
            ' category when offline POS is not.
            If mod_iten.ListaCategorias IsNot Nothing AndAlso Parametros.ConfiguracionLicencia.ManejaInventario = True AndAlso mod_iten.Modulo = Modulos.Facturacion Then
                mod_iten.ListaCategorias = mod_iten.ListaCategorias.Where(Function(c) c.Titulo <> "Productos").ToList()
            End If
            If mod_iten.ListaCategorias IsNot Nothing AndAlso Parametros.ConfiguracionLicencia.ManejaPosOffline = False AndAlso mod_iten.Modulo = Modulos.Facturacion Then
                mod_iten.ListaCategorias = mod_iten.ListaCategorias.Where(Function(c) c.Titulo <> "Pos").ToList()
            End If
        Next

        Return data

    End Function

    ''' <summary>
    ''' This is an Async Sub, so the timer cannot observe its exceptions and they are caught here.
    ''' </summary>
    Public Shared Async Sub TimerSync_Elapsed(sender As Object, e As ElapsedEventArgs) Handles TimerSync.Elapsed

        Try
            If PeldenixModulo.conectado = True Then
                ' The flag is set to True before the background ConsultarTablas run starts and
                ' cleared after it completes.
                PeldenixModulo.EjecutandoTimer = True

                Await Task.Run(Function() PeldenixModulo.ConsultarTablas(Nothing, False, False, TiposEventosObservables.Ninguno))
                PeldenixModulo.EjecutandoTimer = False
            End If
        Catch ex As Exception

        End Try

    End Sub

End Class
