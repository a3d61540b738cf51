''' <summary>
''' Repositorio centralizado de constantes para el app (BelleLia).
'''
''' <para>Regla de oro: por convención del repo, las constantes lógicas viven en
'''   subclases públicas dentro de <c>Constantes</c> y se referencian <b>siempre</b>
'''   con su clase completa (p.ej. <c>Constantes.Sentry.DsnStable</c>). Esto evita
'''   colisiones silenciosas por nombres repetidos y hace el uso explícito.</para>
'''
''' <para>Organización:</para>
''' <list type="bullet">
'''   <item><see cref="Contexto"/> — estado en runtime (mutable): canal, versión
'''   local y si es instalación Cloud.</item>
'''   <item><see cref="App"/> — identidad y canales (constantes).</item>
'''   <item><see cref="Sentry"/> — DSNs por canal, ambiente y prefijo de release.</item>
'''   <item><see cref="Archivos"/> — nombres canónicos de archivos en disco.</item>
'''   <item><see cref="Registro"/> — rutas y valores del registro de Windows.</item>
''' </list>
''' </summary>
Friend NotInheritable Class Constantes
    ''' <summary>
    ''' The private constructor keeps this class from being instantiated; everything in it is
    ''' reached through Shared members and constants, and the nested classes follow the same rule.
    ''' </summary>
    Private Sub New()
    End Sub

    ''' <summary>
    ''' Estado mutable del runtime; se llena/actualiza con información leída
    ''' del entorno.
    ''' </summary>
    Friend NotInheritable Class Contexto
        ''' <summary>Canal de actualizaciones activo (<c>stable</c> o <c>peldenix</c>).</summary>
        Friend Shared Property Canal As String = ""
        ''' <summary>Versión local del app leída del entorno.</summary>
        Friend Shared Property VersionLocal As String = ""
        ''' <summary>True si la instalación es CloudApps.</summary>
        Friend Shared Property EsCloud As Boolean = False
        Private Sub New()
        End Sub
    End Class

    ''' <summary>Identidad del app y nombres de canal.</summary>
    Friend NotInheritable Class App
        ''' <summary>Nombre base del app (producto sin sufijo de edición).</summary>
        Friend Const Nombre As String = "BelleLia"
        ''' <summary>Nombre completo en edición Cloud.</summary>
        Friend Const NombreCloud As String = "PeldenixCloudApps"
        ''' <summary>Canal estable (ediciones Cloud y no-Cloud).</summary>
        Friend Const CanalStable As String = "stable"
        ''' <summary>Canal Peldenix (instalación empresarial de PeldenixSQL).</summary>
        Friend Const CanalPeldenix As String = "peldenix"
        ''' <summary>Clave del appsync.config que indica build de PeldenixCloud.</summary>
        Friend Const ClaveConfigPeldenixCloud As String = "PeldenixCloud"

        ''' <summary>URL base de CloudApi (check de licencia, devices).</summary>
        Friend Const CloudApiUrl As String = "https://cloudapi.example"

        ''' <summary>Nombre completo del app según edición (Cloud o no).</summary>
        Friend Shared Function NombreActual() As String
            ' Reads EsCloud on every call, so the result follows the current Contexto rather than
            ' its value at startup.
            Return If(Constantes.Contexto.EsCloud, NombreCloud, Nombre)
        End Function
        ''' <summary>True si el runtime es Cloud + canal <c>stable</c>.</summary>
        Friend Shared Function EsCloudStable() As Boolean
            ' Both conditions must hold; with the default empty Canal this returns False.
            Return Constantes.Contexto.EsCloud AndAlso EsCanal(Constantes.Contexto.Canal, CanalStable)
        End Function
        ''' <summary>True si el runtime es NO-Cloud + canal <c>stable</c>.</summary>
        Friend Shared Function EsNoCloudStable() As Boolean
            Return (Not Constantes.Contexto.EsCloud) AndAlso EsCanal(Constantes.Contexto.Canal, CanalStable)
        End Function
        ''' <summary>True si el canal activo indica modo Peldenix.</summary>
        Friend Shared Function EsModoEmpresa() As Boolean
            ' Does not look at EsCloud, so a Cloud install on the peldenix channel also counts as
            ' enterprise mode.
            Return EsCanal(Constantes.Contexto.Canal, CanalPeldenix)
        End Function
        Private Shared Function EsCanal(ByVal canal As String, ByVal esperado As String) As Boolean
            ' Ordinal, case-insensitive match: "Stable" or "STABLE" equals "stable" regardless of
            ' culture, while Nothing or an empty canal matches neither channel.
            Return String.Equals(canal, esperado, StringComparison.OrdinalIgnoreCase)
        End Function
        Private Sub New()
        End Sub
    End Class

    ''' <summary>Constantes de Sentry (reporte de crash).</summary>
    Friend NotInheritable Class Sentry
        ''' <summary>DSN para canal stable (CloudApps y NO-Cloud stable).</summary>
        Friend Const DsnStable As String = "<SENTRY_DSN_STABLE>"
        ''' <summary>DSN para canal Peldenix (instalación empresarial PeldenixSQL).</summary>
        Friend Const DsnPeldenix As String = "<SENTRY_DSN_PELDENIX>"
        ''' <summary>Tag <c>Environment</c>.</summary>
        Friend Const Environment As String = "production"
        ''' <summary>Prefijo de release (<c>bellelia@x.y.z</c>).</summary>
        Friend Const PrefijoRelease As String = "bellelia@"

        ''' <summary>Timeout de flush tras error no controlado en WPF dispatcher (app sigue viva).</summary>
        Friend Shared ReadOnly FlushDispatcher As TimeSpan = TimeSpan.FromSeconds(2)
        ''' <summary>Timeout de flush tras error no controlado fatal (el CLR mata el proceso).</summary>
        Friend Shared ReadOnly FlushFatal As TimeSpan = TimeSpan.FromSeconds(5)

        ''' <summary>DSN que aplica según el canal y la edición del runtime.
        ''' Devuelve <c>Nothing</c> cuando no hay panel para el programa corriendo ahora
        ''' (seguridad: preferimos no mandar reportes a un panel incorrecto).</summary>
        Friend Shared Function DsnActual() As String
            ' The two tests cannot both be true, since each needs a different channel. The
            ' stable channel (Cloud or not) is tested first, then the peldenix channel in any
            ' edition. Example: EsCloud=True, Canal="Peldenix" gives DsnPeldenix; EsCloud=False,
            ' Canal="stable" gives DsnStable.
            If Constantes.App.EsCloudStable() OrElse Constantes.App.EsNoCloudStable() Then
                Return DsnStable
            ElseIf Constantes.App.EsModoEmpresa() Then
                Return DsnPeldenix
            Else
                ' Reached for an empty channel or any unknown channel; callers
                ' must handle Nothing.
                Return Nothing
            End If
        End Function

        Private Sub New()
        End Sub
    End Class

    ''' <summary>Nombres canónicos de archivos en disco.</summary>
    Friend NotInheritable Class Archivos
        ''' <summary>Updater v2 (<c>PeldenixUpdate.exe</c>).</summary>
        Friend Const UpdaterExe As String = "PeldenixUpdate.exe"
        ''' <summary>Updater v1 (legado, misma carpeta).</summary>
        Friend Const UpdaterAntiguoExe As String = "AlveRen.Updater.exe"

        ''' <summary>GUID estable del dispositivo (fallback portable).</summary>
        Friend Const DeviceGuidArchivo As String = "Device.guid"

        ''' <summary>Log fallback de errores de Sentry en disco.</summary>
        Friend Const SentryLogArchivo As String = "sentry-log.txt"

        Private Sub New()
        End Sub
    End Class

    ''' <summary>Rutas y nombres de valores del registro de Windows.</summary>
    Friend NotInheritable Class Registro
        ''' <summary>Clave raíz usada por BelleLia (HKCU).</summary>
        Friend Const ClavePeldenixSql As String = "SOFTWARE\PeldenixSQL"
        ''' <summary>Valor con el GUID estable del dispositivo.</summary>
        Friend Const ValorDeviceGuid As String = "deviceGuid"

        Private Sub New()
        End Sub
    End Class

End Class
