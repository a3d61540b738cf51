' Describes one line of a budget document, with separate debit and credit amounts plus display
' names. It exposes a single Valor that picks whichever side is in use.
Imports System

Public Class MovimientoPresupuesto
    Public Property SecIngreso As Long
    Public Property IdDocumento As Long
    Public Property Item As Short
    Public Property CtaPto As String
    Public Property FuentePto As String
    Public Property CentroCosto As Short
    Public Property IDSysTipoAfecta As Short
    Public Property IdDocumentoAfecta As Long
    Public Property NumDocPtoAfecta As Integer
    Public Property VigenciaDocAfecta As Short
    Public Property Area As Integer
    Public Property Programa As String
    Public Property Producto As String
    Public Property Proyecto As String
    Public Property BPIN As String
    Public Property ValorD As Decimal
    Public Property ValorC As Decimal
    Public Property Detalle As String
    Public Property NombreArea As String
    Public Property NombreCuenta As String
    Public Property NombreFuente As String
    Public ReadOnly Property Valor As Decimal
        Get
            ' Only a zero debit falls through to the credit, so a line with both sides set reports
            ' the debit. For example, ValorD 0 and ValorC 300 give 300, while ValorD 200 and
            ' ValorC 300 give 200.
            If ValorD = 0 Then Return ValorC
            Return ValorD
        End Get
    End Property
End Class
