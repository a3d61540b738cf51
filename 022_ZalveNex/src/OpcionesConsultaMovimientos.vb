''' <summary>
''' Holds the filter criteria for a query of inventory movements and turns them into a readable
''' Spanish phrase. Only NombreDescriptivo has logic; every other member is a plain settable value
''' it reads.
''' </summary>
Public Class OpcionesConsultaMovimientos
    Public Property TipoDocumento As String
    Public Property FechaDesde As Date
    Public Property FechaHasta As Date
    Public Property Producto As String
    Public Property Bodega As Integer
    Public Property Vendedor As Integer
    Public Property Presentacion As Integer
    Public Property Serial As String
    ''' <summary>
    ''' Numeric filters left at 0 count as unset, because NombreDescriptivo mentions them only when
    ''' they are greater than zero.
    ''' </summary>
    Public Property Oficina As Integer = 0
    Public Property Tercero As Long = 0
    Public Property TipoComp As String = ""
    Public Property IdTipoComp As String = ""
    Public Property CodPres As String = ""
    Public Property listaPrecio As String = ""

    Public ReadOnly Property NombreDescriptivo As String
        Get
            ' Each fragment starts with a space, so a non-empty result always begins with one,
            ' e.g. " ventas producto 'A1'".
            Dim descriptor As String = ""
            If Not String.IsNullOrWhiteSpace(TipoDocumento) Then
                Select Case TipoDocumento
                    Case "CO"
                        descriptor &= " compras"
                    Case "VE"
                        descriptor &= " ventas"
                    Case "DC"
                        descriptor &= " devoluciones en compras"
                    Case "DV"
                        descriptor &= " devoluciones en ventas"
                    ' Combined codes must match exactly, so "DC,CO" or "CO, DC" matches no case
                    ' and adds no type wording.
                    Case "CO,DC"
                        descriptor &= " compras y devoluciones en compras"
                    Case "VE,DV"
                        descriptor &= " ventas y devoluciones en ventas"
                    Case "NA"
                        descriptor &= " notas de ajuste"
                End Select
            Else
                descriptor &= " todos los tipos de documento"
            End If

            ' IdTipoComp is appended even when empty, giving e.g. " Tipo Comp. FV - ".
            If Not String.IsNullOrWhiteSpace(TipoComp) Then descriptor &= " Tipo Comp. " & TipoComp & " - " & IdTipoComp
            If Not String.IsNullOrWhiteSpace(Producto) Then descriptor &= " producto '" & Producto & "'"
            ' An unset Date is 01/01/0001, so the year test skips it; any date in 1991 or earlier
            ' is omitted too.
            If FechaDesde.Year > 1991 Then descriptor &= " desde '" & FechaDesde.ToString("dd/MM/yyyy") & "'"
            If FechaHasta.Year > 1991 Then descriptor &= " hasta '" & FechaHasta.ToString("dd/MM/yyyy") & "'"
            If Oficina > 0 Then descriptor &= " oficina '" & Oficina & "'"
            If Tercero > 0 Then descriptor &= " tercero '" & Tercero & "'"
            If Bodega > 0 Then descriptor &= " bodega '" & Bodega & "'"
            If Vendedor > 0 Then descriptor &= " vendedor '" & Vendedor & "'"
            If Presentacion > 0 Then descriptor &= " presentacion '" & Presentacion & "'"
            If Not String.IsNullOrWhiteSpace(Serial) Then descriptor &= " serial '" & Serial & "'"
            Return descriptor
        End Get
    End Property

End Class
