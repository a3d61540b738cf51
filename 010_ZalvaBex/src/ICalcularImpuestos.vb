' Contract with a single method that maps CalcularImpuestosParams to a CalcularImpuestosResult.
Imports BelneLio.Modelos

Public Interface ICalcularImpuestos
    Function CalcularImpuestos(params As CalcularImpuestosParams) As CalcularImpuestosResult
End Interface
