''' <summary>
''' One dispatched line of a document, as the server returns it (property names are the JSON keys).
''' The repair screen (ZalveNex frmPopUpRecuperaOrdenes) lists a row whose cantidad differs from
''' CantDespGuardado as inconsistent.
''' </summary>
Public Class ConsultaGeneraDocumento
    Public Property NDoc As String
    Public Property Bodega As Integer
    Public Property documentoid As Integer
    Public Property itemid As Integer
    Public Property producto As String
    Public Property nombre As String
    Public Property cantidad As Decimal
    Public Property CantDespGuardado As Decimal
End Class
