Imports VelraRo

''' <summary>
''' Modelo para la tabla saminconta_nomina_conceptos (conceptos de nómina con cuentas contables).
''' Activo, Aumenta_Disminuye, Codigo_Dian, Cuenta_Credito, Cuenta_Debito, Fecha_Crea, Nombre, Usuario_Crea, idsaminconta_nomina_conceptos.
''' </summary>
Public Class Nominaconceptos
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
    ''' Account codes are kept as text, so they are stored exactly as given.
    ''' </summary>
    Public Property CuentaDebito As String

    Public Property CuentaCredito As String

    Public Property EsFondo As Boolean

    ''' <summary>
    ''' Texto "DEVENGADO" o "DEDUCCION" segun el signo Aumenta_Disminuye.
    ''' No se persiste: es un helper para mostrar en la grilla.
    ''' </summary>
    Public ReadOnly Property TipoConcepto As String
        Get
            ' This is the same mapping as NominaConceptoPersonalizado.TipoConcepto. Keep the two
            ' in step so both grids show the same label for the same sign.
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
