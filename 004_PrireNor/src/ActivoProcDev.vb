''' <summary>
''' Plain data holders with no logic: ActivoProcDev carries a numbered record with user, terminal
''' and status fields, plus an anulado flag whose nullable FecAN stays Nothing until set;
''' ActivoProcDevDoc pairs a process number with a document number.
''' </summary>
Public Class ActivoProcDev
    Public Property SecProc As Integer
    Public Property Mes As Int16
    Public Property Usr As String
    Public Property Fec As Date
    Public Property Terminal As String
    Public Property anulado As Boolean
    Public Property UsrAN As String
    Public Property FecAN As Date?
    Public Property Estado As String
End Class

Public Class ActivoProcDevDoc
    Public Property Proceso As Integer
    Public Property Documento As Integer
End Class
