''' <summary>
''' Module codes are set explicitly and out of order, with gaps such as 5, 7 to 9 and 11 to 22.
''' Stored or cast numbers depend on these exact values.
''' </summary>
Public Enum Modulos
    General = 0
    Contabilidad = 1
    Facturacion = 2
    Inventario = 4
    Seguridad = 3
    PosOffiline = 6
    ActivosFijos = 23
    Despachos = 10
    Nomina = 25
    Pedidos = 26
    Movil = 28
    Tesoreria = 31
    Restaurante = 32
    Presupuesto = 33
    Tramites = 34
    Contratacion = 35
    VigenciaFutura = 36
    Almacen = 37
End Enum
