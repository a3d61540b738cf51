''' <summary>
''' Holds fixed lookup catalogs, each exposed as a Shared list on its own class: bank entities keyed
''' by a four-digit code, worker types keyed by two-digit string codes, and overtime kinds with a
''' surcharge percentage. Each list is built once when its class is first touched and is shared by
''' the whole process. Adding to or removing from a list therefore changes it for every caller. The
''' classes have no behaviour, so consumers look entries up by Codigo or bind the lists to
''' selectors.
''' </summary>
Public Class EntidadBancaria
    ''' <summary>
    ''' Declared as a public Shared field rather than a property, so a caller can replace the whole
    ''' list as well as modify its items. Codes are unique and not in numeric order.
    ''' </summary>
    Public Shared ListaBancos As New List(Of EntidadBancaria) From {
        New EntidadBancaria() With {.Codigo = 1059, .Nombre = "BANCAMIA S.A."},
        New EntidadBancaria() With {.Codigo = 1040, .Nombre = "BANCO AGRARIO"},
        New EntidadBancaria() With {.Codigo = 1052, .Nombre = "BANCO AV VILLAS"},
        New EntidadBancaria() With {.Codigo = 1013, .Nombre = "BANCO BBVA COLOMBIA S.A."},
        New EntidadBancaria() With {.Codigo = 1032, .Nombre = "BANCO CAJA SOCIAL"},
        New EntidadBancaria() With {.Codigo = 1066, .Nombre = "BANCO COOPERATIVO COOPCENTRAL"},
        New EntidadBancaria() With {.Codigo = 1558, .Nombre = "BANCO CREDIFINANCIERA"},
        New EntidadBancaria() With {.Codigo = 1051, .Nombre = "BANCO DAVIVIENDA"},
        New EntidadBancaria() With {.Codigo = 1001, .Nombre = "BANCO DE BOGOTA"},
        New EntidadBancaria() With {.Codigo = 1023, .Nombre = "BANCO DE OCCIDENTE"},
        New EntidadBancaria() With {.Codigo = 1062, .Nombre = "BANCO FALABELLA "},
        New EntidadBancaria() With {.Codigo = 1012, .Nombre = "BANCO GNB SUDAMERIS"},
        New EntidadBancaria() With {.Codigo = 1006, .Nombre = "BANCO ITAU"},
        New EntidadBancaria() With {.Codigo = 1060, .Nombre = "BANCO PICHINCHA S.A."},
        New EntidadBancaria() With {.Codigo = 1002, .Nombre = "BANCO POPULAR"},
        New EntidadBancaria() With {.Codigo = 1065, .Nombre = "BANCO SANTANDER COLOMBIA"},
        New EntidadBancaria() With {.Codigo = 1069, .Nombre = "BANCO SERFINANZA"},
        New EntidadBancaria() With {.Codigo = 1007, .Nombre = "BANCOLOMBIA"},
        New EntidadBancaria() With {.Codigo = 1061, .Nombre = "BANCOOMEVA S.A."},
        New EntidadBancaria() With {.Codigo = 1283, .Nombre = "CFA COOPERATIVA FINANCIERA"},
        New EntidadBancaria() With {.Codigo = 1009, .Nombre = "CITIBANK "},
        New EntidadBancaria() With {.Codigo = 1370, .Nombre = "COLTEFINANCIERA"},
        New EntidadBancaria() With {.Codigo = 1292, .Nombre = "CONFIAR COOPERATIVA FINANCIERA"},
        New EntidadBancaria() With {.Codigo = 1289, .Nombre = "COTRAFA"},
        New EntidadBancaria() With {.Codigo = 1551, .Nombre = "DAVIPLATA"},
        New EntidadBancaria() With {.Codigo = 1507, .Nombre = "NEQUI"},
        New EntidadBancaria() With {.Codigo = 1151, .Nombre = "RAPPIPAY"},
        New EntidadBancaria() With {.Codigo = 1019, .Nombre = "SCOTIABANK COLPATRIA"}
    }

    ''' <summary>
    ''' The catalog assigns Integer literals to this String property, which compiles only with
    ''' Option Strict Off. For example, 1059 is stored as "1059", so lookups must compare against
    ''' the text form.
    ''' </summary>
    Public Property Codigo As String

    Public Property Nombre As String

End Class

''' <summary>
''' Worker-type catalog whose codes skip values, for example 02 jumps to 04 and 23 jumps to 30. Only
''' the listed codes exist here.
''' </summary>
Public Class DianTipoTrabajador


    ''' <summary>
    ''' Codes keep their leading zero, so "01" matches an entry but "1" does not.
    ''' </summary>
    Public Property Codigo As String

    Public Property Nombre As String

    ''' <summary>
    ''' The auto-property initializer runs once per process. The trailing parentheses on the name do
    ''' not make this an indexed property.
    ''' </summary>
    Public Shared Property ListaTipoTrabajorDian() As New List(Of DianTipoTrabajador) From
        {
            New DianTipoTrabajador() With {.Codigo = "01", .Nombre = "Dependiente"},
            New DianTipoTrabajador() With {.Codigo = "02", .Nombre = "Servicio domestico"},
            New DianTipoTrabajador() With {.Codigo = "04", .Nombre = "Madre comunitaria"},
            New DianTipoTrabajador() With {.Codigo = "12", .Nombre = "Aprendices del Sena en etapa lectiva"},
            New DianTipoTrabajador() With {.Codigo = "18", .Nombre = "Funcionarios públicos sin tope máximo de ibc"},
            New DianTipoTrabajador() With {.Codigo = "19", .Nombre = "Aprendices del SENA en etapa productiva"},
            New DianTipoTrabajador() With {.Codigo = "21", .Nombre = "Estudiantes de postgrado en salud"},
            New DianTipoTrabajador() With {.Codigo = "22", .Nombre = "Profesor de establecimiento particular"},
            New DianTipoTrabajador() With {.Codigo = "23", .Nombre = "Estudiantes aportes solo riesgos laborales"},
            New DianTipoTrabajador() With {.Codigo = "30", .Nombre = "Dependiente entidades o universidades públicas con régimen especial en salud"},
            New DianTipoTrabajador() With {.Codigo = "31", .Nombre = "Cooperados o pre cooperativas de trabajo asociado"},
            New DianTipoTrabajador() With {.Codigo = "47", .Nombre = "Trabajador dependiente de entidad beneficiaria del sistema general de participaciones ‐ aportes patronales"},
            New DianTipoTrabajador() With {.Codigo = "51", .Nombre = "Trabajador de tiempo parcial"},
            New DianTipoTrabajador() With {.Codigo = "54", .Nombre = "Pre pensionado de entidad en liquidación."},
            New DianTipoTrabajador() With {.Codigo = "56", .Nombre = "Pre pensionado con aporte voluntario a salud"},
            New DianTipoTrabajador() With {.Codigo = "58", .Nombre = "Estudiantes de prácticas laborales en el sector público"}
        }

