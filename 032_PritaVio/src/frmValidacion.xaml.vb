' Placeholder step form that satisfies the dynamic form contract without behavior: every method
' and click handler has an empty body, and FormularioCargado is never raised. The functions fall
' through to Visual Basic defaults, so EsValido returns False and ObtenerDatos and Guardar return
' Nothing.
Imports System.Windows
Imports System.Windows.Controls
Imports AlbeNor
Imports SolvoTra

Public Class frmValidacion
    Inherits UserControl
    Implements IFormularioDinamico

    Public Event FormularioCargado As EventHandler Implements SolvoTra.IFormularioDinamico.FormularioCargado

    Public Sub Inicializar(contexto As Object, NombrePaso As String) Implements IFormularioDinamico.Inicializar
    End Sub

    Public Sub Limpiar() Implements IFormularioDinamico.Limpiar
    End Sub


    Public Sub DeshabilitarControles() Implements IFormularioDinamico.DeshabilitarControles
    End Sub


    Public Sub ModoLectura() Implements IFormularioDinamico.ModoLectura
    End Sub

#Region "Botones"

    Private Sub btnSalir_Click(sender As Object, e As RoutedEventArgs)

    End Sub

    Private Sub btnGuardar_Click(sender As Object, e As RoutedEventArgs)

    End Sub

#End Region

    Public Function EsValido() As Boolean Implements IFormularioDinamico.EsValido

    End Function

    Public Function ObtenerDatos() As Object Implements IFormularioDinamico.ObtenerDatos

    End Function

    Public Function Guardar() As Task(Of Boolean) Implements IFormularioDinamico.Guardar

    End Function
End Class
