' Pairs a process header (sequence, user, date, terminal, module, state, error flag) with an
' IdCierre and its detail rows.
Imports System.Collections.Generic
Public Class Cierre

#Region "CabeceraApertura"
	Public Property Secuencia As Integer
	Public Property Tipo As String
	Public Property Usuario As String
	Public Property Fecha As DateTime
	Public Property Terminal As String
	Public Property UsuWin As String
	Public Property TuvoError As Boolean
	Public Property Modulo As String
	Public Property Estado As String
	Public Property SecuencialDocumentos As String
#End Region

#Region "Datos"
	Public Property IdCierre As String
	''' <summary>
	''' Created empty with the object, so rows can be added at once.
	''' </summary>
	Public Property CierreDetalles As New List(Of BelneLio.ProcesoCierreDetalles)
#End Region

End Class
