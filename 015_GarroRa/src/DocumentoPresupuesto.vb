' Holds one budget document's header fields, its movement lines and some display-only names, and
' derives three read-only values from them: a status label from the Anulado and Actualizado flags,
' a label for the document it affects, and the remaining balance. None of the derived properties
' stores anything, so each read reflects the current field values. Movimientos starts as an empty
' list, so callers can add lines without creating it first.
Imports VelraRo
Imports Newtonsoft.Json

Public Class DocumentoPresupuesto
    Inherits AuditoriaBase
    Public Property IdDocumento As Long
    Public Property Oficina As Byte
    Public Property UnidadID As Short
    Public Property IDSysTipo As Short
    Public Property SituacionFondos As String
    Public Property NumDocumento As Integer
    Public Property SecDocContab As Integer
    Public Property FechaDoc As DateTime
    Public Property Tercero As Long
    Public Property FechaVence As DateTime
    Public Property ProcesoContractual As String
    Public Property NumContrato As String
    Public Property Detalle As String
    Public Property Comentario As String
    Public Property Valor As Decimal
    Public Property IDSysTipoAfecta As Short
    Public Property IdDocumentoAfecta As Long
    Public Property NumDocPtoAfecta As Integer
    Public Property VigenciaDocAfecta As Short
    Public Property AperturaCajaMenor As Boolean
    Public Property Estado As Boolean
    Public Property Actualizado As Boolean
    Public Property FechaCreacion As DateTime
    Public Property UsuarioCrea As String
    Public Property FechaUltMod As DateTime
    Public Property UsuarioUltMod As String
    Public Property Anulado As Boolean
    Public Property Proceso As Integer
    Public Property NumTramite As Integer
    Public Property NumTarea As Integer
    Public Property Movimientos As New List(Of MovimientoPresupuesto)
    Public Property NombreTercero As String
    Public Property NombreTipoDocumento As String

    Public ReadOnly Property EstadoDocumento As String
        Get
            ' Anulado is checked first, so a document flagged both annulled and updated reports
            ' "Anulado". With both flags False it reports "Activo".
            If Anulado Then
                Return "Anulado"
            ElseIf Actualizado Then
                Return "Actualizado"
            Else
                Return "Activo"
            End If
        End Get
    End Property

    Public ReadOnly Property TipoObjeto As TipoObjetoJson
        Get
            ' The numeric type code is cast straight to the enum. A code with no matching member
            ' still converts, giving an unnamed enum value rather than an error.
            Return CType(IDSysTipo, TipoObjetoJson)
        End Get
    End Property

    Public Property NumeroDocumentoVigencia As String
    Public Property NumeroDocAfectaVigencia As String
    Public Property NombreTipoDocAfecta As String
    Public ReadOnly Property DocumentoAfecta As String
        Get
            ' A null or whitespace-only number counts as empty and yields "" even when a type name
            ' is present.
            Dim numeroDoc As String = If(Me.NumeroDocAfectaVigencia, "").Trim()
            If numeroDoc = "" Then
                Return ""
            End If

            Dim nombreTipo As String = If(Me.NombreTipoDocAfecta, "").Trim()
            If nombreTipo = "" Then
                Return numeroDoc
            End If

            ' For example, type name "Registro" and number "15" give "Registro - No: 15".
            Return $"{nombreTipo} - No: {numeroDoc}"
        End Get
    End Property
    Public Property ValorAfectado As Decimal

    Public ReadOnly Property SaldoDisponible As Decimal
        Get
            ' Valor 1000 with ValorAfectado 250 gives 750. Nothing clamps the result, so it goes
            ' negative when ValorAfectado exceeds Valor.
            Return Me.Valor - Me.ValorAfectado
        End Get
    End Property

End Class
