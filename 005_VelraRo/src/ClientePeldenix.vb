' Holds a client's numeric code and name as a simple record.
Imports System.Data.SqlClient
Imports Dx = DevExpress.Data.Filtering

Public Class ClientePeldenix
    Public Property CodigoCliente As Integer
    Public Property NombreCliente As String
End Class
