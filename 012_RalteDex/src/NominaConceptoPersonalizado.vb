Imports VelraRo

''' <summary>
''' Modelo para conceptos personalizados de nomina por empresa (tabla SAMNomina_Conceptos_Personalizados).
''' Codigo_Dian, Nombre, Aumenta_Disminuye, Activo, Usuario_Crea, Fecha_Crea, id.
''' </summary>
Public Class NominaConceptoPersonalizado
    Public Property Id As Integer

    Public Property CodigoDian As String

    Public Property Nombre As String

    Public Property AumentaDisminuye As Boolean

    Public Property Activo As Boolean

    Public Property UsuarioCrea As String

    ''' <summary>
    ''' Not nullable. An unset creation date holds the Date default instead of Nothing.
    ''' </summary>
    Public Property FechaCrea As Date

    ''' <summary>
    ''' Texto "DEVENGADO" o "DEDUCCION" segun el signo Aumenta_Disminuye.
    ''' No se persiste: es un helper para mostrar en la grilla.
    ''' </summary>
    Public ReadOnly Property TipoConcepto As String
        Get
            ' True means accrual. False, which is also the value on a new instance, always shows
            ' "DEDUCCION".
            If AumentaDisminuye Then Return "DEVENGADO"
            Return "DEDUCCION"
        End Get
    End Property

    ''' <summary>
    ''' Referencia al objeto ConceptoNomina DIAN elegido por el usuario en el combo
    ''' del formulario. Sirve para enganchar el dato al disparar las notificaciones.
    ''' </summary>
    Public Property ConceptoDian As ConceptoNomina
End Class
