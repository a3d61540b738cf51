Option Strict On

''' <summary>
''' Base normativa de cotización/seguridad social asociada a un
''' concepto DIAN de nómina.
'''
''' Parametriza que, para el concepto identificado por <c>CodigoDian</c>,
''' el ingreso correspondiente debe cotizarse a Salud y/o Pensión y/o a la
''' base de liquidación de Parafiscales.
''' </summary>
Public Class NominaConceptoBases

    ''' <summary>
    ''' Identificador interno de la fila.
    ''' </summary>
    Public Property Id As Integer

    ''' <summary>
    ''' Código DIAN del concepto. Llave funcional que vincula la base con el concepto.
    ''' </summary>
    Public Property CodigoDian As String

    ''' <summary>
    ''' Indica si la base aplica para el cálculo de cotización a Salud.
    ''' </summary>
    Public Property AfectaBaseSalud As Boolean

    ''' <summary>
    ''' Indica si la base aplica para el cálculo de cotización a Pensión.
    ''' </summary>
    Public Property AfectaBasePension As Boolean

    ''' <summary>
    ''' Indica si el ingreso asociado hace parte de la base bruta para el
    ''' cálculo de las contribuciones parafiscales (Caja de Compensación).
    ''' </summary>
    Public Property AfectaBaseParafiscales As Boolean

    ''' <summary>
    ''' Bandera lógica de borrado suave.
    ''' </summary>
    Public Property Activo As Boolean

    ''' <summary>
    ''' Nombre del usuario de sesión que creó o modificó la base por última
    ''' vez.
    ''' </summary>
    Public Property UsuarioCrea As String

    ''' <summary>
    ''' Fecha y hora de creación o última modificación de la base.
    ''' </summary>
    Public Property FechaCrea As Date

End Class
