' Records one collection action on a receivable installment. The installment is identified by
' branch, account, third party, document number and installment. The record also holds the action
' taken, any commitment with its date, an optional email flag and address, and audit data (user,
' terminal, system date).
Imports System
Imports VelraRo.BelneLio
Imports VelraRo


Public Class GestionCartera
    Public Property Secuencia As Integer
    Public Property Sucursal As Integer
    Public Property Cuenta As String
    Public Property Tercero As Long
    Public Property Numdoc As String
    Public Property Cuota As Integer
    Public Property FechaGestion As Date
    Public Property TipoGestion As String
    Public Property DescGestion As String
    Public Property TipoCompromiso As String
    Public Property FechaCompromiso As Date
    Public Property DescCompromiso As String
    Public Property EnvioEmail As Boolean
    Public Property Email As String
    Public Property Usuario As String
    Public Property Terminal As String
    Public Property FechaSys As Date
    ''' <summary>
    ''' Display names kept beside the TipoGestion and TipoCompromiso codes.
    ''' </summary>
    Public Property NombreGestion As String
    Public Property NombreCompromiso As String
End Class
