''' <summary>
''' Discount kinds with explicit consecutive codes 1 through 12; zero matches no member, so an unset
''' variable holds none of them.
''' </summary>
Public Enum TiposDescuento
    DescuentoPorImpuestoAsumido = 1
    PagueUnoLleveOtro = 2
    DescuentosContractuales = 3
    DescuentoPorProntoPago = 4
    EnvioGratis = 5
    DescuentosEspecificosPorInventarios = 6
    DescuentoPorMontoDeCompras = 7
    DescuentoDeTemporada = 8
    DescuentoPorActualizacionDeProductosServicios = 9
    DescuentoGeneral = 10
    DescuentoPorVolumen = 11
    OtroDescuento = 12
End Enum
