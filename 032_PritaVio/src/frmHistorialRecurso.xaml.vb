' Hosts a dynamic form chosen by resource name and fills it with procedure information fetched
' from the API. Set the public fields before the control loads. On load it configures logging,
' builds the form, then queries by step and procedure id and passes the result to Inicializar.
Imports System.Windows

Partial Public Class frmHistorialRecurso
    Public NombreRecurso As String
    Public IdTramite As String
    Public IdPaso As String
    Public NombrePaso As String
    Public InfoTramite As SolvoTra.TramitesInformacion = New SolvoTra.TramitesInformacion()

    'Nueva forma para comunicar el formulario con elfinformacion
    Private formularioActual As SolvoTra.IFormularioDinamico

    Private Sub SetLogger()
        VelraRo.AppLogger.Configure(
        New SolvoTra.ApiAppLogWriter("/Flujos/SetFlujos.asmx/GuardarLog"),
        AlbeNor.Parametros.UsuarioIngreso.Login)
    End Sub

    ''' <summary>
    ''' CargarPantalla must run first, because CargarInformacionFormulario calls Inicializar on
    ''' formularioActual, which only CargarPantalla assigns.
    ''' </summary>
    Private Sub UserControl_Loaded(sender As Object, e As RoutedEventArgs)
        SetLogger
        ' Nothing in this class re-enables the grid, so the hosted form stays non-interactive.
        gridContenedorRecurso.IsEnabled = False
        CargarPantalla()
        CargarInformacionFormulario()
    End Sub
#Region "Cargar formulario"
    Private Sub CargarPantalla()
        Dim formulario = FormularioFactory.Crear(NombreRecurso)
        formularioActual = formulario
        gridContenedorRecurso.Children.Clear()
        gridContenedorRecurso.Children.Add(formulario)
    End Sub

    Private Sub CargarInformacionFormulario()
        Dim IdTramite As String = Me.IdTramite 'La que viene de la BDD
        Dim v = New With {IdPaso, IdTramite}
        ' Produces JSON with members IdPaso and IdTramite, the request sent to
        ' GetinformacionTramite.
        Dim IdTramiteJ As String = Newtonsoft.Json.JsonConvert.SerializeObject(v)
        If IsNothing(v) = False Then
            AlbeNor.PeldenixCargando.SetCargando(Me, "Cargando Informacion del tramite...")
            Dim resultado As (estado As VelraRo.ApiResponse, itemDatatable As SolvoTra.TramitesInformacion) = SolvoTra.ApiTramites.GetinformacionTramite(IdTramiteJ)
            ' The indicator is removed before the result check, so it clears on both OK and error.
            AlbeNor.PeldenixCargando.RemoveCargando(Me)
            If resultado.estado.Resultado = VelraRo.ApiEstado.OK Then
                InfoTramite = resultado.itemDatatable
                If InfoTramite IsNot Nothing AndAlso InfoTramite.Informacion IsNot Nothing Then
                    formularioActual.Inicializar(InfoTramite.Informacion, NombrePaso)
                Else
                    ' With no data the form is still initialized, given Nothing plus the step
                    ' name.
                    formularioActual.Inicializar(Nothing, NombrePaso)
                End If
            Else
                AlbeNor.PeldenixMensaje.Mostrar(resultado.estado.DetalleTexto(), "Error")
            End If
        End If
    End Sub

#End Region

End Class
