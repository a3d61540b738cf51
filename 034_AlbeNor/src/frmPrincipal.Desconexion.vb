' Handles disconnecting from the server and uploading finished offline documents in the
' background. After the user confirms, disconnecting clears the connection flags, shows a loading
' overlay while tabs close, the session ends and local sync stops, then resets menus, shortcuts,
' header and timers to the never-opened state. A timer callback shares the Conectado and
' ocupadoSubiendo flags with that flow, uploading completed inventory documents while the mouse
' stays still. It also declares the MINMAXINFO layout used with WM_GETMINMAXINFO.
Imports System.Threading
Imports System.Windows.Threading
Imports DevExpress.Utils
Imports DevExpress.Utils.Menu
Imports DevExpress.Xpf.Bars
Imports DevExpress.Xpf.Core
Imports DevExpress.Xpf.Core.Native
Imports DevExpress.Xpf.Core.ServerMode
Imports DevExpress.Xpf.Dialogs
Imports DevExpress.Xpf.Docking
Imports DevExpress.Xpf.Docking.Base
Imports DevExpress.Xpf.Grid
Imports DevExpress.Xpf.Printing
Imports DevExpress.Xpf.Ribbon
Imports System.Windows
Imports System.Windows.Input
Imports System.Windows.Media.Animation
Imports System.Windows.Media.Effects
Imports VelraRo.Seguridad
Imports ElreNor
Imports ZalvaBex
Imports BelneLio
Imports PeldenixOffline

