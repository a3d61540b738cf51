Imports VelraRo
''' <summary>
''' Interfaz que define el contrato para los validadores especializados de flujos.
''' Cada validador implementa reglas específicas de negocio.
''' </summary>
Public Interface IValidadorFlujoStrategy
    ''' <summary>
    ''' Ejecuta la validación sobre los pasos del flujo.
    ''' </summary>
    ''' <param name="pasos">Lista de pasos del flujo</param>
    ''' <param name="resultado">Objeto donde se acumulan errores y advertencias</param>
    Sub Validar(pasos As List(Of PasosFlujos), resultado As ResultadoValidacionFlujo)
End Interface
