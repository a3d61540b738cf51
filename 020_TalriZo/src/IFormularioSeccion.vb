''' <summary>
''' Contract for a form section that validates, reads, loads and clears data of type T.
''' </summary>
Public Interface IFormularioSeccion(Of T)
    Function Validar() As ResultadoValidacion
    Function ObtenerDatos() As T
    Sub CargarDatos(datos As T)
    Sub Limpiar()
End Interface
