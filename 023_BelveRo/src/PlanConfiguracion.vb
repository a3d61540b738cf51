' Holds one plan setting that links a plan to a characteristic, with its value, quantity and
' characteristic details.
Imports Newtonsoft.Json

Public Class PlanConfiguracion
    Property Id As Integer
    Property Caracteristica As Integer
    Property PlanPeldenix As Integer
    Property Valor As Decimal
    Property Cantidad As Integer
    Property ObjectCaracteristica As List(Of CaracteristicaModulo)
End Class