End Class


''' <summary>
''' Overtime and night-surcharge kinds, each tagged with a short code and the percentage applied on
''' top of the base hour.
''' </summary>
Public Class TiposHorasExtra

    Public Property Codigo As String

    Public Property Nombre As String

    ''' <summary>
    ''' Whole-number percentage, so 25 means twenty-five percent rather than 0.25. Values above 100,
    ''' such as 165, are allowed.
    ''' </summary>
    Public Property Porcentaje As Decimal

    ''' <summary>
    ''' The seven codes are distinct. The combined cases carry larger percentages than their plain
    ''' counterparts, for example HEN at 75 against HENDF at 165.
    ''' </summary>
    Public Shared Property ListaTiposHorasExtra() As New List(Of TiposHorasExtra) From
        {
            New TiposHorasExtra With {.Codigo = "HED", .Nombre = "Hora Extra Diurna", .Porcentaje = 25},
            New TiposHorasExtra With {.Codigo = "HEN", .Nombre = "Hora Extra Nocturna", .Porcentaje = 75},
            New TiposHorasExtra With {.Codigo = "HRN", .Nombre = "Hora Recargo Nocturno", .Porcentaje = 35},
            New TiposHorasExtra With {.Codigo = "HEDDF", .Nombre = "Hora Extra Diurna Dominical y Festivos", .Porcentaje = 115},
            New TiposHorasExtra With {.Codigo = "HRDDF", .Nombre = "Hora Recargo Diurno Dominical y Festivos", .Porcentaje = 90},
            New TiposHorasExtra With {.Codigo = "HENDF", .Nombre = "Hora Extra Nocturna Dominical y Festivos", .Porcentaje = 165},
            New TiposHorasExtra With {.Codigo = "HRNDF", .Nombre = "Hora Recargo Nocturno Dominical y Festivos", .Porcentaje = 125}
        }

End Class
