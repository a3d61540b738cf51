' Maps one row of an imported CSV file through CsvHelper, binding each of 27 positional columns to
' a string property. Each row carries document-level fields and the fields of one entry together.
Imports CsvHelper.Configuration.Attributes

Public Class MovimientoImportacion
    ''' <summary>
    ''' Index binds by zero-based column position, not header name, so any reordered column fills
    ''' the wrong property. Columns 0 to 8 hold document data.
    ''' </summary>
    <Index(0)> Public Property DocOficina As String
    <Index(1)> Public Property DocTipoComp As String
    <Index(2)> Public Property DocIdComp As String
    <Index(3)> Public Property DocNumero As String
    <Index(4)> Public Property DocFecha As String
    <Index(5)> Public Property DocTercero As String
    <Index(6)> Public Property DocDetalle As String
    <Index(7)> Public Property DocCheque As String
    <Index(8)> Public Property DocComentario As String

    ''' <summary>
    ''' Columns 9 to 26 hold entry data.
    ''' </summary>
    <Index(9)> Public Property Item As String
    <Index(10)> Public Property Cuenta As String
    <Index(11)> Public Property Tercero As String
    <Index(12)> Public Property Estab As String
    <Index(13)> Public Property CentroCosto As String
    <Index(14)> Public Property Detalle As String
    <Index(15)> Public Property Naturaleza As String
    ''' <summary>
    ''' Kept as text, so a malformed amount loads without conversion errors.
    ''' </summary>
    <Index(16)> Public Property Valor As String
    <Index(17)> Public Property Factura As String
    <Index(18)> Public Property Cuota As String
    <Index(19)> Public Property FechaVence As String
    <Index(20)> Public Property BaseRet As String
    <Index(21)> Public Property ConceptoRet As String
    <Index(22)> Public Property BaseIva As String
    <Index(23)> Public Property CodigoIva As String
    <Index(24)> Public Property Activo As String
    <Index(25)> Public Property Vehiculo As String
    <Index(26)> Public Property CodigoCP As String
End Class
