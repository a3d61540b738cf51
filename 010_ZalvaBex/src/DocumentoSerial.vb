''' <summary>
''' Carries one document's header, third-party contact data, totals and a list of serial field
''' values; only Numero has logic, which turns a missing value into an empty string.
''' </summary>
Public Class DocumentoSerial
    Public Property Secuencial As Integer
    Public Property Oficina As Integer
    Public Property FechaDoc As Date
    Public Property TipoDoc As String
    Public Property TipoComp As String
    Public Property IdTipoComp As Integer
    Public Property SecComp As Integer
    Public Property Prefijo As String
    ''' <summary>
    ''' Typed as Object, so the getter converts it back through ToString.
    ''' </summary>
    Private _numero As Object
    Public Property Numero As String
        Get
            ' A Nothing backing value yields "", so assigning Nothing and reading back gives an
            ' empty string, never Nothing.
            Return If(_numero?.ToString(), "")
        End Get
        Set(value As String)
            _numero = value
        End Set
    End Property
    Public Property Tercero As ULong
    Public Property NombreTercero As String
    Public Property NombreVendedor As String
    Public Property TipoIdentifi As String
    Public Property Celular As String
    Public Property Email As String
    Public Property Telefonos As String
    Public Property Subtotal As Decimal
    Public Property ValIva As Decimal
    Public Property ValorTotal As Decimal
    Public Property Individualizado As Boolean
    Public Property CodConfigInd As Integer
    Public Property NumeroIndiv As Integer
    Public Property ValEfectivo As Decimal
    Public Property ValCredito As Decimal
    ''' <summary>
    ''' Not initialized, so it is Nothing until a list is assigned.
    ''' </summary>
    Public Property Seriales As List(Of SerialCampo)

    ''' <summary>
    ''' Each entry pairs a field code with its string value and display name.
    ''' </summary>
    Public Class SerialCampo
        Public Property CodCampo As Integer
        Public Property Valor As String
        Public Property NombreCampo As String
    End Class
End Class
