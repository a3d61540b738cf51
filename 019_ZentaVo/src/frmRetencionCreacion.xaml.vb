' Hosts two child editors, one for retention types and one for retention concepts, and gives each
' its save, modify and delete permissions and a reference to this form once it loads. It then
' subscribes to the shared observable. When retention types change, the concept editor reloads its
' list of types, so new or edited types show up there without reopening the form.
Option Explicit On
Option Strict On

Imports VelraRo
Imports ElreNor
Imports AlbeNor

Public Class frmRetencionCreacion

    Implements IObserver

#Region "Atributos"

    ''' <summary>
    ''' Each flag starts True and carries a PermisoSistema number. The first three flags go to the
    ''' type editor and the last three go to the concept editor.
    ''' </summary>
    <PermisoSistema(2100)>
    Private PuedeGuardarTipo As Boolean = True
    <PermisoSistema(2101)>
    Private PuedeModificarTipo As Boolean = True
    <PermisoSistema(2102)>
    Private PuedeEliminarTipo As Boolean = True

    <PermisoSistema(2103)>
    Private PuedeGuardarTipoReg As Boolean = True
    <PermisoSistema(2104)>
    Private PuedeModificarTipoReg As Boolean = True
    <PermisoSistema(2105)>
    Private PuedeEliminarTipoReg As Boolean = True

#End Region

#Region "Constructor"

    Public Sub New()
        InitializeComponent()
    End Sub

#End Region

#Region "Métodos"

    Private Sub UserControl_Loaded(sender As Object, e As RoutedEventArgs)
        'Asigna los permisos a la tabla de Retención
        formRetencionTipoReg.PuedeGuardar = PuedeGuardarTipo
        formRetencionTipoReg.PuedeModificar = PuedeModificarTipo
        formRetencionTipoReg.PuedeEliminar = PuedeEliminarTipo
        formRetencionTipoReg.formPadre = Me

        'Asigna los permisos a la tabla de conceptos de retención
        formConceptoRetencion.PuedeGuardar = PuedeGuardarTipoReg
        formConceptoRetencion.PuedeModificar = PuedeModificarTipoReg
        formConceptoRetencion.PuedeEliminar = PuedeEliminarTipoReg
        formConceptoRetencion.formPadre = Me

        ' Subscribing last means notifications can only arrive after both child editors have their
        ' permissions and parent set.
        VelraRo.Observable.Attach(Me)
    End Sub

    ''' <summary>
    ''' Because this is an Async Sub, the notifier does not wait for the reload to finish, and every
    ''' other event type is ignored.
    ''' </summary>
    Public Async Sub UpdateFromObservable(tipoEvento As VelraRo.TiposEventosObservables) Implements VelraRo.IObserver.UpdateFromObservable
        Select Case tipoEvento
            Case TiposEventosObservables.ActualizarRetencionTipo
                Await Me.formConceptoRetencion.CargarTiposRetencion()
        End Select
    End Sub

#End Region

End Class
