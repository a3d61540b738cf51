Imports System.IO
Imports LiteDB

''' <summary>
''' The local offline store: one LiteDB collection per table name ("DatosCliente", "Tablas", ...).
''' Rows are keyed by their Id property (LiteDB's _id), so saving a row with an Id already stored
''' replaces it; an Integer Id of 0 gets the next free number.
''' </summary>
Public Class LocalDatabaseLiteDB

    Private Shared ReadOnly Candado As New Object
    Private Shared _database As LiteDatabase

    ''' <summary>
    ''' The open file of DatabaseSesion.SesionActual, opened at first use. Setting it (Nothing included)
    ''' closes the file open before.
    ''' </summary>
    Public Shared Property Database As LiteDatabase
        Get
            SyncLock Candado
                If _database Is Nothing Then
                    Dim ruta = DatabaseSesion.SesionActual.RutaDatabaseFile
                    Directory.CreateDirectory(Path.GetDirectoryName(ruta))
                    _database = New LiteDatabase(ruta)
                End If
                Return _database
            End SyncLock
        End Get
        Set(value As LiteDatabase)
            SyncLock Candado
                If _database IsNot Nothing AndAlso _database IsNot value Then _database.Dispose()
                _database = value
            End SyncLock
        End Set
    End Property

    ''' <summary>
    ''' Makes sure the folder of the session's file exists (the file may still be missing).
    ''' </summary>
    Public Sub ComprobarUbicacionBD()
        Directory.CreateDirectory(Path.GetDirectoryName(DatabaseSesion.SesionActual.RutaDatabaseFile))
    End Sub

    Public Sub DisposeDatabase()
        Database = Nothing
    End Sub

    Public Function TraerNombresTablas() As IEnumerable(Of String)
        Return Database.GetCollectionNames().ToList()
    End Function

    Public Function TraerListadeTabla(Of T)(tabla As String) As List(Of T)
        Return Database.GetCollection(Of T)(tabla).FindAll().ToList()
    End Function

    ''' <summary>
    ''' The first row meeting condicion, or Nothing. The condition runs on the rows read, since LiteDB
    ''' cannot translate VB comparisons of strings.
    ''' </summary>
    Public Function TraerObjetoTablaPorCondicion(Of T)(condicion As Func(Of T, Boolean), tabla As String) As T
        Return Database.GetCollection(Of T)(tabla).FindAll().FirstOrDefault(condicion)
    End Function

    ''' <summary>
    ''' Inserts the new rows and replaces those whose Id is stored; returns the number of rows written.
    ''' </summary>
    Public Function GuardarLista_InsertaOactualiza(Of T)(lista As IEnumerable(Of T), tabla As String) As Integer
        Dim filas = lista.ToList()
        Database.GetCollection(Of T)(tabla).Upsert(filas)
        Return filas.Count
    End Function

    Public Function GuardarListaDatosEnTablaAsync(Of T)(lista As IEnumerable(Of T), tabla As String) As Task(Of Integer)
        Return Task.Run(Function() GuardarLista_InsertaOactualiza(lista, tabla))
    End Function

    ''' <summary>
    ''' Inserts or replaces one row; returns 1.
    ''' </summary>
    Public Function GuardaTipo_InsertaOactualiza(Of T)(dato As T, tabla As String) As Integer
        Database.GetCollection(Of T)(tabla).Upsert(dato)
        Return 1
    End Function

    ''' <summary>
    ''' Saves a row of the sync stamps table "Tablas".
    ''' </summary>
    Public Sub GuardarBdTablas(Of T)(dato As T)
        GuardaTipo_InsertaOactualiza(dato, "Tablas")
    End Sub

    ''' <summary>
    ''' Deletes the row of tabla whose Id, as text, is id.
    ''' </summary>
    Private Sub BorrarDatos(tabla As String, id As String)
        Database.GetCollection(tabla).DeleteMany(BsonExpression.Create("STRING($._id) = @0", New BsonValue(id)))
    End Sub

    ''' <summary>
    ''' Empties tabla, or deletes only the row with that Id when one is given.
    ''' </summary>
    Public Sub BorrarDatosTablas(tabla As String, Optional id As String = Nothing)
        If id Is Nothing Then
            Database.GetCollection(tabla).DeleteAll()
        Else
            BorrarDatos(tabla, id)
        End If
    End Sub

    Public Sub BorrarDatosProductoPorCodigo(codigo As String)
        BorrarDatos("DatosProducto", codigo)
    End Sub

    Public Sub BorrarDatosTiposIvaPorCodigo(codigo As Integer)
        BorrarDatos("DatosIvaTipo", CStr(codigo))
    End Sub

    Public Sub BorrarDatosPerfilImpuestoPorCodigo(codigo As Integer)
        BorrarDatos("DatosPerfilImpuesto", CStr(codigo))
    End Sub

    Public Sub BorrarDatosPerfilImpuestoConfigPorCodigo(codigo As Integer)
        BorrarDatos("DatosPerfilImpuestoConfig", CStr(codigo))
    End Sub

    Public Sub BorrarDatosPromocionPorCodigo(secuencial As Integer)
        BorrarDatos("DatosPrecioPromocion", CStr(secuencial))
    End Sub

    Public Sub BorrarDatosCuentaPorCodigo(codigo As String)
        BorrarDatos("DatosCuentas", codigo)
    End Sub

    Public Sub BorrarDatosClientePorIdentificacion(identificacion As Long)
        BorrarDatos("DatosCliente", CStr(identificacion))
    End Sub

    Public Sub BorrarDatosDocumentoPorId(id As Integer)
        BorrarDatos("DatosDocumentos", CStr(id))
    End Sub

End Class
