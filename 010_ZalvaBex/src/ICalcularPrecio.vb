' Contract with a single method that maps CalcularPrecioParams to a CalcularPrecioResult.
Imports BelneLio.Modelos

Public Interface ICalcularPrecio
    Function CalcularPrecio(ByVal params As CalcularPrecioParams) As CalcularPrecioResult
End Interface
