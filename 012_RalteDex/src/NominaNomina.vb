''' <summary>
''' Describes a payroll with its office, voucher, cost centre and concept list.
''' </summary>
Public Class NominaNomina
    Public Property Id As Integer
    Public Property Nombre As String
    Public Property Oficina As Integer
    Public Property TipoComprobante As String
    Public Property IdComprobante As Integer
    Public Property CentroCosto As Integer
    Public Property ListaConceptos As New List(Of RalteDex.NominaCuenta)

    Public ReadOnly Property CodigoConTipo() As String
        Get
            ' For example, type "NE" with number 15 gives "NE-15"; a null type gives "-15".
            Return TipoComprobante & "-" & IdComprobante
        End Get
    End Property

End Class
