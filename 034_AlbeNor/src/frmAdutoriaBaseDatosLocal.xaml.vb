' Lists the local database's tables in a grid and lets the user clear a table's stored data by
' selecting its row. On load, the columns are defined, the table list is read off the UI thread
' behind a loading overlay, and only then does the control register as an observer. After that, an
' observer event reloads the same list. Clearing waits for the running sync flag to drop before
' touching the table.
Imports VelraRo
Imports PeldenixOffline
Imports DevExpress.Drawing.Printing
Imports DevExpress.XtraReports.UI

Public Class frmAdutoriaBaseDatosLocal
    Implements IObserver
#Region "   P R O P I E D A D E S   G R I L L A S"
    Private Sub CrearColumnasGrilla()
        ' Each Dato names a field of the BdLocalTablas rows that CargarTablasLocales binds, so
        ' renaming a field there means changing it here too.
        Dim Columnas As New ListaColumnaGrilla From
            {
            New ColumnaGrilla With {
                .Dato = "id",
                .Titulo = "Numero",
                .TipoDato = TipoDatoGrilla.Numero,
                .Alineacion = HorizontalAlignment.Right
                },
            New ColumnaGrilla With {
                .Dato = "NombreTabla",
                .Titulo = "Nombre Tabla",
                .TipoDato = TipoDatoGrilla.Texto,
                .AutoAncho = True
                },
            New ColumnaGrilla With {
                .Dato = "CantidadDatos",
                .Titulo = "Cantidad Datos",
                .TipoDato = TipoDatoGrilla.Numero,
                .Alineacion = HorizontalAlignment.Center
                },
            New ColumnaGrilla With {
                .Dato = "FechaUltSincronizacion",
                .Titulo = "Ultima Descarga de Datos",
                .TipoDato = TipoDatoGrilla.FechaHora
                },
            New ColumnaGrilla With {
                .Dato = "FechaUltIntentoSincronizacion",
                .Titulo = "Ultima Consulta de Datos",
                .TipoDato = TipoDatoGrilla.FechaHora
                }
            }
        GridTablasLocales.Columnas = Columnas
    End Sub
#End Region

#Region "P R O P I E D A D E S   G E N E R A L E S"
#End Region

    Private Async Sub UserControl_Loaded(sender As Object, e As RoutedEventArgs)
        Me.CrearColumnasGrilla()
        ' The overlay covers the control until the first list load has finished.
        PeldenixCargando.SetCargando(Me, "Cargando información")
        Await CargarTablasLocales()
        PeldenixCargando.RemoveCargando(Me)
        ' Attaching only after the first load means no observer-driven reload can run alongside
        ' it.
        Observable.Attach(Me)
    End Sub

#Region "C A R G A    D A T O S"
    Private Async Function CargarTablasLocales() As Task(Of Boolean)
        ' The read of the "Tablas" list runs on the thread pool. The lines after the Await run
        ' back on the UI context, where the grid can be updated.
        Dim Tablas As List(Of BdLocalTablas) = Await Task.Run(Function()
                                                                  Return DatabaseSesion.DatabaseActual.TraerListadeTabla(Of BdLocalTablas)("Tablas")
                                                              End Function)
        GridTablasLocales.Datos = Nothing

        ' The result is always True. Callers use it only to await completion.
        GridTablasLocales.Datos = Tablas
        Return True
    End Function
#End Region

    Private Async Sub GridTablasLocales_SeleccionaItem(sender As Object, e As EventArgs)
        Dim Fila As BdLocalTablas = GridTablasLocales.ItemSeleccionado
        If Fila IsNot Nothing Then
            PeldenixCargando.SetCargando(Me, $"Cargando {Fila.NombreTabla}")
            ' Clearing must not overlap a running sync, so this polls once a second until
            ' PeldenixModulo.EjecutandoTimer goes false. There is no timeout, and the loading overlay stays up
            ' the whole time.
            While PeldenixModulo.EjecutandoTimer
                Await Task.Delay(1000)
            End While
            ' Fila was captured before waiting, so the table cleared is the one selected when the
            ' click happened.
            Await Task.Run(Function() PeldenixModulo.BorrarDatosTablaEspefica(Fila.NombreTabla))
            PeldenixCargando.RemoveCargando(Me)
        End If
    End Sub

    ''' <summary>
    ''' Only ActualizarListaDatosLocales reloads the list. Other event types are ignored.
    ''' </summary>
    Public Async Sub UpdateFromObservable(tipoEvento As TiposEventosObservables) Implements IObserver.UpdateFromObservable
        Select Case tipoEvento
            Case TiposEventosObservables.ActualizarListaDatosLocales
                ' This is the same load as at startup, but without the loading overlay.
                Await CargarTablasLocales()
        End Select
    End Sub

End Class
