''' <summary>Etapa(s) de ejecución presupuestal que puede afectar un concepto
''' (valor entero 0..11).</summary>
Public Enum EtapaEjecucion As Integer
    ''' <summary>(0) El concepto no sigue el ciclo de ejecución definido;
    ''' su impacto se calcula a través de recaudos y pagos del Tesoro.</summary>
    NoEjecuta = 0

    ''' <summary>(1) Partida inicial asignada a cada cuenta en la ley de presupuesto.</summary>
    Inicial = 1

    ''' <summary>(2) Partida incorporada a través de Actos Administrativos, aumenta disponibilidad.</summary>
    Adiciones = 2

    ''' <summary>(3) Partida desincorporada a través de Actos Administrativos, disminuye la disponibilidad.</summary>
    Reducciones = 3

    ''' <summary>(4) Valores que se agregan al presupuesto durante el año, aumenta disponibilidad.</summary>
    Creditos = 4

    ''' <summary>(5) Valores que se reducen al presupuesto durante el año, disminuye la disponibilidad.</summary>
    Contracreditos = 5

    ''' <summary>(6) Cantidad disponible para comprometer, para operaciones que se realizan manualmente.
    ''' Extiéndase a contratos o a proyectos de inversión.</summary>
    Disponibilidades = 6

    ''' <summary>(7) Impacta la disponibilidad apoyados con subsistemas financieros.</summary>
    Compromisos = 7

    ''' <summary>(8) Obligaciones contraídas con terceros, proveedores o funcionarios.</summary>
    Obligaciones = 8

    ''' <summary>(9) Valores de desembolso realizados por el Tesoro Nacional.</summary>
    Pagos = 9

    ''' <summary>(10) Valores efectivos de ingresos.</summary>
    Recaudo = 10

    ''' <summary>(11) Valores entregados a terceros, por devolución de pago.</summary>
    Devoluciones = 11

    ''' <summary>(12) Columna Rubro del detalle: en un traslado toma el valor desde el crédito.</summary>
    Rubro = 12
End Enum