Partial Public Class frmPrincipal
	Inherits System.Windows.Controls.UserControl

	' <frmPrincipal_Funciones>

	''' <summary>
	''' Cerrar Sesión y Mostrar el Menu de Inicio Minimizado.
	''' </summary>
	Private Async Function Desconectar() As Task(Of Boolean)
		' On Cancel nothing is torn down, yet the exit text still refreshes and True is returned,
		' so callers cannot tell from the result whether disconnection happened.
		If PeldenixMensaje.Mostrar("¿Esta seguro de desconectarse del Servidor PELDENIX?", "Confirmación", MessageBoxButton.OKCancel, MessageBoxImage.Question) = MessageBoxResult.OK Then
			' Clearing the flags first makes the upload callback bail out at its Conectado check
			' instead of starting new uploads during teardown.
			Conectado = False : PeldenixModulo.conectado = False
			PeldenixCargando.SetCargando(Me, "Cerrando Sesion")
			CerrarTodasLasPestanas()
			Seguridad.CerrarSesion()
			' The overlay is removed only after local sync has fully stopped.
			Await DetenerSincronizacionLocal()
			PeldenixCargando.RemoveCargando(Me)
			'REINICIAR COMO SI NUNCA SE HUBIERA ABIERTO
			pnlSideBar.Visibility = Visibility.Collapsed
			mainPanel.Margin = New Thickness(0, 0, 0, 0)
			pnlSideBar.IsEnabled = False
			pnlBotones.Children.Clear()
			ResetNotasVersion()
			' //LIMPIAR MODULOS, FORMULARIOS Y ESTADO
			Modulos = New List(Of PeldenixModulo)
			listadoCategoriaGeneral = New List(Of PeldenixCategoria)
			' // MENU VIEJO
			stackMenus_Old.Children.Clear()
			' // MENU NUEVO
			stackMenus_New.Children.Clear()
			' //ACCESOS RAPIDOS y RECIENTES
			pnlAccesosRapidos.Children.Clear()
			pnlAccesosRecientes.Children.Clear()
			pnlContenedorAccesos.Visibility = Visibility.Collapsed
			' // CABEZOTE TITULO
			lbNombreModulo.Text = "Seleccione un modulo..."
			pnlImagen.Visibility = Visibility.Visible
			pnlFormularios.Visibility = Visibility.Hidden
			'Rotar el logo
			AnimateLogo(1200, TimeSpan.FromMilliseconds(300))
			' //BOTON CONECTADO
			btnConectar.Tag = "DESCONECTADO"
			btnSeguridad.Visibility = Visibility.Collapsed
			MostrarDatosIngreso(False)
			' Penalidad
			LimpiarListasLocales()
			TimerBusquedaCartera.Stop()
			TimerAvisoAuditoria.Stop()
			btnAvisoAuditoria.Visibility = Visibility.Collapsed
			' Limpiar _resultadoCartera para no volver a mandar notificacón de Cartera.
			_resultadoCartera = Nothing
			If Not IsNothing(sliderContent.Items) Then
				' Item 0 is kept; only the second slide is removed and selection returns to the
				' first.
				If sliderContent.Items.Count > 1 Then
					sliderContent.Items.RemoveAt(1)
					sliderContent.SelectedIndex = 0
				End If
			End If
			' A fresh menu manager on the same barManager drops the previous session's top menu
			' state.
			_menuManager = New PeldenixModuloSuperior(barManager)
			pnlBarManager.Visibility = Visibility.Collapsed

		End If

		ActualizarTextoSalir()

		Return True

	End Function

	''' <summary>
	''' The timer fires off the UI thread, so work is marshalled to the Dispatcher; because the
	''' lambda is Async Sub, the outer Try only catches failures in dispatching itself.
	''' </summary>
	Private Sub MouseCaptureTimer_Tick(state As Object)
		Try
			Dispatcher.Invoke(Async Sub()
								  Try
									  ' The flag stops a second tick from starting an overlapping
									  ' upload pass.
									  If ocupadoSubiendo Then
										  Return
									  End If
									  If Conectado = False Then
										  Return
									  End If
									  If IsNothing(PeldenixOffline.DatabaseSesion.DatabaseActual) Then
										  Return
									  End If

									  ocupadoSubiendo = True
									  Dim listado = PeldenixOffline.DatabaseSesion.DatabaseActual.TraerListadeTabla(Of DocumentoInventario)("DatosDocumentos")
									  ' Only documents marked Terminado are uploaded.
									  listado = listado.Where(Function(d) d.Terminado = True).ToList()
									  ' Uploads continue while the mouse has not moved from
									  ' lastMousePosition, offline mode is off and a database is
									  ' open; each pass uploads the first item and takes the list
									  ' returned by SubirDocumento as the new list.
									  While listado.Count > 0 And Mouse.GetPosition(Me) = lastMousePosition And Parametros.ModoOffline = False And Not IsNothing(PeldenixOffline.DatabaseSesion.DatabaseActual)
										  pnlMensajeSubiendoDocs.Visibility = Visibility.Visible
										  Dim resultado = Await SubirDocumento(listado(0))
										  listado = resultado
									  End While
									  pnlMensajeSubiendoDocs.Visibility = Visibility.Collapsed
									  ocupadoSubiendo = False
									  ' Rearms as a one-shot: fires once after 300000 ms (five
									  ' minutes), with Timeout.Infinite meaning no repeat.
									  tmrMouseCapture.Change(300000, Timeout.Infinite)
								  Catch ex As Exception
									  pnlMensajeSubiendoDocs.Visibility = Visibility.Collapsed
									  ocupadoSubiendo = False
								  End Try
							  End Sub)
		Catch ex As Exception
			Dispatcher.BeginInvoke(New Action(Sub() pnlMensajeSubiendoDocs.Visibility = Visibility.Collapsed))
		End Try
	End Sub

	' </frmPrincipal_Funciones>

	Private Const WM_GETMINMAXINFO As Integer = &H24

	''' <summary>
	''' Five POINT fields in this order mirror the native MINMAXINFO layout the message handler
	''' reads.
	''' </summary>
	Private Structure MINMAXINFO
		Public ptReserved As POINT
		Public ptMaxSize As POINT
		Public ptMaxPosition As POINT
		Public ptMinTrackSize As POINT
		Public ptMaxTrackSize As POINT
	End Structure

End Class
