''' <summary>
''' Kinds of DIAN resolution held in ComprobantesResDian.TipoFactura. Only the kind the sales screen
''' names is listed: 7 is the POS electronic invoice (the POS e-invoicing setup and the sales screen
''' treat TipoFactura 7 as POS electronic).
''' </summary>
Public Enum FactElect_TipoRes
    PosElectronica = 7
End Enum
