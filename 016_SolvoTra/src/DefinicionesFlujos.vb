''' <summary>
''' Carries a flow definition record with its creating and modifying users, a code and integer
''' version, the id of a previous definition, a current flag and a state id.
''' </summary>
Public Class DefinicionesFlujos
    Public Property Id As String
    Public Property NombreFlujo As String
    Public Property FechaCrea As Date
    Public Property UsuarioCrea As String
    Public Property ModificadoPor As String
    Public Property CodigoFlujo As String
    Public Property Version As Integer
    Public Property IdDefinicionAnterior As String
    Public Property Vigente As Boolean
    Public Property IdEstado As String
    Public Property Codigo As String
    Public Property Nombre As String

End Class
