Imports System.IO
Imports Xunit

' Rows shaped like the callers' models: Id derived from the code (FormaPago, Producto...), a Decimal
' id (BdLocalTablas, the sync stamps) and a settable Integer Id (DocumentoInventario).
Public Class FilaCodigo
    Public Property Codigo As Short
    Public Property Nombre As String
    Public ReadOnly Property Id As String
        Get
            Return String.Format("{0}", Codigo)
        End Get
    End Property
End Class

Public Class FilaTablas
    Public Property id As Decimal
    Public Property NombreTabla As String
    Public Property FechaUltSincronizacion As DateTime
End Class

Public Class FilaDocumento
    Public Property Id As Integer
    Public Property Terminado As Boolean
End Class

' One class: the store is shared, so these tests must not run in parallel.
Public Class AlmacenLocalTests
    Implements IDisposable

    Private ReadOnly Bd As LocalDatabaseLiteDB

    Public Sub New()
        DatabaseSesion.InicializarBaseDatosLocal(New DatabaseSesion With {.ServidorSQL = Guid.NewGuid().ToString("N"), .NumeroEmpresa = 1})
        Bd = DatabaseSesion.DatabaseActual
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Bd.DisposeDatabase()
        Dim ruta = DatabaseSesion.SesionActual.RutaDatabaseFile
        For Each archivo In Directory.GetFiles(Path.GetDirectoryName(ruta), Path.GetFileNameWithoutExtension(ruta) & "*")
            File.Delete(archivo) ' the store and LiteDB's -log file
        Next
    End Sub

    <Fact> ' a sync delta is upserted by Id and the table is read back whole
    Public Sub GuardarLista_ActualizaPorIdEInsertaNuevas()
        Assert.False(File.Exists(DatabaseSesion.SesionActual.RutaDatabaseFile)) ' opened at first use
        Assert.Empty(Bd.TraerListadeTabla(Of FilaCodigo)("DatosFormaPago"))
        Bd.GuardarLista_InsertaOactualiza({New FilaCodigo With {.Codigo = 1, .Nombre = "Contado"}, New FilaCodigo With {.Codigo = 2, .Nombre = "Credito"}}, "DatosFormaPago")
        Assert.Equal(2, Bd.GuardarLista_InsertaOactualiza(New List(Of FilaCodigo) From {New FilaCodigo With {.Codigo = 2, .Nombre = "Credito 30"}, New FilaCodigo With {.Codigo = 3, .Nombre = "Tarjeta"}}, "DatosFormaPago"))
        Dim filas = Bd.TraerListadeTabla(Of FilaCodigo)("DatosFormaPago").OrderBy(Function(f) f.Codigo).ToList()
        Assert.Equal({"Contado", "Credito 30", "Tarjeta"}, filas.Select(Function(f) f.Nombre))
        Assert.Contains("DatosFormaPago", Bd.TraerNombresTablas())
        Assert.True(File.Exists(DatabaseSesion.SesionActual.RutaDatabaseFile))
    End Sub

    <Fact> ' sync stamps in "Tablas" keep their own id (0 included) and are found by condition
    Public Sub Tablas_SelloConIdCero_SeReemplazaYSeEncuentraPorCondicion()
        Dim numBdLocal As Integer = 0
        Bd.GuardaTipo_InsertaOactualiza(New FilaTablas With {.id = 0, .NombreTabla = "DatosCliente", .FechaUltSincronizacion = #2024-01-01#}, "Tablas")
        Bd.GuardarBdTablas(New FilaTablas With {.id = 0, .NombreTabla = "DatosCliente", .FechaUltSincronizacion = #2024-03-05 10:20:30#})
        Bd.GuardarBdTablas(New FilaTablas With {.id = 10, .NombreTabla = "DatosVendedores"})
        Assert.Equal(2, Bd.TraerListadeTabla(Of FilaTablas)("Tablas").Count)
        Dim sello = Bd.TraerObjetoTablaPorCondicion(Of FilaTablas)(Function(x) x.id = numBdLocal, "Tablas")
        Assert.Equal(#2024-03-05 10:20:30#, sello.FechaUltSincronizacion)
        Assert.Equal("DatosVendedores", Bd.TraerObjetoTablaPorCondicion(Of FilaTablas)(Function(x) x.NombreTabla = "DatosVendedores", "Tablas").NombreTabla)
        Assert.Null(Bd.TraerObjetoTablaPorCondicion(Of FilaTablas)(Function(x) x.id = 25, "Tablas"))
    End Sub

    <Fact> ' offline documents get their own number and are deleted by it; rows deleted by code; a table emptied
    Public Sub Borrar_PorIdPorCodigoYTablaEntera()
        Dim doc As New FilaDocumento With {.Terminado = True}
        Bd.GuardaTipo_InsertaOactualiza(doc, "DatosDocumentos")
        Bd.GuardaTipo_InsertaOactualiza(New FilaDocumento With {.Terminado = False}, "DatosDocumentos")
        Assert.True(doc.Id > 0)
        Bd.BorrarDatosDocumentoPorId(doc.Id)
        Assert.Equal({False}, Bd.TraerListadeTabla(Of FilaDocumento)("DatosDocumentos").Select(Function(d) d.Terminado))

        Bd.GuardarLista_InsertaOactualiza({New FilaCodigo With {.Codigo = 1}, New FilaCodigo With {.Codigo = 2}, New FilaCodigo With {.Codigo = 3}}, "DatosFormaPago")
        Bd.BorrarDatosTablas("DatosFormaPago", "2")
        Bd.BorrarDatosTablas("DatosFormaPago", "3")
        Assert.Equal({1S}, Bd.TraerListadeTabla(Of FilaCodigo)("DatosFormaPago").Select(Function(f) f.Codigo))
        Bd.BorrarDatosTablas("DatosFormaPago")
        Assert.Empty(Bd.TraerListadeTabla(Of FilaCodigo)("DatosFormaPago"))
        Assert.Single(Bd.TraerListadeTabla(Of FilaDocumento)("DatosDocumentos"))
    End Sub

End Class
