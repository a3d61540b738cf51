''' <summary>
''' Records one earlier snapshot of a document: who generated and modified it, when and from which
''' terminal, the kind of change, and its movement lines. Documento keeps a list of these in
''' ListaDocumentosANT.
''' </summary>
Public Class DocumentoContabilidadANT
    Public Property CodMod As Integer
    Public Property Documento As Integer
    Public Property FechaDoc As Date
    Public Property Tercero As Long
    Public Property TerEstab As Short
    Public Property Detalle As String
    Public Property UsuarioGen As String
    Public Property FechaGen As Date
    Public Property TerminalGen As String
    Public Property UsuarioMod As String
    Public Property FechaMod As Date
    Public Property TerminalMod As String
    Public Property ModoNIIF As Byte
    Public Property Fila As Integer
    Public Property TipoModifica As String
    Public Property ListadoMovimientos As List(Of MovimientoContabilidadANT)
End Class
