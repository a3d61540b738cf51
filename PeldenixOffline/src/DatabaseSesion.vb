Imports System.IO

''' <summary>
''' The session the local offline store belongs to (set after login), and the store now open for it.
''' </summary>
Public Class DatabaseSesion

    Public Property ServidorSQL As String
    Public Property InstanciaSQL As String
    Public Property FechaTrabajo As Date
    Public Property NumeroEmpresa As Integer
    Public Property NombreUsuario As String
    Public Property NumeroOficina As Integer

    ''' <summary>
    ''' One file per server, SQL instance, company and office, under the user's local application data.
    ''' </summary>
    Public ReadOnly Property RutaDatabaseFile As String
        Get
            Dim nombre = $"{ServidorSQL}_{InstanciaSQL}_{NumeroEmpresa}_{NumeroOficina}.db"
            For Each caracter In Path.GetInvalidFileNameChars()
                nombre = nombre.Replace(caracter, "_"c)
            Next
            Return Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.LocalApplicationData), "Peldenix", "BaseLocal", nombre)
        End Get
    End Property

    Public Shared Property SesionActual As DatabaseSesion

    ''' <summary>
    ''' Nothing until InicializarBaseDatosLocal runs, and again once the caller drops it.
    ''' </summary>
    Public Shared Property DatabaseActual As LocalDatabaseLiteDB

    ''' <summary>
    ''' Closes the store of the previous session and makes sesion the current one. The file itself is
    ''' opened (and created) at the first read or write, so RutaDatabaseFile exists only after that.
    ''' </summary>
    Public Shared Sub InicializarBaseDatosLocal(sesion As DatabaseSesion)
        LocalDatabaseLiteDB.Database = Nothing
        SesionActual = sesion
        DatabaseActual = New LocalDatabaseLiteDB
    End Sub

End Class
