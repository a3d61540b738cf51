' Holds one record's settings plus a child list of CajaMedioPagoRef entries, with no logic beyond
' creating that list.
Option Strict On
Option Explicit On


Imports System.Collections.Generic

Public Class CajaMedioPago

    Public Property CodMedio As Short

    Public Property NomMedio As String

    Public Property FPago As Short

    Public Property PideRef As Boolean

    Public Property DetalleRef As String

    Public Property PermiteCambio As Boolean

    Public Property Imagen As Byte()

    Public Property Usr As String

    Public Property FechaSys As DateTime

    Public Property Activo As Boolean

    Public Property NombreFormaPago As String

    ''' <summary>
    ''' Starts as an empty list on construction, so Add needs no null check unless a caller assigns
    ''' Nothing.
    ''' </summary>
    Public Property MediosPagoReferencia As New List(Of CajaMedioPagoRef)

End Class
