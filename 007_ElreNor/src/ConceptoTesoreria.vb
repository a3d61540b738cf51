''' <summary>
''' Holds one concept's account, budget and fund fields, flags for what it requires or allows, audit
''' data and the owning Empresa. The only logic is ActivoTexto, which turns the Activo flag into a
''' display label.
''' </summary>
Public Class ConceptoTesoreria

    Public Property Id As String
    Public Property Nombre As String
    Public Property Codigo As String
    Public Property Tipo As String
    Public Property CuentaContable As String
    Public Property CuentaPresupuestal As String
    Public Property FuentePto As String
    Public Property Activo As Boolean
    Public Property FechaCrea As DateTime
    Public Property UsuarioCrea As String
    Public Property ModificadoPor As String
    Public Property RequiereTercero As Boolean
    Public Property RequiereCartera As Boolean
    Public Property PermiteAnticipo As Boolean
    Public Property Observacion As String
    Public Property Empresa As Integer
    Public Property Clasificacion As Integer
    Public Property TipoDescripcion As String

    Public ReadOnly Property ActivoTexto As String
        Get
            ' A new instance has Activo False and so shows "Inactivo".
            Return If(Not Activo, "Inactivo", "Activo")
        End Get
    End Property
End Class
