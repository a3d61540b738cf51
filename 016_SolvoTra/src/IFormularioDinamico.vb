Imports VelraRo

Public Interface IFormularioDinamico
    Sub Inicializar(contexto As Object, NombrePaso As String)
    Function EsValido() As Boolean
    Function Guardar() As Task(Of Boolean)
    Sub Limpiar()
    Sub DeshabilitarControles()
    Sub ModoLectura()
    ''' <summary>
    ''' Returns Object, so callers must know the concrete shape each form produces.
    ''' </summary>
    Function ObtenerDatos() As Object

    ''' <summary>
    ''' Evento que indica que el formulario terminó de cargar y puede recuperarse su información
    ''' </summary>
    Event FormularioCargado As EventHandler
End Interface
