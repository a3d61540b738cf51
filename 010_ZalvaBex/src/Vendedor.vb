Public Class Vendedor
    Public Property CodVendedor As Short
    Public Property Identificacion As Long
    Public Property Nombre As String
    Public Property Zona As String
    Public Property Estado As String
    Public Property Calificacion As String
    Public Property PorcVentas As Decimal
    Public Property CodBarras As String
    ''' <summary>
    ''' Huella and HuellaImg are Nothing until assigned, so readers must allow for a missing array.
    ''' </summary>
    Public Property Huella As Byte()
    Public Property HuellaImg As Byte()
    Public Property ZonaNombre As String

    ''' <summary>
    ''' Recomputed on every read from CodVendedor, e.g. 7 gives "7".
    ''' </summary>
    ReadOnly Property Id As String
        Get
            Return $"{CodVendedor}"
        End Get
    End Property

    ''' <summary>The seller code as text under the name lists key on (frmInformeDiarioVentas' ValueMember); not sent to the API.</summary>
    <Newtonsoft.Json.JsonIgnore> Public ReadOnly Property Codigo As String
        Get
            Return Id
        End Get
    End Property
End Class
