' Builds the main window from a flag saying whether the update check failed, then hands the window
' and its SourceInitialized and KeyDown events to frmPrincipal. On load it fills the main menu's
' version and channel labels from Constantes.Contexto, wires the menu's release-notes delegates to
' PeldenixUpdate.VersionControl, and shows a warning if the update failed. The label step and the
' delegate step each swallow their own exceptions, so a failure in either still lets the later
' steps run.
Imports PeldenixUpdate
Imports AlbeNor
Imports System.Windows
Imports System.Windows.Media.Imaging

Public Class MainWindow
    Public Property ErrorUpdate As Boolean = False
    Public Sub New(didErrorUpdate As Boolean)
        InitializeComponent()
        Me.ErrorUpdate = didErrorUpdate
        frmPrincipal.AsignarVentana(Me)
        AddHandler Me.SourceInitialized, AddressOf frmPrincipal.Win_SourceInitialized
        AddHandler Me.KeyDown, AddressOf frmPrincipal.MenuPrincipalActual.Window_KeyDown
    End Sub
    Private Sub Window_Loaded(sender As Object, e As RoutedEventArgs)
        Try
            With frmPrincipal.MenuPrincipalActual
                .lbVersion.Text = Constantes.Contexto.VersionLocal
                .lbCanal.Text = Constantes.Contexto.Canal
            End With
        Catch ex As Exception
        End Try

        ' Cablear las notas de versión del menú principal a PeldenixUpdate.VersionControl:
        ' la carga paginada usa GetNotasVersion y la última versión leída
        ' se delega en GetUltimaVersionNotasLeida/SetUltimaVersionNotasLeida.
        Try
            ' Computed once and captured by all three delegates, so they keep this edition name
            ' even if Contexto.EsCloud changes after load.
            Dim app As String = Constantes.App.NombreActual()
            With frmPrincipal.MenuPrincipalActual
                .NotasVersionCargarPagina =
                    Function(beforeId As Integer?, take As Integer) As NotasVersionPagina
                        Dim pag = PeldenixUpdate.VersionControl.GetNotasVersion(app, beforeId, take)
                        ' A missing page reaches the menu as Nothing rather than as an empty page.
                        If pag Is Nothing Then Return Nothing
                        ' HayMas is copied as is, and each note is mapped field by field into the
                        ' menu's own item type.
                        Dim pv As New NotasVersionPagina With {.HayMas = pag.HayMas}
                        For Each n In pag.Notas
                            pv.Notas.Add(New NotaVersionItem With {
                                    .VersionId = n.VersionId,
                                    .Version = n.Version,
                                    .Fecha = n.Fecha,
                                    .Nuevo = n.Nuevo,
                                    .Mejorado = n.Mejorado,
                                    .Corregido = n.Corregido,
                                    .EsNotaGenerica = n.EsNotaGenerica})
                        Next
                        Return pv
                    End Function
                .NotasVersionGetUltimaLeida =
                    Function() PeldenixUpdate.VersionControl.GetUltimaVersionNotasLeida(app)
                .NotasVersionSetUltimaLeida =
                    Sub(v As String) PeldenixUpdate.VersionControl.SetUltimaVersionNotasLeida(app, v)
            End With
        Catch ex As Exception
        End Try

        ' Runs after the delegates are wired, using the flag passed to the constructor.
        If ErrorUpdate Then
            Dim imgWarnig As New BitmapImage(New Uri("/AlbeNor;component/Recursos/warning.png", UriKind.Relative))
            Dim titulo = "Error en actualización"
            Dim mensaje As String = "No se pudieron obtener nuevas actualizaciones. Por favor verifique su conexión a internet."
            PeldenixNotificacion.Mostrar(mensaje, titulo, 10, imgWarnig, Media.Brushes.Red, TipoNotificacion.NoAplica, Nothing, True)
        End If
    End Sub
End Class
