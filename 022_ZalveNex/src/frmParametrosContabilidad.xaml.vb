Imports System.Windows.Controls.Primitives
Imports System.Windows.Threading
Imports DevExpress.Xpo
Imports ZentaVo
Imports PeldenixGeneral
Imports PeldenixSistemaOperativo
Imports PeldenixStandart.Enumeraciones
Imports AlbeNor

Public Class frmParametrosContabilidad
	''' <summary>
	''' The embedded voucher editor exists only after InitializeComponent, so billing mode is set
	''' afterwards.
	''' </summary>
	Public Sub New()

		' Llamada necesaria para el diseñador.
		InitializeComponent()

		' Agregue cualquier inicialización después de la llamada a InitializeComponent().
		control.ModoFacturacion = True

	End Sub

End Class
