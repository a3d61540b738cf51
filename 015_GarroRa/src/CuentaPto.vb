''' <summary>
''' Holds one budget account as exchanged with the budget service, with audit fields and a read-only
''' label derived from CodTipoCatPT.
''' </summary>
Public Class CuentaPto
    Public Property Id As String
    Public Property CodResPto As String
    Public Property CodTipoPT As Byte
    Public Property CodCtaPto As String
    Public Property NivelCtaPto As Byte
    Public Property TipoCtaPto As String
    Public Property NomCtaPto As String
    Public Property EsDeMovto As Boolean
    Public Property FechaMod As Date
    Public Property UsrMod As String
    Public Property FechaGen As Date
    Public Property UsrGen As String
    Public Property CodTipoCatPT As String
    Public Property Seleccion As Boolean
    Public Property EsAuxiliar As Boolean
    Public ReadOnly Property NombreTipoCatPT As String
        Get
            Dim Nombre As String
            ' CodTipoCatPT is a String, so it is compared with the texts "1" and "2"; any other
            ' value, including Nothing or " 1", gives "Desconocido".
            Select Case CodTipoCatPT
                Case CStr(1)
                    Nombre = "Territorial"
                Case CStr(2)
                    Nombre = "Descentralizada"
                Case Else
                    Nombre = "Desconocido"
            End Select
            Return Nombre
        End Get
    End Property
End Class
