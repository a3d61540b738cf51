''' <summary>
''' Cost center with a responsible party, status, usage-limit flag and optional limit dates. Id
''' renders the Short Codigo as text, so code 15 gives "15".
''' </summary>
Public Class CentroCosto
    Public Property Codigo As Short
    Public Property Nombre As String
    Public Property Responsable As Long
    Public Property Estado As String
    Public Property LimitaUso As Boolean
    Public Property EsDeGastos As Byte
    Public Property FechaIniLimite As Nullable(Of Date)
    Public Property FechaFinLimite As Nullable(Of Date)

    Public ReadOnly Property Id As String
        Get
            Return String.Format("{0}", Codigo)
        End Get
    End Property

End Class
