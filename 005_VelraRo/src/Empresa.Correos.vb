' Per-purpose outgoing-mail settings for a company, stored as one JSON list, and the logic that
' picks which SMTP account to send from. DeserializarLista and SerializarLista convert that list
' to and from the company's CorreosPropositos text. ResolverSmtpSender reads the list and looks
' for an entry whose Proposito matches. If there is no usable entry, it falls back to the
' company's general Email* settings, and it returns Nothing when neither source is usable.
' EmpresaCorreoProposito lists the four known purpose codes and their display names, which
' PropositoNombre uses to label each entry.
Imports Newtonsoft.Json

Public Class EmpresaCorreo
    Public Property Proposito As String
    Public Property CorreoDesde As String
    Public Property ClaveCorreoDesde As String
    Public Property NombreCorreoDesde As String
    Public Property SmtpUrl As String
    Public Property SmtpPuerto As Integer
    Public Property UsarSSL As Boolean
    ''' <summary>The sender address (CorreoDesde), as the purposes grid of the company screen names it.</summary>
    <JsonIgnore()>
    Public ReadOnly Property Correo As String
        Get
            Return CorreoDesde
        End Get
    End Property

    ''' <summary>
    ''' Display-only label built from Proposito through NombreDe and left out of the stored JSON, so
    ''' saved lists keep only the code; for example "nomina " shows as "Nómina", and an unknown
    ''' "VENTAS" shows unchanged.
    ''' </summary>
    <JsonIgnore()>
    Public ReadOnly Property PropositoNombre As String
        Get
            Return EmpresaCorreoProposito.NombreDe(Proposito)
        End Get
    End Property

    Public Shared Function DeserializarLista(json As String) As List(Of EmpresaCorreo)
        ' Null, empty or blank text gives an empty list, never Nothing, so callers can run
        ' FirstOrDefault on the result without a null check.
        If String.IsNullOrWhiteSpace(json) Then Return New List(Of EmpresaCorreo)
        Try
            ' A JSON literal null deserializes to Nothing, and If turns that into an empty list as
            ' well.
            Return If(JsonConvert.DeserializeObject(Of List(Of EmpresaCorreo))(json), New List(Of EmpresaCorreo))
        Catch
            ' Malformed JSON is swallowed here, so a damaged stored value behaves like "no
            ' specific entries" and resolution falls back to the general settings.
            Return New List(Of EmpresaCorreo)
        End Try
    End Function

    Public Shared Function SerializarLista(lista As List(Of EmpresaCorreo)) As String
        ' A null or empty list is stored as "" rather than "[]", and DeserializarLista reads ""
        ' back as an empty list, so the round trip keeps the same result.
        If lista Is Nothing OrElse lista.Count = 0 Then Return ""
        Return JsonConvert.SerializeObject(lista)
    End Function

    ''' <summary>
    ''' Convenience overload that returns Nothing for a null company and otherwise passes the
    ''' company's purpose JSON and general Email* fields to the overload below.
    ''' </summary>
    Public Shared Function ResolverSmtpSender(empresa As Empresa, proposito As String) As CalnoLix.EmailSmtpSender
        If empresa Is Nothing Then Return Nothing
        Return EmpresaCorreo.ResolverSmtpSender(
            empresa.CorreosPropositos,
            proposito,
            empresa.EmailCorreoDesde,
            empresa.EmailNombreCorreoDesde,
            empresa.EmailClaveCorreoDesde,
            empresa.EmailSmtpUrl,
            empresa.EmailSmtpPuerto,
            empresa.EmailUsarSSL)
    End Function

    Public Shared Function ResolverSmtpSender(correosPropositosJson As String,
                                              proposito As String,
                                              generalCorreoDesde As String,
                                              generalNombreCorreoDesde As String,
                                              generalClaveCorreoDesde As String,
                                              generalSmtpUrl As String,
                                              generalSmtpPuerto As Integer,
                                              generalUsarSSL As Boolean) As CalnoLix.EmailSmtpSender
        Dim lista = EmpresaCorreo.DeserializarLista(correosPropositosJson)
        ' Exact, case-sensitive match with no trimming, unlike NombreDe and EsValido, so a stored
        ' "nomina" will not match "NOMINA"; if codes repeat, the first entry wins.
        Dim especifico = lista.FirstOrDefault(Function(c) c.Proposito = proposito)

        ' An entry is used only when it has both a sender address and a server; a matching entry
        ' that lacks either falls through to the general settings, while an empty password or port
        ' 0 is passed on as is.
        If especifico IsNot Nothing AndAlso
           Not String.IsNullOrWhiteSpace(especifico.CorreoDesde) AndAlso
           Not String.IsNullOrWhiteSpace(especifico.SmtpUrl) Then
            ' The sender address also serves as the login user name; no separate user field
            ' exists.
            Return New CalnoLix.EmailSmtpSender With {
                .FromEmail = especifico.CorreoDesde,
                .FromName = especifico.NombreCorreoDesde,
                .Username = especifico.CorreoDesde,
                .Password = especifico.ClaveCorreoDesde,
                .ServerUrl = especifico.SmtpUrl,
                .ServerPort = especifico.SmtpPuerto,
                .UseSsl = especifico.UsarSSL
            }
        End If

        ' The general settings need the same two fields as a specific entry.
        If Not String.IsNullOrWhiteSpace(generalCorreoDesde) AndAlso
           Not String.IsNullOrWhiteSpace(generalSmtpUrl) Then
            Return New CalnoLix.EmailSmtpSender With {
                .FromEmail = generalCorreoDesde,
                .FromName = generalNombreCorreoDesde,
                .Username = generalCorreoDesde,
                .Password = generalClaveCorreoDesde,
                .ServerUrl = generalSmtpUrl,
                .ServerPort = generalSmtpPuerto,
                .UseSsl = generalUsarSSL
            }
        End If

        ' Reached when neither a specific entry nor the general settings have an address and a
        ' server, so callers must handle Nothing before sending.
        Return Nothing
    End Function
