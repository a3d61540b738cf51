''' <summary>
''' Carries one receivable entry for a third party, with its amount, contact details, document and
''' due dates and installments, and fetches such entries from the web service.
''' GetCarteraPorDocumento only builds a GET address from company, year and party id, then returns
''' WebQuery.GetQuery's WebRespuesta unchanged.
''' </summary>
Public Class CarteraPeldenix
    Property Cuenta As String
    Property Valor As Decimal
    Property Tercero As String
    Property NombreTercero As String
    Property Telefono1 As String
    Property Telefono2 As String
    Property Correo As String
    Property Direccion As String
    Property CodDep As String
    Property CodMun As String
    Property FechaDoc As Date
    Property FechaVence As Date
    Property Cuotas As DataTable
    Property CantCuotas As Integer
    Shared Function GetCarteraPorDocumento(ByVal empresa As String, ByVal año As String, ByVal tercero As Long) As WebRespuesta
        ' The year key is sent percent-encoded, while the argument values are inserted as given.
        Dim url As String = String.Format(
                                        "{0}/GetClientePeldenixSQL.asmx/GetCartera?Empresa={1}&A%C3%B1o={2}&Tercero={3}",
                                        WebQuery.urlServidor,
                                        empresa,
                                        año,
                                        tercero
                                      )
        Return WebQuery.GetQuery(url)
    End Function
End Class
