''' <summary>
''' How a tax type applies its rate (IvaTipo.FormaAplica): 0 as a percentage, 1 as a fixed value.
''' </summary>
Public Enum FormaValor
    Porcentaje = 0
    Valor = 1
End Enum
