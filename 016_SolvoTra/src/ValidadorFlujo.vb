''' <summary>
''' Runs a fixed set of flow validation strategies over the same step list. Each strategy adds its
''' findings to one shared result, which is returned after all of them have run.
''' </summary>
Public Class ValidadorFlujo

    Private ReadOnly _validadores As List(Of IValidadorFlujoStrategy)

    Public Sub New()
        ' The strategies run in this list order, so errors appear grouped by validator in the same
        ' sequence.
        _validadores = New List(Of IValidadorFlujoStrategy) From {
            New ValidadorAccionesConDestino(),
            New ValidadorAccionesHuerfanas(),
            New ValidadorAccionesSinDestino(),
            New ValidadorAccionIniciar(),
            New ValidadorExistePasoInicial(),
            New ValidadorExistePasoFinal(),
            New ValidadorFlujoSinSalida(),
            New ValidadorPasoDebeTenerPermisos(),
            New ValidadorPasosHuerfanos(),
            New ValidadorTransicionesValidas(),
            New ValidadorPasoSinAcciones(),
            New ValidadorPasoFinalSinTransiciones()
        }
    End Sub
    Public Function Validar(pasos As List(Of PasosFlujos)) As ResultadoValidacionFlujo
        Dim resultado As New ResultadoValidacionFlujo()

        ' The loop does not stop when errors are found, so the result gathers errors from every
        ' strategy, and even an empty step list goes through each one.
        For Each validador In _validadores
            validador.Validar(pasos, resultado)
        Next

        Return resultado
    End Function

End Class
