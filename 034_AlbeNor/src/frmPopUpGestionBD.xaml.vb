' Lists a company's databases in a grid, lets the user tick some, asks the server API to make
' backup copies of them, then downloads each backup over FTP into a folder the user picks and asks
' the API to delete the remote copy. On load the grid columns are built and the list is fetched
' for the company in Parametros. ListaBD is the grid source, and its Seleccionado flags mark the
' choices. ListaBdDescargar gathers the names for one download run, and Limpiar resets both
' afterwards. Each download goes through DescargarBD, which first checks the file with
' ArchivoExiste.
Imports System.Net
Imports System.Windows
Imports Newtonsoft.Json
Imports VelraRo
Imports BelneLio
Public Class frmPopUpGestionBD

    ''' <summary>
    ''' Rows shown in the grid; CargarTablasLocales replaces the list, and the editable "En lista"
    ''' column writes each row's Seleccionado flag.
    ''' </summary>
    Private ListaBD As New List(Of GestionBaseDatos)
    ''' <summary>
    ''' Names collected from ticked rows in BtnDescargar_Click; emptied by Limpiar or when the
    ''' backup request fails.
    ''' </summary>
    Private ListaBdDescargar As New List(Of String)

    Private Sub BtnSalir_Click(sender As Object, e As RoutedEventArgs)
        PeldenixVentana.Cerrar(Nothing, Me)
    End Sub

    Private Sub Limpiar()
        ListaBdDescargar = New List(Of String)
        If ListaBD IsNot Nothing Then
            For Each BD In ListaBD
                BD.Seleccionado = False
            Next
        End If
        ' Clearing Datos before setting the same list again hands the grid a changed value, so it
        ' rebinds and shows the cleared checkboxes.
        gridGestionBD.Datos = Nothing
        gridGestionBD.Datos = ListaBD
    End Sub

    Private Sub btnLimpiar_Click(sender As Object, e As RoutedEventArgs)
        Limpiar()
    End Sub

    ''' <summary>
    ''' Each Dato names a GestionBaseDatos property; only Seleccionado is editable, and it is what
    ''' BtnDescargar_Click reads to build the selection.
    ''' </summary>
    Private Sub CrearColumnasGrilla()
        Dim Columnas As New ListaColumnaGrilla From {
                New ColumnaGrilla With {.Dato = "NombreBD", .Titulo = "Nombre BD", .TipoDato = TipoDatoGrilla.Texto, .AutoAncho = True},
                New ColumnaGrilla With {.Dato = "TamañoBD", .Titulo = "Tamaño", .TipoDato = TipoDatoGrilla.Numero, .Alineacion = HorizontalAlignment.Center},
                New ColumnaGrilla With {.Dato = "Estado", .Titulo = " Estado", .TipoDato = TipoDatoGrilla.FechaHora},
                New ColumnaGrilla With {.Dato = "Seleccionado", .Titulo = "En lista", .TipoDato = TipoDatoGrilla.Booleano, .AlineacionHeader = HorizontalAlignment.Center, .Editable = True}
            }
        gridGestionBD.Columnas = Columnas
    End Sub

    ''' <summary>
    ''' Returns an empty string when the dialog is cancelled, which DescargarBD treats as "no folder
    ''' chosen".
    ''' </summary>
    Public Function SeleccionarCarpeta() As String
        Dim dialog As New Ookii.Dialogs.Wpf.VistaFolderBrowserDialog With {
            .Description = "Seleccione la carpeta donde desea guardar el archivo",
            .ShowNewFolderButton = True
        }
        If dialog.ShowDialog().Value Then
            Return dialog.SelectedPath
        End If
        Return String.Empty
    End Function

    Private Sub AbrirUbicacion(Ruta As String)
        Try
            Process.Start("explorer.exe", Ruta)
        Catch ex As Exception
            System.Windows.Forms.MessageBox.Show("Error al abrir la ubicación: " & ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Shared FTP credentials used by both ArchivoExiste and DescargarBD.
    ''' </summary>
    Public Shared ftpUsuario As String = "<FTP_USUARIO>"
    Public Shared ftpPassword As String = "<FTP_PASSWORD>"

    ''' <summary>
    ''' Returns True only when the server answers the MDTM request; a missing file comes back as a
    ''' WebException with an FTP status, and that or any other error gives False after logging to
    ''' the console.
    ''' </summary>
    Public Shared Function ArchivoExiste(rutaArchivo As String) As Boolean
        Try
            Dim ftpUri As String = rutaArchivo
            If Not ftpUri.StartsWith("ftp://") Then
                ftpUri = $"ftp://{ftpUri}"
            End If

            Dim request As FtpWebRequest = CType(WebRequest.Create(ftpUri), FtpWebRequest)
            request.Method = "MDTM" ' Comando FTP para obtener timestamp
            request.Credentials = New NetworkCredential(ftpUsuario, ftpPassword)
            request.Timeout = 60000 ' 60 segundos de timeout

            Using response As FtpWebResponse = CType(request.GetResponse(), FtpWebResponse)
                Console.WriteLine($"Status: {response.StatusDescription}")
                Return True
            End Using

        Catch ex As WebException
            If TypeOf ex.Response Is FtpWebResponse Then
                Dim response As FtpWebResponse = CType(ex.Response, FtpWebResponse)
                Console.WriteLine($"Error FTP: {response.StatusCode} - {response.StatusDescription}")
            End If
            Console.WriteLine($"Error completo: {ex.Message}")
            Return False

        Catch ex As Exception
            Console.WriteLine($"Error inesperado: {ex.Message}")
            Return False
        End Try
    End Function

    Private Async Sub BtnDescargar_Click(sender As Object, e As RoutedEventArgs)
        Dim listaNombres As String
        Dim sb As String = "Archivos Descargados:" & vbNewLine & vbNewLine
        For Each BD As GestionBaseDatos In ListaBD
            If BD.Seleccionado Then
                ListaBdDescargar.Add(BD.NombreBD)
            End If
        Next
        If ListaBdDescargar.Count = 0 Then
            PeldenixMensaje.Mostrar("No hay bases de datos seleccionadas para descargar.", "Advertencia", MessageBoxButton.OK, MessageBoxImage.Exclamation)
            Return
        End If
        Dim total As Integer = ListaBdDescargar.Count
        PeldenixCargando.SetCargando(Me, $"Preparando descarga de {total} archivos...")
        ' Names are sent as one string, e.g. two ticked rows "BD1" and "BD2" give "BD1;BD2"; the
        ' call runs on a worker thread to keep the window responsive.
        listaNombres = String.Join(";", ListaBdDescargar)
        Dim resApi As ApiResponse = Await Task.Run(Function() ApiGeneral.SetGenerarCopiaBD(listaNombres))
        If resApi.Resultado <> ApiEstado.OK Then
            PeldenixCargando.RemoveCargando(Me)
            ListaBdDescargar = New List(Of String)
            PeldenixMensaje.Mostrar(resApi.DetalleTexto(), "ERROR", MessageBoxButton.OK, MessageBoxImage.Error)
            Return
        End If
        ' ObjetoRes holds JSON text parsed into the backup list; each entry pairs a DatabaseName
        ' with the BackupFile name to fetch.
        Dim Archivos As List(Of BackupFile) = JsonConvert.DeserializeObject(Of List(Of BackupFile))(resApi.ObjetoRes.ToString)
        Dim cont = 0
        For Each Archivo As BackupFile In Archivos
            ' Progress is shown before and after each file, e.g. with three files the first shows
            ' (0/3) then (1/3); total counts selected names, not returned entries.
            PeldenixCargando.SetText($"Descargando archivos...{Archivo.DatabaseName} - ({cont}/{total})", Me)
            ' DescargarBD opens the folder dialog on every call, so the user picks a folder for
            ' each file.
            Dim Resultado As Boolean = Await DescargarBD(Archivo.BackupFile)
            cont += 1
            Dim estado As String = If(Resultado, "OK", "ERROR")
            sb += $"{Archivo.BackupFile} estado: {estado}" & vbNewLine
            PeldenixCargando.SetText($"Descargando archivos...{Archivo.DatabaseName} - ({cont}/{total})", Me)
            ' EliminarArchivoFTPjson is an Async Sub and is not awaited, so the delete request
            ' starts whatever the download result was.
            Me.EliminarArchivoFTPjson(Archivo.BackupFile)
        Next
        ' Unticks every row and empties the name list before the summary appears.
        Limpiar()
        PeldenixCargando.RemoveCargando(Me)
        PeldenixMensaje.Mostrar(sb, "Mensaje", MessageBoxButton.OK, MessageBoxImage.Information)
    End Sub

    ''' <summary>
    ''' On API failure it shows the error and returns False, leaving ListaBD as it was; Item1
    ''' carries the status and Item2 the list.
    ''' </summary>
    Private Async Function CargarTablasLocales() As Task(Of Boolean)
        Dim resApi = Await Task.Run(Function() ApiGeneral.GetBaseDatosPorEmpresa(Parametros.EmpresaIngreso.Codigo))
        If resApi.Item1.Resultado = ApiEstado.OK Then
            ListaBD = resApi.Item2
            gridGestionBD.Datos = ListaBD
        Else
            PeldenixMensaje.Mostrar(resApi.Item1.DetalleTexto(), "ERROR", MessageBoxButton.OK, MessageBoxImage.Error)
            Return False
        End If
        Return True
    End Function

    ''' <summary>
    ''' Returns True only when the file exists on the server and is copied; a cancelled dialog, a
    ''' path outside the folder, a missing file or any exception gives False.
    ''' </summary>
    Private Async Function DescargarBD(nombreArchivo As String) As Task(Of Boolean)
        Try
            Dim carpetaDestino = SeleccionarCarpeta()
            If String.IsNullOrEmpty(carpetaDestino) Then
                PeldenixMensaje.Mostrar("No se seleccionó ninguna carpeta.", "Advertencia", MessageBoxButton.OK, MessageBoxImage.Exclamation)
                Return False
            End If
            Dim rutaOrigen = $"ftp://ftp.copias.example/CopiasDescargadas/{nombreArchivo}"
            Dim carpetaBase = System.IO.Path.GetFullPath(carpetaDestino)
            Dim rutaLocal = System.IO.Path.GetFullPath(System.IO.Path.Combine(carpetaBase, nombreArchivo))
            ' The resolved path must stay under the chosen folder; the trailing separator stops
            ' "C:\Copias" from matching "C:\Copias2\x", and a name like "..\x.bak" resolves
            ' outside and is rejected.
            Dim prefijoBase = If(carpetaBase.EndsWith(System.IO.Path.DirectorySeparatorChar.ToString()), carpetaBase, carpetaBase & System.IO.Path.DirectorySeparatorChar)
            If Not rutaLocal.StartsWith(prefijoBase, StringComparison.OrdinalIgnoreCase) Then
                Return False
            End If
            ' Runs on a worker thread because ArchivoExiste blocks for up to its 60-second
            ' timeout.
            If Await Task.Run(Function() ArchivoExiste(rutaOrigen)) Then
                Dim request = CType(FtpWebRequest.Create(rutaOrigen), FtpWebRequest)
                request.Credentials = New NetworkCredential(ftpUsuario, ftpPassword)
                request.Method = WebRequestMethods.Ftp.DownloadFile
                ' Binary mode keeps the backup bytes unchanged.
                request.UseBinary = True
                request.UsePassive = True

                Dim response = Await request.GetResponseAsync()

                ' FileMode.Create overwrites a local file of the same name; the three objects are
                ' disposed when the copy ends or fails.
                Using ftpResponse = CType(response, FtpWebResponse),
                      responseStream = ftpResponse.GetResponseStream(),
                      localFile = New IO.FileStream(rutaLocal, IO.FileMode.Create)
                    Await responseStream.CopyToAsync(localFile)
                End Using

                Console.WriteLine($"Archivo descargado correctamente en: {rutaLocal}")
                ' Explorer opens on the folder after each successful file.
                AbrirUbicacion(carpetaDestino)
                Return True
            End If
            Return False
        Catch ex As Exception
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Asks the API to delete the remote backup; failures are only written to the console.
    ''' </summary>
    Public Async Sub EliminarArchivoFTPjson(nombreArchivo As String)
        Try
            Await Task.Run(Function() ApiGeneral.EliminarArchivosFTP(nombreArchivo))
        Catch ex As Exception
            Console.WriteLine($"Error al eliminar archivo {nombreArchivo}: {ex.Message}")
        End Try
    End Sub

    ''' <summary>
    ''' Columns are defined before data arrives; the result of CargarTablasLocales is ignored
    ''' because it reports its own error, and the loading indicator is removed either way.
    ''' </summary>
    Private Async Sub UserControl_Loaded(sender As Object, e As RoutedEventArgs)
        PeldenixCargando.SetCargando(Me, "Cargando información")
        CrearColumnasGrilla()
        Await CargarTablasLocales()
        PeldenixCargando.RemoveCargando(Me)
    End Sub

End Class
