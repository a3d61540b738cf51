' Keeps local tables in step with server data and records when each table was last synchronized.
' GrabarDatosEnLiteDB drives the flow: it finds the table's number and stored sync record, fetches
' rows through TraerDatosDesdeServidor, writes them with GuardarDatos, reads the table back and
' then stamps the sync record through ActualizarBdLocal. An open local database session is needed
' before any of this runs. ValidarTablasFL is separate: it registers one table entry and a linked
' unit record when the FacturaLatam biller is in use.
Imports Newtonsoft.Json
Imports BelneLio
Imports VelraRo
Imports ZalvaBex
Imports BelveRo
Imports PeldenixOffline

Partial Public Class PeldenixModulo

    Public Shared Async Function ValidarTablasFL() As Task(Of Boolean)
        Dim resultado As Boolean = False
        Try
            ' All four must hold: a configuration exists, it has billing entries, an entry named
            ' FacturaLatam is in use, and ListaTablas has no cl_unidad_medidafl entry yet.
            If Parametros.ConfiguracionElectronica IsNot Nothing AndAlso Parametros.ConfiguracionElectronica.ParametrosFacturacion.Count > 0 AndAlso Parametros.ConfiguracionElectronica.ParametrosFacturacion.Any(Function(facturador) facturador.NombreFacturador = "FacturaLatam" AndAlso facturador.UtilizaFacturador) AndAlso ApiGeneral.ListaTablas.Where(Function(p) p.NombreTabla = "cl_unidad_medidafl").Count = 0 Then

                Dim tabla = New Tablas() With {.NombreTabla = "cl_unidad_medidafl", .Descripcion = "la unidad utilizada cuando su tipo de facturacion es factura latam", .Estado = "V"}

                Dim respuesta = Await Task.Run(Function() BelneLio.ApiGeneral.GuardarEditarTabla(tabla, 0))
                If respuesta.Item1.Resultado = ApiEstado.OK Then

                    ' The unit code is the Codigo of the last ListaTablas entry plus one, so a
                    ' last Codigo of 7 gives 8.
                    Dim codigoUnidad = ApiGeneral.ListaTablas(ApiGeneral.ListaTablas.Count - 1).Codigo + 1
                    ' True is returned once the table save reports OK, whatever the unit save
                    ' returns.
                    resultado = True
                    Await Task.Run(Function() ZalvaBex.ApiFacturador.GuardarEditarUnidadesLatam(New UnidadMedidaFl With {.idFl = codigoUnidad}, 0))

                End If
            End If

        Catch ex As Exception
            ' Any exception, from either save, makes the function return False.
            resultado = False
        End Try

        Return resultado
    End Function

    ''' <summary>
    ''' Returns the response together with the rows read back from the local table, so callers get
    ''' local data even when the server sent nothing new.
    ''' </summary>
    Public Shared Async Function GrabarDatosEnLiteDB(Of T)(nomTablaLocal As String, apiConsulta As String, Optional ignorarFecha As Boolean = False) As Task(Of (ApiResponse, List(Of T)))

        Dim respuesta As New ApiResponse
        Dim datosBd As New List(Of T)

        Try
            If DatabaseSesion.DatabaseActual Is Nothing Then
                respuesta = ApiResponse.CreateErrorResponse("No se ha iniciado una conexión de la Base de Datos Local")
                Return (respuesta, datosBd)

            End If

            ' Item2 set to True means the named table was not found.
            Dim tablaLocal = ObtenerNumeroTablaLocal(nomTablaLocal)
            If tablaLocal.Item2 Then
                respuesta = ApiResponse.CreateErrorResponse($"No se pudo encontrar la tabla '{nomTablaLocal}'")
                Return (respuesta, datosBd)

            End If

            Dim bdActual = ObtenerBdLocal(tablaLocal.Item1)

            ' A stored record gives a date such as 05/03/2024 14:07:09. An empty string is sent
            ' when ignorarFecha is set or no record exists.
            Dim fechaBusca As String = If(ignorarFecha OrElse bdActual Is Nothing, "", Format(bdActual.FechaUltSincronizacion, "dd/MM/yyyy HH:mm:ss"))
            Dim datosGuardar = Await TraerDatosDesdeServidor(Of T)(apiConsulta, fechaBusca, nomTablaLocal)
            If datosGuardar.Count > 0 Then
                Await GuardarDatos(Of T)(datosGuardar, nomTablaLocal)
            End If
            datosBd = DatabaseSesion.DatabaseActual.TraerListadeTabla(Of T)(nomTablaLocal)
            ' An empty local table after the dated fetch triggers a second fetch with no date, so
            ' the table is refilled.
            If datosBd.Count = 0 Then
                datosGuardar = Await TraerDatosDesdeServidor(Of T)(apiConsulta, "", nomTablaLocal)
                If datosGuardar.Count > 0 Then
                    Await GuardarDatos(Of T)(datosGuardar, nomTablaLocal)
                    datosBd = DatabaseSesion.DatabaseActual.TraerListadeTabla(Of T)(nomTablaLocal)
                End If
            End If

            ' datosGuardar is the result of the last fetch, so the sync date moves forward only
            ' when that fetch returned rows.
            Await ActualizarBdLocal(tablaLocal.Item1, nomTablaLocal, datosBd.Count, datosGuardar.Count > 0)

        Catch ex As Exception
            respuesta = ApiResponse.CreateErrorResponse(ex.Message)

        End Try
        Return (respuesta, datosBd)
    End Function

    Private Shared Async Function TraerDatosDesdeServidor(Of T)(apiConsulta As String, fechaBusca As String, nomTablaLocal As String) As Task(Of List(Of T))
        Dim datos As New List(Of T)
        Dim intentosFallidos As Integer = 0
        Dim parametros = New With {.FechaBusca = fechaBusca}

        Do

            ' There are at most two attempts. A second one runs only when the first yields no
            ' rows, whether it failed or returned an empty list.
            Dim apiRes = Await Task.Run(Function() Api.ApiPOST(apiConsulta, parametros))

            If apiRes.Resultado = ApiEstado.OK Then
                Dim respuestaDatos = DeserializarDatos(Of DatosSincroniza)(apiRes.ObjetoRes.ToString)

                If respuestaDatos.DatosJson IsNot Nothing Then
                    datos = JsonConvert.DeserializeObject(Of List(Of T))(respuestaDatos.DatosJson)

                End If
            Else
                ' Each failed attempt adds its own entry to the shared error list, so two failures
                ' add two entries.
                ErrorDatosLocales.ListaTablasError.Add(New ErrorDatosLocales With {.NombreTabla = nomTablaLocal, .RutaConsutla = apiConsulta})
            End If

            intentosFallidos += 1
            ' Trace: attempt one empty sets the counter to 1, which is below 2, so it loops; after
            ' attempt two the counter is 2 and the loop exits either way.
            If datos.Count = 0 AndAlso intentosFallidos < 2 Then
            Else
                Exit Do
            End If
        Loop
        Return datos
    End Function

    Private Shared Async Function GuardarDatos(Of T)(datos As List(Of T), nomTablaLocal As String) As Task
        Await Task.Run(Function() DatabaseSesion.DatabaseActual.GuardarListaDatosEnTablaAsync(datos, nomTablaLocal))

    End Function

    Private Shared Async Function ActualizarBdLocal(numBdLocal As Integer, nomTablaLocal As String, cantidadDatos As Integer, sincronizoDato As Boolean) As Task
        'esta funcion guarda la fecha de ultima actualizacion de la tabla para determinar si esta actualizda o no
        Dim bdActual = DatabaseSesion.DatabaseActual.TraerListadeTabla(Of BdLocalTablas)("Tablas").FirstOrDefault(Function(p) p.id = numBdLocal)

        ' The existing id is kept if present. Without new rows the previous sync date is carried
        ' over, or Nothing when there was no record. The attempt time is always set to now.
        Dim datoGuardar = New BdLocalTablas() With {
                .id = If(bdActual IsNot Nothing, bdActual.id, numBdLocal),
                .FechaUltSincronizacion = If(sincronizoDato, Now(), bdActual?.FechaUltSincronizacion),
                .FechaUltIntentoSincronizacion = Now(), .NombreTabla = nomTablaLocal, .CantidadDatos = cantidadDatos}
        Await Task.Run(Sub() DatabaseSesion.DatabaseActual.GuardarBdTablas(datoGuardar))
    End Function

End Class
