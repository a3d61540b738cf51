Imports System.Windows

Public Class frmPlantillaCotizacion
	Public Sub New()

		' Llamada necesaria para el diseñador.
		InitializeComponent()

		' Agregue cualquier inicialización después de la llamada a InitializeComponent().
		formPlantillas.Tipo = "COTIZACION"

	End Sub

	Private Sub UserControl_Loaded(sender As Object, e As RoutedEventArgs)

	End Sub

	''' <summary>
	''' Raised by the embedded template editor when it asks to close; closes this control's hosting
	''' window.
	''' </summary>
	Private Sub FormPlantillas_CierraFormulario(sender As Object, e As EventArgs)

		Call AlbeNor.PeldenixVentana.Cerrar(Nothing, Me)

	End Sub
End Class
