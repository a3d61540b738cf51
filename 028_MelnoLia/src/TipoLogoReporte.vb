Public Enum TipoLogoReporte
    ''' <summary>
    ''' Zero is the default value, so an unassigned variable means Automatico.
    ''' </summary>
    Automatico = 0
    LogoEmpresa = 1
    LogoOficina = 2
    ''' <summary>
    ''' No logo is printed.
    ''' </summary>
    Ninguno = 3
End Enum
