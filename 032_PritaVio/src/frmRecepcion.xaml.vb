' Step form for a dynamic workflow host that shows a step title and a flow name. The host calls
' Inicializar with the step name and a context. When the context is a JSON object, its Nombre is
' read into the text field, and ObtenerDatos wraps the current field value back into the same DTO
' shape. On load, the form points the app logger at the workflow log endpoint for the signed-in
' user, then raises FormularioCargado to tell the host it is ready. Guardar and EsValido always
' report success.
Imports VelraRo
Imports AlbeNor
Imports System.Windows
Imports System.Windows.Controls
Imports System.Windows.Media
Imports SolvoTra
Imports Newtonsoft.Json.Linq

Public Class frmRecepcion
    Inherits UserControl
    Implements IFormularioDinamico


    Public ListaAcciones As New List(Of AccionesPorPaso)()

    Public Event FormularioCargado As EventHandler Implements SolvoTra.IFormularioDinamico.FormularioCargado

    Dim NombrePaso As String

    ''' <summary>
    ''' This must run before any logging from this form. Loaded calls it ahead of raising
    ''' FormularioCargado, so handlers of that event log through the configured writer.
    ''' </summary>
    Private Sub SetLogger()
        AppLogger.Configure(New ApiAppLogWriter("/Flujos/SetFlujos.asmx/GuardarLog"), Parametros.UsuarioIngreso.Login)
    End Sub
    Private Sub UserControl_Loaded(sender As Object, e As RoutedEventArgs)
        SetLogger()
        RaiseEvent FormularioCargado(Me, EventArgs.Empty)

    End Sub


    ''' <summary>
    ''' Recursive required-field check over the visual tree. It also clears the error mark on fields
    ''' that now pass, so a second run after the user fills a field removes that field's error
    ''' state. True means no required PeldenixTexto or PeldenixBusq anywhere below grid is blank or
    ''' whitespace.
    ''' </summary>
    Private Function ValidarControles(ByVal grid As DependencyObject) As Boolean

        Dim HayErrores As Boolean = False

        For i = 0 To VisualTreeHelper.GetChildrenCount(grid) - 1

            Dim child As DependencyObject = VisualTreeHelper.GetChild(grid, i)

            If TypeOf child Is PeldenixTexto Then

                Dim c = CType(child, PeldenixTexto)

                If c.EsObligatorio AndAlso String.IsNullOrWhiteSpace(c.ValordelControl) Then
                    c.TieneErrorControl = True
                    HayErrores = True
                Else
                    c.TieneErrorControl = False
                End If

            End If

            If TypeOf child Is PeldenixBusq Then

                Dim c = CType(child, PeldenixBusq)

                If c.EsObligatorio AndAlso String.IsNullOrWhiteSpace(c.ValordelControl) Then
                    c.TieneErrorControl = True
                    HayErrores = True
                Else
                    c.TieneErrorControl = False

                End If

            End If


            If (VisualTreeHelper.GetChildrenCount(child) > 0) Then

                If Not ValidarControles(child) Then
                    HayErrores = True
                End If
            End If
        Next

        Return HayErrores = False

    End Function

    Public Sub Inicializar(contexto As Object, NombrePaso As String) Implements IFormularioDinamico.Inicializar
        txtTitulo.Text = NombrePaso

        ' A null or non-JSON context leaves the flow name field untouched; only a JObject is
        ' deserialized.
        If Not contexto Is Nothing Then

            Dim objetoJson = TryCast(contexto, JObject)

            If objetoJson IsNot Nothing Then

                ' Newtonsoft leaves DTO properties missing from the JSON at their defaults, so an
                ' object without Nombre puts that default into the field.
                Dim objetoDeserializado = CType(objetoJson, JToken).ToObject(Of frmRecepcionDto)()
                txtNombreFlujo.ValordelControl = objetoDeserializado.Nombre
            End If

        End If

    End Sub

    Public Sub Limpiar() Implements IFormularioDinamico.Limpiar
    End Sub


#Region "Botones"

    Private Sub btnSalir_Click(sender As Object, e As RoutedEventArgs)

    End Sub

    Private Sub btnGuardar_Click(sender As Object, e As RoutedEventArgs)

    End Sub

#End Region

    Public Async Function Guardar() As Task(Of Boolean) Implements IFormularioDinamico.Guardar
        Return True
    End Function

    Public Function EsValido() As Boolean Implements IFormularioDinamico.EsValido
        Return True
    End Function

    Public Function ObtenerDatos() As Object Implements IFormularioDinamico.ObtenerDatos


        ' Same DTO type Inicializar reads, so this result, once serialized to a JObject and passed
        ' back as context, restores the flow name.
        Return New frmRecepcionDto With {.Nombre = txtNombreFlujo.ValordelControl}


    End Function


    Public Sub DeshabilitarControles() Implements IFormularioDinamico.DeshabilitarControles
    End Sub

    Public Sub ModoLectura() Implements IFormularioDinamico.ModoLectura
    End Sub

End Class
