''' <summary>
''' Account change kinds coded 0 to 19. Ninguno is 0 and Invalido is 1. They are followed mostly by
''' mark and unmark pairs, then two CxP/CxC detail swaps and two naturaleza changes.
''' </summary>
Public Enum TipoCambioCuenta
    Ninguno = 0
    Invalido = 1
    SeMarcaParaManejoDeTerceros = 2
    SeDesmarcaTerceros = 3
    SeMarcaSoloLaRetencion = 4
    SeDesmarcaRetencion = 5
    SeAgreganAuxiliares = 6
    SeQuitanAuxiliares = 7
    SeMarcaParaManejoDeIVA = 8
    SeDesmarcaManejoDeIVA = 9
    SeMarcaParaManejoDeCentroCostos = 10
    SeDesmarcaCentrodeCosto = 11
    SeMarcaParaManejodeDetallesCxP = 12
    SeMarcaParaManejodeDetallesCxC = 13
    SePasaDetallesCxPACxC = 14
    SePasaDetallesCxCACxP = 15
    SeDesmarcaDetallesCxP = 16
    SeDesmarcaDetallesCxC = 17
    SeCambiaNaturalezaC = 18
    SeCambiaNaturalezaD = 19
End Enum
