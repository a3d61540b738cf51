' Stand-in for the vendor's older updater AlveRen.Updater (VersionControl): the member BelleLia calls.
' No update server is reached, so there is never anything to install.
Namespace AlveRen.Updater

    Public NotInheritable Class VersionControl

        Private Sub New()
        End Sub

        Public Shared Sub ActualizarAplicacion(aplicacion As String, propietario As Object, silencioso As Boolean, forzar As Boolean)
        End Sub
    End Class

End Namespace
