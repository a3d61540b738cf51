' Links a client document to a price list, recording when, by whom and from which terminal the
' link was made, along with display names and a list of BelneLio clients.
Imports BelneLio

Public Class ListaPreciosCliente
    Public Property Secuencial As Integer
    Public Property ClienteDocumento As Long
    Public Property Lista As Short
    Public Property FechaRegistro As Date
    Public Property Usuario As String
    Public Property Terminal As String
    Public Property Estado As String

    ''' <summary>
    ''' Marked Obsolete, so any use of this property raises a compiler warning; ClienteDocumento
    ''' carries the client identity as a Long.
    ''' </summary>
    <Obsolete>
    Public Property Cliente As Integer

    Public Property ListaNombre As String
    Public Property ClienteNombre As String

    Public Property ListaClientes As List(Of BelneLio.Cliente)

End Class
