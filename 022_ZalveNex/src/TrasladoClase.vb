''' <summary>
''' Classes of transfer type (TrasladosTipo.Clase). Only the class the inventory transfer screen
''' lists is named: 2 is the inventory transfer, the class the accounting transfer screen leaves out.
''' </summary>
Public Enum TrasladoClase As Byte
    Traslados = 2
End Enum
