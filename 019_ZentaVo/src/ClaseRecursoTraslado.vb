''' <summary>
''' Clases de Recursos Asociados en Registros de Traslado
''' </summary>
''' <remarks>Numeros y Textos Segun Dian Facturacion Electronica XML UBL</remarks>
Public Enum ClaseRecursoTraslado
    ''' <summary>
    ''' Keep these numbers unchanged: they are the codes written to the invoice XML.
    ''' </summary>
    Efectivo_y_o_Fondos = 1
    Inventario_de_Mercancías = 2
    Cuentas_por_Cobrar = 3
    Propiedad_Planta_y_Equipo_Activos = 4
    Otros_Activos = 5
    Cuentas_por_Pagar = 6
    Otros_Pasivos = 7
    Traslados_de_Ingresos = 8
    Traslados_de_Gastos = 9
End Enum
