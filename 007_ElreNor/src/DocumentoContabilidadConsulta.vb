' Extends the document with looked-up voucher, third-party, establishment and office objects, so
' that query results can show names instead of codes.
Imports VelraRo
Public Class DocumentoContabilidadConsulta
    Inherits Documento

    Public Property ComprobanteObjeto As New Comprobante
    Public Property TerceroObjeto As New BelneLio.Cliente
    ''' <summary>
    ''' Has no initializer and stays Nothing when no establishment applies. Both name properties
    ''' below check for that.
    ''' </summary>
    Public Property TerceroEstabObjeto As BelneLio.ClienteEstab
    Public Property OficinaObjeto As New VelraRo.Oficina
    Public ReadOnly Property NombreTerceroConEstab As String
        Get
            If IsNothing(TerceroEstabObjeto) Then
                Return TerceroObjeto.NombreTerceroConIdentificacion
            Else
                ' Replace makes a single pass, so four spaces shrink to two rather than one. The
                ' establishment code is cast to Integer, which gives text such as ", Estab: 3 -
                ' Name".
                Return TerceroObjeto.NombreTerceroConIdentificacion.Trim().Replace("  ", " ") & ", Estab: " & CType(TerceroEstabObjeto.CodigoEstablecimiento, Integer) & " - " & TerceroEstabObjeto.Nombre.Trim()
            End If
        End Get
    End Property
    Public ReadOnly Property TerceroNombreCompleto As String
        Get
            Return TerceroObjeto.NombreTercero
        End Get
    End Property
    Public ReadOnly Property TerceroEstablecimientoNombre As String
        Get
            If IsNothing(TerceroEstabObjeto) Then
                Return "Sin Establecimiento"
            Else
                Return TerceroEstabObjeto.Nombre
            End If
        End Get
    End Property

End Class
