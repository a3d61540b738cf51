''' <summary>
''' A row of the catalogue values spreadsheet imported in frmTablasDeCatalogo (columns Codigo, Valor,
''' Estado) with the validation message of the row.
''' </summary>
Public Class CatalogoImportacion
    Public Property Codigo As String
    Public Property Valor As String
    Public Property Estado As String
    Public Property ErrorValidacion As String
End Class
