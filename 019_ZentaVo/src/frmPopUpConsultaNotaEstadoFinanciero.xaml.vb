' Popup that lists the financial-statement notes of one account and lets the user print them or
' add another note. The caller sets Estado, Cuenta, NomCuenta, MesNota and EstadoFinanciero before
' the control loads. On load the grid columns are built, and only when Estado is positive are the
' account fields filled and the notes queried. ListaNotas holds the last successful query and is
' the list that printing sends to the report. After the add-note window returns, the query runs
' again with the same Estado and Cuenta.
Imports System.Windows
Imports DevExpress.XtraRichEdit.Fields.Expression
Imports ElreNor
Imports MelnoLia
Imports AlbeNor

Public Class frmPopUpConsultaNotaEstadoFinanciero
#Region "Variables"
    Public Property Estado As Int32
    Public Property Cuenta As String
    Public Property NomCuenta As String
    Public Property MesNota As Int32
    Public Property EstadoFinanciero As TipoEstadoFinanciero
    Private ListaNotas As List(Of NotasEstadosFinancieros)
#End Region

#Region "Metodos"
    ''' <summary>
    ''' Each Dato string has to match a property name of NotasEstadosFinancieros for that column to
    ''' show a value.
    ''' </summary>
    Private Sub CrearGrillaNotas()
        Dim Columnas = New ListaColumnaGrilla
        Columnas.Add(New ColumnaGrilla() With {.Dato = "EstadoNombre", .Titulo = "Estado Financiero", .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = HorizontalAlignment.Center, .AutoAncho = True})
        Columnas.Add(New ColumnaGrilla() With {.Dato = "EncabezadoLetras", .Titulo = "Encabezado", .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Center})
        Columnas.Add(New ColumnaGrilla() With {.Dato = "Codigo", .Titulo = "# Nota", .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Center})
        Columnas.Add(New ColumnaGrilla() With {.Dato = "Mes", .Titulo = "Mes", .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Center})
        Columnas.Add(New ColumnaGrilla() With {.Dato = "Descripcion", .Titulo = "Descripción", .TipoDato = TipoDatoGrilla.Texto, .AlineacionHeader = HorizontalAlignment.Center, .AutoAncho = True})
        Columnas.Add(New ColumnaGrilla() With {.Dato = "Valor", .Titulo = "Valor", .TipoDato = TipoDatoGrilla.DecimalCondicionado, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Right})
        GridNotas.Columnas = Columnas
    End Sub

    Private Sub btnCancelar_Click(sende As Object, e As RoutedEventArgs)
        PeldenixVentana.Cerrar(Nothing, Me)
    End Sub
#End Region

#Region "Carga Datos"
    ''' <summary>
    ''' The columns are set before any data arrives, so a later assignment to GridNotas.Datos has a
    ''' layout to bind to.
    ''' </summary>
    Private Async Sub UserControl_Loaded(sender As Object, e As RoutedEventArgs)
        CrearGrillaNotas()
        If Estado > 0 Then
            TxbIdCuenta.ValordelControl = Cuenta
            txbNombreCuenta.ValordelControl = NomCuenta
            Await CargarNotasEstadosFinancieros(Estado, Cuenta)
        End If
    End Sub

    ''' <summary>
    ''' The query always uses the NIF statement type, not the EstadoFinanciero property, which only
    ''' goes to the add-note window. The loading indicator is removed before the result is checked,
    ''' so it clears on both the OK and the error path. The function returns True whether or not the
    ''' query succeeded.
    ''' </summary>
    Public Async Function CargarNotasEstadosFinancieros(Estado As Integer, Cuenta As String) As Task(Of Boolean)
        PeldenixCargando.SetCargando(Me, "Cargando Notas Financieras de la Cuenta")
        Dim DatosApi = Await Task.Run(Function() ApiContabilidad.ConsultaNotasEstados(TipoEstadoFinanciero.NIF, Estado, Cuenta))
        PeldenixCargando.RemoveCargando(Me)
        If DatosApi.Item1.Resultado = VelraRo.ApiEstado.OK Then
            ListaNotas = DatosApi.Item2
            ' An empty result leaves GridNotas.Datos untouched, so the grid keeps whatever rows it
            ' already showed.
            If ListaNotas.Count > 0 Then
                GridNotas.Datos = ListaNotas
            End If
        Else
            PeldenixMensaje.Mostrar(DatosApi.Item1.DetalleTexto, "Error consultando Notas de Estado", MessageBoxButton.OK, MessageBoxImage.Error)
        End If
        Return True
    End Function
#End Region

#Region "Impresión de Documentos"
    Private Async Sub btnImprimir_Click(sender As Object, e As RoutedEventArgs)
        PeldenixCargando.SetCargando(Me, "Preparando La Impresión del Documento...")
        ' ListaNotas stays Nothing when no load has run, for example when Estado is 0, and it is
        ' passed on as it is.
        Dim rptNotasEstadosFinancieros = Await Task.Run(Function() ReportControllerContabilidad.GetRptNotasEstadosFinancieros(AlbeNor.Parametros.GetReportSesion, ListaNotas, Nothing))
        PeldenixCargando.RemoveCargando(Me)
        PeldenixRptVisualizar.PrevisualizarReporte(rptNotasEstadosFinancieros, Nothing, True)
    End Sub
#End Region

#Region "Opciones del Grid del Documento"
    Private Async Sub btnAgregarNota_Click(sender As Object, e As RoutedEventArgs)
        Dim _ContenidoGestion As frmNotasEstadosFinancieros
        _ContenidoGestion = New frmNotasEstadosFinancieros()
        _ContenidoGestion.MesNota = MesNota
        _ContenidoGestion.EstadoFinanciero = EstadoFinanciero
        _ContenidoGestion.CuentaSeleccionada = Cuenta

        PeldenixVentana.Mostrar(_ContenidoGestion, $"Notas a los Estados Financieros de la cuenta '{Cuenta}'", Me, 600, 1000, False, False, 0, SizeToContent.Manual)
        ' Re-querying once Mostrar returns refreshes the grid with the account's current notes.
        Await CargarNotasEstadosFinancieros(Estado, Cuenta)
    End Sub
#End Region

End Class
