Imports System.ComponentModel.DataAnnotations
Imports System.IO
Imports System.IO.Compression
Imports System.Text
Imports Xunit

' The parts of VelraRo that do not call the server: event bus, logging, mail sender choice,
' conversions and rounding, shared model and settings.
Public Class ModeloTests

    ''' <summary>
    ''' Records each notification in the order received.
    ''' </summary>
    Private Class Pantalla
        Implements IObserver
        Public Recibidos As New List(Of TiposEventosObservables)
        Public Sub UpdateFromObservable(tipoEvento As TiposEventosObservables) Implements IObserver.UpdateFromObservable
            Recibidos.Add(tipoEvento)
        End Sub
    End Class

    <Fact>
    Public Sub Observable_AvisaSoloAQuienEstaSuscrito()
        Dim p As New Pantalla
        ' The observer is attached twice yet receives the first event once, so a repeated Attach
        ' adds no second entry. After Detach it gets nothing, which also keeps it from receiving
        ' events in other tests.
        Observable.Attach(p)
        Observable.Attach(p)
        Observable.Notify(TiposEventosObservables.ActualizarTerceros)
        Observable.Detach(p)
        Observable.Notify(TiposEventosObservables.ActualizarCuentas)
        Assert.Equal({TiposEventosObservables.ActualizarTerceros}, p.Recibidos.ToArray())
    End Sub

    Private Class Escritor
        Implements IAppLogWriter
        ''' <summary>
        ''' Keeps each JSON entry the logger writes, one per call.
        ''' </summary>
        Public Entradas As New List(Of String)
        Public Sub InsertLog(json As String) Implements IAppLogWriter.InsertLog
            Entradas.Add(json)
        End Sub
    End Class

    <Fact>
    Public Sub AppLogger_EscribeJsonConUsuarioYCorrelacion()
        Dim w As New Escritor
        ' The writer and user name apply to every later entry. The logger is shared state, so this
        ' call replaces whatever an earlier test configured.
        AppLogger.Configure(w, "ana")
        AppLogger.Info("hola")
        AppLogger.Error(New InvalidOperationException("mal"))
        ' Entry 0 is the Info call and entry 1 the Error call.
        Dim e = Newtonsoft.Json.Linq.JObject.Parse(w.Entradas(1))
        Assert.Equal("ERROR", e("Nivel").ToString())
        Assert.Equal("ana", e("Usuario").ToString())
        ' The entry carries the same correlation id that GetCorrelationId returns afterwards.
        Assert.Equal(AppLogger.GetCorrelationId(), e("CorrelationId").ToString())
        Assert.Contains("InvalidOperationException", e("TipoExcepcion").ToString())
    End Sub

    <Fact> ' the purpose's own sender, else the company default, else none
    Public Sub ResolverSmtpSender_PropositoOEmpresa()
        ' The purpose list is stored in the company as one serialised string, built with
        ' SerializarLista.
        Dim emp As New Empresa With {.EmailCorreoDesde = "general@x.co", .EmailSmtpUrl = "smtp.x.co", .EmailSmtpPuerto = 25,
            .CorreosPropositos = EmpresaCorreo.SerializarLista(New List(Of EmpresaCorreo) From {
                New EmpresaCorreo With {.Proposito = EmpresaCorreoProposito.Nomina, .CorreoDesde = "nomina@x.co", .SmtpUrl = "smtp.n.co", .SmtpPuerto = 587}})}
        ' "NOMINA" matches the Nomina entry, so that entry's own server is used.
        Assert.Equal("smtp.n.co", EmpresaCorreo.ResolverSmtpSender(emp, "NOMINA").ServerUrl)
        ' No entry matches "CARTERA", so the company's default sender is used.
        Assert.Equal("general@x.co", EmpresaCorreo.ResolverSmtpSender(emp, "CARTERA").FromEmail)
        ' With no matching purpose and an empty default server URL, there is no sender at all:
        ' Nothing.
        emp.EmailSmtpUrl = ""
        Assert.Null(EmpresaCorreo.ResolverSmtpSender(emp, "CARTERA"))
    End Sub

    Public Class Fila
        ''' <summary>
        ''' The column "Nombre Cliente" fills Nombre through this Display name.
        ''' </summary>
        <Display(Name:="Nombre Cliente")>
        Public Property Nombre As String
        Public Property Activo As Boolean
        Public Property Valor As Decimal?
    End Class

    <Fact> ' DataTable <-> objects, by name or Display name
    Public Sub TableToClass_IdaYVuelta()
        Dim dt As New DataTable
        dt.Columns.Add("Nombre Cliente") : dt.Columns.Add("Activo") : dt.Columns.Add("Valor")
        ' "S" reads True and "0" reads False. "12.5" is converted to Decimal, and DBNull leaves
        ' the nullable Value as Nothing.
        dt.Rows.Add("Ana", "S", "12.5")
        dt.Rows.Add("Luis", "0", DBNull.Value)
        Dim filas = dt.ToLIst(Of Fila)()
        Assert.Equal("Ana", filas(0).Nombre)
        Assert.True(filas(0).Activo)
        Assert.False(filas(1).Activo)
        Assert.Null(filas(1).Valor)
        ' A DataColumn cannot hold a Nullable type, so Decimal? turns into a Decimal column.
        Assert.Equal(GetType(Decimal), filas.ToDataTable().Columns("Valor").DataType)
        Assert.Equal(12, "12".ToInteger())
        ' Text that is not a number gives 0 instead of throwing.
        Assert.Equal(0, "x".ToInteger())
    End Sub

    <Fact> ' rounding to decimals and to steps
    Public Sub RedondearValores_DecimalesPasosYNegativos()
        ' Worked cases: 1234.96 at 1 decimal carries to 1235. With no decimals, 1234.5 gives 1234
        ' and -1234.9 gives -1235. A step of 100 takes 1260 to 1300, and RedondearEnMultiplos
        ' takes 1249 to the nearest multiple of 50, which is 1250.
        Dim r As New RedondearValoresImpl
        Assert.Equal(1234.57D, r.RedondearValores(1234.567D, 2))
        Assert.Equal(1234.5D, r.RedondearValores(1234.54D, 1))
        Assert.Equal(1234.567D, r.RedondearValores(1234.567D, 3))
        Assert.Equal(1235D, r.RedondearValores(1234.96D, 1))
        Assert.Equal(1234D, r.RedondearValores(1234.5D))
        Assert.Equal(-1235D, r.RedondearValores(-1234.9D))
        Assert.Equal(1300D, r.RedondearValores(1260D, 2, 100))
        Assert.Equal(1250D, Helper.RedondearEnMultiplos(1249D, 50))
    End Sub

    <Fact> ' a sync payload (base 64 GZip) read into the shared model
    Public Sub DatosSincroniza_DesdeCargaComprimida()
        ' The same JSON-in-GZip-in-base-64 shape the server sends. DecompressString takes the
        ' decoded bytes and returns the JSON text.
        Dim json = "{""FechaActualiza"":""2024-05-01T10:00:00"",""DatosJson"":""[1]""}"
        Dim ms As New MemoryStream
        ' The GZipStream must be disposed before ms.ToArray; until then its final block is
        ' unwritten and the data would not decompress. ToArray still works on the closed
        ' MemoryStream.
        Using gz As New GZipStream(ms, CompressionMode.Compress)
            Dim b = Encoding.UTF8.GetBytes(json)
            gz.Write(b, 0, b.Length)
        End Using
        Dim base64 = Convert.ToBase64String(ms.ToArray())
        Dim d = Newtonsoft.Json.JsonConvert.DeserializeObject(Of DatosSincroniza)(Helper.DecompressString(Convert.FromBase64String(base64)))
        Assert.Equal("[1]", d.DatosJson)
        Assert.Equal(New Date(2024, 5, 1, 10, 0, 0), d.FechaActualiza)
    End Sub

    <Fact> ' amount in words with the company's or a given currency's wording
    Public Sub NumEnLetras_MonedaDeEmpresaOIndicada()
        ' Currency names, cents in words and the complement describe the company's own currency.
        ' ObjetoMoneda lists other currencies by number.
        Dim emp As New Empresa With {.NombreMoneda = "PESOS", .NombreCentavos = "CENTAVOS", .CentavosEnLetras = True, .ComplementoMoneda = "M/CTE",
            .ObjetoMoneda = New List(Of Moneda) From {New Moneda With {.Numero = 2, .NombreLocal = "DOLARES"}}}
        ' With no currency argument, the company's wording is used, including cents in words and
        ' the complement.
        Assert.Equal("VEINTIUN MIL CIENTO UN PESOS CON CINCUENTA CENTAVOS M/CTE", NumeroALetras.NumEnLetras(21101.5D, emp))
        ' Currency 0 also means the company's currency; a round million is read as "UN MILLON DE".
        Assert.Equal("UN MILLON DE PESOS M/CTE", NumeroALetras.NumEnLetras(1000000D, emp, 0))
        ' Currency 2 picks "DOLARES". The cents come out as a fraction, 07/100, and the company
        ' complement is not added.
        Assert.Equal("DOSCIENTOS TREINTA Y CUATRO DOLARES CON 07/100", NumeroALetras.NumEnLetras(234.07D, emp, 2))
    End Sub

    <Fact> ' login settings are kept per channel, automatic login can be forgotten
    Public Sub RegistroWindows_GuardaPorCanalYLimpia()
        ' The channel sends every setting to a separate registry subtree. The Finally block
        ' deletes that subtree and resets the channel, so no test value is left behind.
        RegistroWindows.CanalAplicacion = "pruebasVelraRo"
        Try
            RegistroWindows.Inicio.Servidor = "srv\inst"
            RegistroWindows.Inicio.Establecimiento_Predeterminado = 12
            RegistroWindows.IngresoAutomatico.Activo = True
            Assert.Equal("srv\inst", RegistroWindows.Inicio.Servidor)
            Assert.Equal(12, RegistroWindows.Inicio.Establecimiento_Predeterminado)
            ' MostrarAyudas was never written, and it reads True.
            Assert.True(RegistroWindows.Inicio.MostrarAyudas)
            Assert.True(RegistroWindows.IngresoAutomatico.Activo)
            ' Limpiar switches automatic login off.
            RegistroWindows.IngresoAutomatico.Limpiar()
            Assert.False(RegistroWindows.IngresoAutomatico.Activo)
        Finally
            ' False makes the delete do nothing, rather than throw, when the subtree is missing.
            Microsoft.Win32.Registry.CurrentUser.DeleteSubKeyTree("Software\Peldenix\pruebasVelraRo", False)
            RegistroWindows.CanalAplicacion = Nothing
        End Try
    End Sub

End Class
