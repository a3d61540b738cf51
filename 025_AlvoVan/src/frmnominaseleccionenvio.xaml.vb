' Lets the user tick which employees should receive an email, then closes the popup reporting the
' choice. On load, the grid columns are built first and the caller-supplied Empleados list is
' bound afterwards; the header text replaces the default only when it is not blank. Marking or
' unmarking all edits the shared list in place and rebinds it. Sending requires at least one
' ticked row and closes with "OK", while cancelling closes with Nothing; the caller then reads
' each item's Enviar flag.
Imports System.Windows
Imports System.Windows.Controls
Imports AlbeNor

''' <summary>
''' Popup genérico para seleccionar empleados a los que se enviará un correo.
''' El caller puebla Empleados y TextoEncabezado; al cerrar con OK,
''' el caller lee Empleados(i).Enviar para saber a quién enviar.
''' </summary>
Partial Public Class frmNominaSeleccionEnvio
    Inherits UserControl

    ''' <summary>
    ''' The caller must fill this before the control loads; the grid is bound to these same items,
    ''' so the caller reads the ticks from this list.
    ''' </summary>
    Public Property Empleados As New List(Of EmpleadoEnvioItem)
    Public Property TextoEncabezado As String = ""

    Private Sub UserControl_Loaded(sender As Object, e As RoutedEventArgs)
        CrearGrilla()
        If Not String.IsNullOrWhiteSpace(TextoEncabezado) Then
            lbEncabezado.Text = TextoEncabezado
        End If
        gridEnvio.Datos = Empleados
    End Sub

    Private Sub CrearGrilla()
        Dim Cols As New ListaColumnaGrilla
        Cols.Add(New ColumnaGrilla With {
            .Dato = "Identificacion", .Titulo = "Cédula", .TipoDato = TipoDatoGrilla.Texto,
            .Ancho = 100, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Left})
        Cols.Add(New ColumnaGrilla With {
            .Dato = "NombreEmpleado", .Titulo = "Nombre", .TipoDato = TipoDatoGrilla.Texto,
            .Ancho = 160, .AlineacionHeader = HorizontalAlignment.Center})
        Cols.Add(New ColumnaGrilla With {
            .Dato = "PeriodoNombre", .Titulo = "Período", .TipoDato = TipoDatoGrilla.Texto,
            .Ancho = 100, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Left})
        Cols.Add(New ColumnaGrilla With {
            .Dato = "CorreoMostrar", .Titulo = "Correo destino", .TipoDato = TipoDatoGrilla.Texto,
            .AutoAncho = True, .AlineacionHeader = HorizontalAlignment.Center})
        ' The only column marked Editable; it shows the Enviar flag that BtnEnviar_Click checks
        ' and the caller reads after closing.
        Cols.Add(New ColumnaGrilla With {
            .Dato = "Enviar", .Titulo = "Enviar", .Editable = True, .TipoDato = TipoDatoGrilla.Booleano,
            .Ancho = 65, .AlineacionHeader = HorizontalAlignment.Center, .Alineacion = HorizontalAlignment.Center})

        gridEnvio.Columnas = Cols
    End Sub

    Private Sub MarcarTodos(valor As Boolean)
        For Each e In Empleados
            e.Enviar = valor
        Next
        ' Datos is cleared and then reassigned to the same list, so the grid receives a changed
        ' value and reloads the flags set in the loop above.
        gridEnvio.Datos = Nothing
        gridEnvio.Datos = Empleados
    End Sub

    Private Sub BtnMarcarTodos_Click(sender As Object, e As RoutedEventArgs)
        MarcarTodos(True)
    End Sub

    Private Sub BtnDesmarcarTodos_Click(sender As Object, e As RoutedEventArgs)
        MarcarTodos(False)
    End Sub

    Private Sub BtnEnviar_Click(sender As Object, e As RoutedEventArgs)
        ' Blocks closing when nothing is ticked, which includes an empty list.
        If Not Empleados.Any(Function(x) x.Enviar) Then
            PeldenixMensaje.Mostrar("Marque al menos un empleado para enviar.", "Mensaje",
                                 MessageBoxButton.OK, MessageBoxImage.Information)
            Return
        End If
        PeldenixVentana.Cerrar("OK", Me)
    End Sub

    Private Sub BtnCancelar_Click(sender As Object, e As RoutedEventArgs)
        PeldenixVentana.Cerrar(Nothing, Me)
    End Sub
End Class

Public Class EmpleadoEnvioItem
    Public Property Identificacion As Long
    Public Property NombreEmpleado As String
    Public Property Mes As Integer
    Public Property Año As Integer
    Public Property Email As String
    Public Property Enviar As Boolean

    Public ReadOnly Property CorreoMostrar As String
        Get
            ' Blank or whitespace-only addresses show a placeholder instead; Email itself stays
            ' unchanged.
            Return If(String.IsNullOrWhiteSpace(Email), "(sin correo)", Email)
        End Get
    End Property

    Public ReadOnly Property PeriodoNombre As String
        Get
            Dim meses = {"Enero", "Febrero", "Marzo", "Abril", "Mayo", "Junio",
                         "Julio", "Agosto", "Septiembre", "Octubre", "Noviembre", "Diciembre"}
            If Mes >= 1 AndAlso Mes <= 12 Then
                Return $"{meses(Mes - 1)} {Año}"
            ElseIf Mes = 0 Then
                Return $"Año {Año}"
            Else
                Return $"{Mes}/{Año}"
            End If
        End Get
    End Property
End Class
