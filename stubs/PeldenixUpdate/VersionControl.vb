' Stand-in for the vendor's updater PeldenixUpdate (VersionControl): the members BelleLia calls.
' No update server is reached: there is no channel, the installed version is the program's own,
' the program is always current, and there are no release notes; the last note read is kept in memory.
Namespace PeldenixUpdate

    Public NotInheritable Class VersionControl

        Private Shared ReadOnly UltimasLeidas As New Dictionary(Of String, String)

        Private Sub New()
        End Sub

        ''' <summary>
        ''' Update channel the application was installed from: "" (none), so the login uses the server
        ''' the user enters.
        ''' </summary>
        Public Shared Function GetChannel(aplicacion As String) As String
            Return ""
        End Function

        Public Shared Function GetLocalVersion(aplicacion As String) As Version
            Return Reflection.Assembly.GetEntryAssembly()?.GetName().Version
        End Function

        ''' <summary>
        ''' True: the application is current (the stand-in knows no newer version).
        ''' </summary>
        Public Shared Function ActualizarAplicacion(aplicacion As String, propietario As Object, silencioso As Boolean, forzar As Boolean) As Boolean
            Return True
        End Function

        Public Shared Function GetDeviceInfo() As DeviceInfo
            Return New DeviceInfo()
        End Function

        ''' <summary>
        ''' Nothing: no page of release notes.
        ''' </summary>
        Public Shared Function GetNotasVersion(aplicacion As String, antesDeId As Integer?, cantidad As Integer) As PaginaNotasVersion
            Return Nothing
        End Function

        Public Shared Function GetUltimaVersionNotasLeida(aplicacion As String) As String
            SyncLock UltimasLeidas
                Dim version As String = Nothing
                UltimasLeidas.TryGetValue(aplicacion, version)
                Return version
            End SyncLock
        End Function

        Public Shared Sub SetUltimaVersionNotasLeida(aplicacion As String, version As String)
            SyncLock UltimasLeidas
                UltimasLeidas(aplicacion) = version
            End SyncLock
        End Sub
    End Class

    Public Class DeviceInfo
        ''' <summary>
        ''' False: every system is taken as supported.
        ''' </summary>
        Public ReadOnly Property EsWindowsAnteriorAWindows10 As Boolean = False
    End Class

    Public Class PaginaNotasVersion
        Public Property HayMas As Boolean
        Public Property Notas As New List(Of NotaVersion)
    End Class

    Public Class NotaVersion
        Public Property VersionId As Integer
        Public Property Version As String
        Public Property Fecha As Date?
        Public Property Nuevo As String()
        Public Property Mejorado As String()
        Public Property Corregido As String()
        Public Property EsNotaGenerica As Boolean
    End Class

End Namespace
