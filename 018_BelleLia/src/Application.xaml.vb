' Boots the WPF client. Startup first rewrites the two bundled updater executables from embedded
' resources. It then freezes cloud mode, channel and local version into Constantes.Contexto, runs
' the newer update path with the older one as fallback, patches the System.Net.Http binding
' redirect and starts Sentry reporting before showing MainWindow. A shared constructor hooks
' AssemblyResolve so a fixed set of library names resolve to a copy already in the process or a
' DLL beside the executable. Calls into the update and Sentry libraries sit in NoInlining Core
' methods wrapped by Try callers, so a failure to load those assemblies is raised inside the
' caller's Try and logged through SentryLog.
Imports VelraRo
Imports AlbeNor
Imports System.Threading
Imports System.Reflection
Imports System.Xml
Imports AlveRen.Updater
Imports System.Threading.Tasks
Imports System.Runtime.CompilerServices
Imports System.Windows
Imports System.Windows.Input
Imports Microsoft.Win32

Class Application
    Inherits System.Windows.Application

    '- Ensamblados cuya resolución se redirige a la instancia ya cargada en el proceso o, si no la hay,
    'a la DLL de la carpeta de la app.
    Private Shared ReadOnly EnsambladosRedirigidos As New HashSet(Of String)(StringComparer.OrdinalIgnoreCase) From {
        "Newtonsoft.Json", "System.Net.Http", "System.Buffers", "System.ValueTuple", "System.Memory",
        "System.Runtime.CompilerServices.Unsafe", "System.Numerics.Vectors", "System.Text.Json",
        "System.Text.Encodings.Web", "System.Threading.Tasks.Extensions", "System.Reflection.Metadata",
        "System.Collections.Immutable", "Microsoft.Bcl.AsyncInterfaces", "Sentry"}
    ''' <summary>
    ''' Per-thread set of names currently being loaded from disk. It is created lazily because a
    ''' ThreadStatic field's initializer would run only on the first thread.
    ''' </summary>
    <ThreadStatic>
    Private Shared _resolviendo As HashSet(Of String)

    ''' <summary>
    ''' Running in the shared constructor puts the handler in place before the first use of the
    ''' class, so before any startup code touches the redirected libraries.
    ''' </summary>
    Shared Sub New()
        AddHandler AppDomain.CurrentDomain.AssemblyResolve, AddressOf OnAssemblyResolve
    End Sub
    ''' <summary>
    ''' Matching is by simple name only, ignoring version and public key token. A request for any
    ''' version of a listed library is satisfied by whatever copy is loaded or lies in the folder.
    ''' Names outside the list return Nothing so the runtime's normal failure applies.
    ''' </summary>
    Private Shared Function OnAssemblyResolve(sender As Object, e As ResolveEventArgs) As Assembly
        Dim nombre = New AssemblyName(e.Name).Name
        If Not EnsambladosRedirigidos.Contains(nombre) Then Return Nothing

        '- Si el ensamblado ya está cargado en el proceso, reutilizar la instancia cargada.
        For Each asm In AppDomain.CurrentDomain.GetAssemblies()
            ' The first loaded assembly with the same simple name wins, even if its version
            ' differs from the one requested.
            If String.Equals(asm.GetName().Name, nombre, StringComparison.OrdinalIgnoreCase) Then Return asm
        Next

        '- Salvaguarda contra recursión: LoadFile podría volver a disparar AssemblyResolve.
        If _resolviendo Is Nothing Then _resolviendo = New HashSet(Of String)(StringComparer.OrdinalIgnoreCase)
        ' Add returns False when the name is already being loaded on this thread, which stops the
        ' loop where loading the file re-enters the resolver for the same name.
        If Not _resolviendo.Add(nombre) Then Return Nothing
        Try
            ' Only BaseDirectory is probed, using the simple name plus .dll; subfolders and
            ' culture-specific names are not tried.
            Dim ruta = IO.Path.Combine(AppDomain.CurrentDomain.BaseDirectory, nombre & ".dll")
            If IO.File.Exists(ruta) Then
                SentryLog($"AssemblyResolve: [{e.Name}] resuelto con la DLL de la carpeta de la app")
                Return Assembly.LoadFile(ruta)
            Else
                SentryLog($"AssemblyResolve: [{e.Name}] SIN resolver (no hay DLL en la carpeta de la app)")
            End If
        Catch ex As Exception
            SentryLog($"AssemblyResolve: [{e.Name}] ERROR {ex.GetType().Name}: {ex.Message}")
        Finally
            ' Runs on every exit path, including the Return inside Try, so a later request for the
            ' same name on this thread is resolved again instead of refused.
            _resolviendo.Remove(nombre)
        End Try

        ' Reached when the DLL is missing or loading threw; the runtime then raises its usual load
        ' failure.
        Return Nothing
    End Function
    ''' <summary>
    ''' The app folder is tried first, then LocalAppData\Peldenix, and writing stops at the first
    ''' success. All errors are swallowed, so logging never throws from the resolver or the crash
    ''' handlers.
    ''' </summary>
    Private Shared Sub SentryLog(ByVal msg As String)
        ' Each line carries a local timestamp to the millisecond and ends with a newline, so
        ' separate appends never run together.
        Dim l$ = $"{DateTime.Now:yyyy-MM-dd HH:mm:ss.fff} {msg}{Environment.NewLine}"
        Dim destinos = {AppDomain.CurrentDomain.BaseDirectory, IO.Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.LocalApplicationData), "Peldenix")}
        For Each d In destinos
            Try
                IO.Directory.CreateDirectory(d)
                Dim fichero = IO.Path.Combine(d, "sentry-log.txt")
                Dim info = New IO.FileInfo(fichero)
                ' Deleting instead of renaming drops the old history once the file passes 524288
                ' bytes; the next append starts a fresh file.
                If info.Exists AndAlso info.Length > 512 * 1024 Then info.Delete() '- rotación sencilla al superar 512 KB
                IO.File.AppendAllText(fichero, l)
                Exit For
            Catch
            End Try
        Next
    End Sub
    ''' <summary>
    ''' Repara, si existe, el redirect de System.Net.Http en el app.config instalado, fijándolo a 4.0.0.0.
    ''' Surte efecto en el siguiente arranque.
    ''' </summary>
    Private Shared Sub RepararRedirectSystemNetHttp()
        Try
            ' This is the running executable's .config file; the method returns quietly when there
            ' is none.
            Dim cfg = AppDomain.CurrentDomain.SetupInformation.ConfigurationFile
            If Not IO.File.Exists(cfg) Then Return
            ' PreserveWhitespace keeps the file's original formatting when it is saved back.
            Dim d As New XmlDocument() With {.PreserveWhitespace = True}
            d.Load(cfg)
            Dim ns As New XmlNamespaceManager(d.NameTable)
            ns.AddNamespace("b", "urn:schemas-microsoft-com:asm.v1")
            ' Binding redirects live in the asm.v1 namespace, so the b prefix is required in the
            ' XPath; only the first matching bindingRedirect is changed.
            Dim r = d.SelectSingleNode("//b:dependentAssembly[b:assemblyIdentity/@name='System.Net.Http']/b:bindingRedirect", ns)
            If r Is Nothing Then Return
            Dim vNuevo = r.Attributes("newVersion")?.Value
            If String.Equals(vNuevo, "4.0.0.0") Then Return '- ya correcto, nada que hacer
            r.Attributes("oldVersion").Value = "0.0.0.0-4.2.0.0"
            r.Attributes("newVersion").Value = "4.0.0.0"
            d.Save(cfg)
            SentryLog($"Config: redirect de System.Net.Http corregido ({vNuevo} -> 4.0.0.0); aplica en el próximo arranque")
        Catch ex As Exception
            SentryLog($"Config: no se pudo corregir el redirect de System.Net.Http: {ex.GetType().Name}: {ex.Message}")
        End Try
    End Sub
    ''' <summary>
    ''' Skips reporting under a debugger or when DsnActual gives Nothing. The channel, cloud flag,
    ''' version and DSN presence are logged first, so the file log shows why reporting is off.
    ''' </summary>
    Private Sub IniciarSentry()
        Try
            '- En desarrollo (depuración en Visual Studio) no se reporta nada.
            If Debugger.IsAttached Then
                SentryLog("Init: debugger adjunto, no reporta")
                Return
            End If
            Dim v = Constantes.Sentry.DsnActual()
            SentryLog($"Init: canal=[{Constantes.Contexto.Canal}] cloud={Constantes.Contexto.EsCloud} " & $"version=[{Constantes.Contexto.VersionLocal}] reporta={v IsNot Nothing}")
            If v Is Nothing Then Return

            ' VersionLocal is already frozen by App_Startup, so LeerVersionLocal must run before
            ' this method.
            IniciarSentryCore(v, Constantes.Contexto.VersionLocal)
            SentryLog("Init: OK")
        Catch ex As Exception
            SentryLog($"Init: ERROR {ex}")
        End Try
    End Sub
    ''' <summary>
    ''' Any failure, including the update library not loading, yields an empty string, so
    ''' Contexto.Canal never receives Nothing from here.
    ''' </summary>
    Private Function LeerCanalActual() As String
        Try
            Return LeerCanalActualCore()
        Catch ex As Exception
            SentryLog($"LeerCanalActual: ERROR {ex.GetType().Name}: {ex.Message}")
            Return ""
        End Try
    End Function
    <MethodImpl(MethodImplOptions.NoInlining)>
    Private Function LeerCanalActualCore() As String
        Return PeldenixUpdate.VersionControl.GetChannel(Constantes.App.NombreActual)
    End Function
    ''' <summary>
    ''' An empty result marks the version as unknown; IniciarSentryCore then leaves Release unset.
    ''' </summary>
    Private Function LeerVersionLocal() As String
        Try
            Return LeerVersionLocalCore()
        Catch ex As Exception
            SentryLog($"LeerVersionLocal: ERROR {ex.GetType().Name}: {ex.Message}")
            Return ""
        End Try
    End Function
    <MethodImpl(MethodImplOptions.NoInlining)>
    Private Function LeerVersionLocalCore() As String
        Dim v = PeldenixUpdate.VersionControl.GetLocalVersion(Constantes.App.NombreActual)
        Return If(v Is Nothing, "", v.ToString)
    End Function
    <MethodImpl(MethodImplOptions.NoInlining)>
    Private Sub IniciarSentryCore(ByVal dsn As String, ByVal versionLocal As String)
        ' The handle from Init is kept in _sentry so App_Exit can dispose it.
        _sentry = Sentry.SentrySdk.Init(Sub(o As Sentry.SentryOptions)
                                            o.Dsn = dsn
                                            o.Environment = "production"
                                            If Not String.IsNullOrEmpty(versionLocal) Then o.Release = "bellelia@" & versionLocal
                                            ' Zero disables performance tracing, so only errors
                                            ' and sessions are sent.
                                            o.TracesSampleRate = 0.0
                                            o.AutoSessionTracking = True
                                            o.SendDefaultPii = False '- nunca se envía PII
                                        End Sub)

        '- Captura de excepciones no controladas de la UI, del dominio y de las tareas.
        AddHandler DispatcherUnhandledException, Sub(s, args)
                                                     ' Handled is not set, so WPF's default handling
                                                     ' still follows the capture and flush.
                                                     Dim id = Sentry.SentrySdk.CaptureException(args.Exception)
                                                     SentryLog($"Captura UI id={id}: {args.Exception.GetType().Name}: {args.Exception.Message}")
                                                     ' Flush blocks the UI thread for up to
                                                     ' FlushDispatcher so the event can be sent before
                                                     ' the process may go down.
                                                     Sentry.SentrySdk.Flush(Constantes.Sentry.FlushDispatcher)
                                                     SentryLog("Captura UI: flush terminado")
                                                 End Sub
        AddHandler AppDomain.CurrentDomain.UnhandledException, Sub(s, args)
                                                                   ' ExceptionObject need not be an Exception; in that
                                                                   ' case nothing is captured but the flush still runs.
                                                                   Dim ex = TryCast(args.ExceptionObject, Exception)
                                                                   If ex IsNot Nothing Then
                                                                       Dim id = Sentry.SentrySdk.CaptureException(ex)
                                                                       SentryLog($"Captura fatal id={id}: {ex.GetType().Name}: {ex.Message}")
                                                                   End If
                                                                   ' This event precedes process termination, so
                                                                   ' flushing here is the last chance to deliver queued
                                                                   ' events.
                                                                   Sentry.SentrySdk.Flush(Constantes.Sentry.FlushFatal)
                                                                   SentryLog("Captura fatal: flush terminado")
                                                               End Sub
        AddHandler TaskScheduler.UnobservedTaskException, Sub(s, args)
                                                              ' Captured without a flush; this event fires only
                                                              ' when a faulted task is finalized without its
                                                              ' exception being observed.
                                                              Dim id = Sentry.SentrySdk.CaptureException(args.Exception)
                                                              SentryLog($"Captura task id={id}: {args.Exception.GetType().Name}: {args.Exception.Message}")
                                                          End Sub
    End Sub

    ''' <summary>
    ''' Set only after IniciarSentryCore ran; stays Nothing under a debugger or when no DSN applies.
    ''' </summary>
    Private Shared _sentry As IDisposable
    ''' <summary>
    ''' Registered in App_Startup as a class handler for every Button. An unhandled, unscoped
    ''' access-key press is swallowed and its target cleared unless the modifier state is exactly
    ''' Alt. A bare letter or Ctrl plus a letter therefore does not click a button.
    ''' </summary>
    Public Shared Sub OnAccessKeyPressed(ByVal sender As Object, ByVal e As System.Windows.Input.AccessKeyPressedEventArgs)
        If Not e.Handled AndAlso e.Scope Is Nothing Then

            If Keyboard.Modifiers = 0 OrElse Keyboard.Modifiers <> ModifierKeys.Alt Then

                e.Target = Nothing

                e.Handled = True
            End If
        End If
    End Sub
    ''' <summary>
    ''' Any failure, including the update library not loading, leaves the flag False, treating the
    ''' machine as compatible.
    ''' </summary>
    Private Sub TrySetWindowsCompatibilityFlag()
        Try
            SetWindowsCompatibilityFlagCore()
        Catch ex As Exception
            Helper.IsWindowsIncompatible = False
        End Try
    End Sub
    <MethodImpl(MethodImplOptions.NoInlining)>
    Private Sub SetWindowsCompatibilityFlagCore()
        Helper.IsWindowsIncompatible = PeldenixUpdate.VersionControl.GetDeviceInfo.EsWindowsAnteriorAWindows10
    End Sub
    ''' <summary>
    ''' Failures are ignored and Helper.DeviceId keeps its previous value.
    ''' </summary>
    Private Sub TrySetDeviceId()
        Try
            Helper.DeviceId = LeerDeviceGuid()
        Catch ex As Exception
        End Try
    End Sub
    ''' <summary>
    ''' Lookup order: a non-blank Device.guid file beside the executable, then deviceGuid in the
    ''' 32-bit registry view, then the 64-bit view. The first non-blank value wins, and an empty
    ''' string means none was found.
    ''' </summary>
    Private Shared Function LeerDeviceGuid() As String
        Try
            Dim fich = IO.Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "Device.guid")
            If IO.File.Exists(fich) Then
                Dim txt = IO.File.ReadAllText(fich).Trim
                If Not String.IsNullOrWhiteSpace(txt) Then Return txt
            End If
        Catch ex As Exception
        End Try

        ' Both views are tried because 64-bit Windows keeps 32-bit and 64-bit HKLM\SOFTWARE
        ' entries in separate places.
        For Each vista In {RegistryView.Registry32, RegistryView.Registry64}
            Try
                Using hklm = RegistryKey.OpenBaseKey(RegistryHive.LocalMachine, vista)
                    Using k = hklm.OpenSubKey("SOFTWARE\PeldenixSQL", False)
                        Dim val = If(k Is Nothing, Nothing, k.GetValue("deviceGuid"))
                        If val IsNot Nothing AndAlso Not String.IsNullOrWhiteSpace(val.ToString) Then Return val.ToString
                    End Using
                End Using
            Catch ex As Exception
            End Try
        Next
        Return ""
    End Function

    ''' <summary>
    ''' Under a debugger the update is skipped and reported as success. Any exception counts as
    ''' failure, which makes App_Startup try the older updater.
    ''' </summary>
    Private Function ActualizarApp() As Boolean
        If Debugger.IsAttached Then Return True
        Try
            Return ActualizarAppCore()
        Catch ex As Exception
            SentryLog($"ActualizarApp: ERROR {ex.GetType().Name}: {ex.Message}")
            Return False
        End Try
    End Function
    <MethodImpl(MethodImplOptions.NoInlining)>
    Private Function ActualizarAppCore() As Boolean
        Return PeldenixUpdate.VersionControl.ActualizarAplicacion(Constantes.App.NombreActual, Nothing, False, False)
    End Function

    ''' <summary>
    ''' Returns True whenever the older updater's call completes, whatever it reports; only an
    ''' exception yields False.
    ''' </summary>
    Private Function ActualizarApp_Antiguo() As Boolean
        If Debugger.IsAttached Then Return True
        Try
            ActualizarApp_AntiguoCore()
        Catch ex As Exception
            SentryLog($"ActualizarApp_Antiguo: ERROR {ex.GetType().Name}: {ex.Message}")
            Return False
        End Try
        Return True
    End Function
    <MethodImpl(MethodImplOptions.NoInlining)>
    Private Sub ActualizarApp_AntiguoCore()
        AlveRen.Updater.VersionControl.ActualizarAplicacion(Constantes.App.NombreActual, Nothing, False, False)
    End Sub
    ''' <summary>
    ''' Writes the embedded bytes to path only when the file on disk differs, after deleting
    ''' leftover path.old* copies. If the direct write fails, for example while that executable is
    ''' running, the file is renamed to path.old plus a 32-hex-digit suffix. The bytes are then
    ''' written under the original name, and the renamed copy is removed on a later start.
    ''' </summary>
    Private Shared Sub RefrescarBinario(ByVal path$, ByVal contenido As Byte())
        Try
            For Each viejo In IO.Directory.GetFiles(IO.Path.GetDirectoryName(path), IO.Path.GetFileName(path) & ".old*")
                Try : IO.File.Delete(viejo) : Catch : End Try
            Next
        Catch : End Try
        Try
            If IO.File.Exists(path) Then
                Dim actual = IO.File.ReadAllBytes(path)
                ' Comparing lengths first skips the byte-by-byte check when sizes differ.
                If actual.Length = contenido.Length AndAlso actual.SequenceEqual(contenido) Then Return '- ya está al día
            End If
            If FileSave(path, contenido) Then Return
            IO.File.Move(path, $"{path}.old.{Guid.NewGuid.ToString("N")}")
            FileSave(path, contenido)
        Catch
        End Try
    End Sub
    ''' <summary>
    ''' FileMode.Create truncates an existing file. Any exception becomes False so RefrescarBinario
    ''' can fall back to renaming.
    ''' </summary>
    Private Shared Function FileSave(ByVal path As String, ByVal file() As Byte) As Boolean
        Try
            Using st As New System.IO.FileStream(path, System.IO.FileMode.Create, System.IO.FileAccess.Write)
                st.Write(file, 0, file.Length)
            End Using
            Return True
        Catch ex As Exception
            Return False
        End Try
    End Function

    '- AppSettings del ejecutor, tolerante a una sección de configuración errónea
    Private Shared Function ReadSetting(ByVal key As String) As String
        Try
            ' Gives Nothing for a missing key or a malformed appSettings section; other exceptions
            ' propagate.
            Return If(System.Configuration.ConfigurationManager.AppSettings(key), Nothing)
        Catch e As Configuration.ConfigurationErrorsException
            Return Nothing
        End Try
    End Function
    ''' <summary>
    ''' The session is closed only when the main form reports a connection. An error while disposing
    ''' Sentry is ignored so exit proceeds.
    ''' </summary>
    Public Sub App_Exit(ByVal sender As Object, ByVal e As ExitEventArgs)
        If AlbeNor.frmPrincipal.Conectado Then Seguridad.Seguridad.CerrarSesion()
        Try
            If _sentry IsNot Nothing Then _sentry.Dispose()
        Catch ex As Exception
        End Try

    End Sub

    ''' <summary>
    ''' Order matters: binaries are refreshed before any update call, and context values are frozen
    ''' before channel activation and before IniciarSentry reads them. DeviceId is set before
    ''' MainWindow is created.
    ''' </summary>
    Public Async Sub App_Startup(ByVal sender As Object, ByVal e As StartupEventArgs)
        RefrescarBinario(AppDomain.CurrentDomain.BaseDirectory & "\" & "AlveRen.Updater.exe", My.Resources.AlveRen_Updater)
        RefrescarBinario(AppDomain.CurrentDomain.BaseDirectory & "\" & "PeldenixUpdate.exe", My.Resources.PeldenixUpdate)

        '- Congela en el proceso el modo cloud, el canal y la versión local.
        Constantes.Contexto.EsCloud = (ReadSetting("PeldenixCloud") = "1")
        ' EsCloud is True only when the setting is exactly "1"; a missing or different value means
        ' not cloud.
        Constantes.Contexto.Canal = LeerCanalActual()
        Constantes.Contexto.VersionLocal = LeerVersionLocal()

        '- En cloud se enruta la API hacia su URL propia; si no, se activa el canal leído.
        If Constantes.Contexto.EsCloud Then
            Helper.CloudModoActivo = True
            Parametros.CloudApiUrl = "https://api.cloud.example"
        Else
            ' Outside cloud mode the channel just read is activated, which may be an empty string
            ' when reading failed.
            Parametros.ActivarModoCanal(Constantes.Contexto.Canal)
        End If

        '- Comprobar versiones de la aplicación
        Dim upd As Boolean = ActualizarApp()
        ' The older updater runs only when the newer one returned False or threw; upd ends True if
        ' either succeeded.
        If Not upd Then upd = ActualizarApp_Antiguo()

        ' Runs on every start, so a redirect patched now applies from the next start.
        RepararRedirectSystemNetHttp()
        IniciarSentry()

        TrySetWindowsCompatibilityFlag()

        '- Congela el DeviceId antes de que se use el Helper.
        TrySetDeviceId()

        '- Las teclas de acceso de los botones solo responden con Alt
        System.Windows.EventManager.RegisterClassHandler(GetType(System.Windows.Controls.Button), System.Windows.Input.AccessKeyManager.AccessKeyPressedEvent, New System.Windows.Input.AccessKeyPressedEventHandler(AddressOf Application.OnAccessKeyPressed))

        ' MainWindow receives True when neither updater succeeded.
        Dim pal = New MainWindow(Not upd)

        ' The half-second wait runs on a pool thread. Startup returns at the Await and the UI
        ' thread stays free until the window is shown.
        Await Task.Run(Sub()
                           Thread.Sleep(500)
                       End Sub)
        pal.Show()
    End Sub

End Class
