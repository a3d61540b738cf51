''' <summary>
''' Holds one row of an account-and-asset query as plain auto-properties with no logic, and its
''' self-typed list lets rows nest into a tree.
''' </summary>
Public Class ConsultaActivoXCuenta
    Public Property sucursal As Integer
    Public Property Cuenta As String
    Public Property NomCuenta As String
    Public Property CodACT As String
    Public Property Nombre As String
    Public Property Tipo As Integer
    Public Property SA As Decimal
    Public Property DB As Decimal
    Public Property CR As Decimal
    Public Property SF As Decimal
    Public Property SAA As Decimal
    Public Property DBA As Decimal
    Public Property CRA As Decimal
    Public Property SFA As Decimal
    Public Property Nivel As Integer
    Public Property NomTipo As String
    Public Property Clase As Integer
    Public Property NomClase As String
    Public Property EsdeMovimiento As Boolean
    Public Property Detalla As String
    Public Property TerCuenta As String
    Public Property Disponible As Boolean
    Public Property Grupo As String
    Public Property EsdeActivos As Integer
    Public Property Cta As String
    ''' <summary>
    ''' This list starts as Nothing because nothing here creates it, so a list must be assigned
    ''' before children are added, and each child can hold its own list.
    ''' </summary>
    Public Property ActivosXCuenta As List(Of ConsultaActivoXCuenta)
End Class