End Class

Public Class EmpresaCorreoProposito
    Public Const Nomina As String = "NOMINA"
    Public Const Facturacion As String = "FACTURACION"
    ''' <summary>
    ''' The constant's name differs from its stored code: entries saved under this purpose hold
    ''' "CARTERA", displayed as "Cartera".
    ''' </summary>
    Public Const Cobranza As String = "CARTERA"
    Public Const Compras As String = "COMPRAS"

    Public Shared ReadOnly Property Disponibles As List(Of EmpresaCorreoPropositoItem)
        Get
            ' Each read builds a fresh list, so callers may modify the result freely; NombreDe and
            ' EsValido therefore allocate a new list on every call.
            Return New List(Of EmpresaCorreoPropositoItem) From {
                New EmpresaCorreoPropositoItem With {.Codigo = Nomina, .Nombre = "Nómina"},
                New EmpresaCorreoPropositoItem With {.Codigo = Facturacion, .Nombre = "Facturación"},
                New EmpresaCorreoPropositoItem With {.Codigo = Cobranza, .Nombre = "Cartera"},
                New EmpresaCorreoPropositoItem With {.Codigo = Compras, .Nombre = "Compras"}
            }
        End Get
    End Property

    Public Shared Function NombreDe(proposito As String) As String
        If String.IsNullOrWhiteSpace(proposito) Then Return ""
        ' The input is trimmed and upper-cased before comparison, so " cartera" resolves to
        ' "Cartera".
        Dim item = Disponibles.FirstOrDefault(Function(p) p.Codigo = proposito.Trim().ToUpper())
        ' An unrecognised code is returned exactly as given, including any spaces, rather than as
        ' an empty string.
        Return If(item IsNot Nothing, item.Nombre, proposito)
    End Function

    Public Shared Function EsValido(proposito As String) As Boolean
        If String.IsNullOrWhiteSpace(proposito) Then Return False
        ' Uses the same normalisation as NombreDe and returns True only for the four codes listed
        ' in Disponibles.
        Return Disponibles.Any(Function(p) p.Codigo = proposito.Trim().ToUpper())
    End Function
End Class

''' <summary>
''' Code/display-name pair, so the codes can be listed with readable names.
''' </summary>
Public Class EmpresaCorreoPropositoItem
    Public Property Codigo As String
    Public Property Nombre As String
End Class
