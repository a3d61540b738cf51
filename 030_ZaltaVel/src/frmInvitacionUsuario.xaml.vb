' A WPF user control that lists user registration invitations in a grid. Three checkboxes filter
' the grid by state, and a popup either sends a new invitation or edits the selected one. On the
' first Loaded event it sets the button icons, defines the grid columns and row colour rules, and
' then loads the data in the background. The cargoForm flag is set only after that first load
' finishes, so checkbox events fired during startup do nothing. After a reload, or when a popup
' returns a non-Nothing result, the list is fetched again and shown newest first.
Imports System.Threading.Tasks
Imports System.Windows
Imports System.Windows.Controls
Imports System.Windows.Media
Imports System.Windows.Media.Imaging
Imports VelraRo
Imports AlbeNor

Public Class frmInvitacionUsuario
    Inherits UserControl

    ''' <summary>
    ''' Holds the last successful fetch, which is replaced whole on each reload rather than merged.
    ''' </summary>
    Dim ListaSolicitudes As New List(Of InvitacionUsuario)

    ''' <summary>
    ''' Declared without a type, so it is an Object that starts as Nothing. VB treats Nothing as
    ''' False in the If tests, until UserControl_Loaded sets it to True.
    ''' </summary>
    Dim cargoForm

    Private Sub CargarImagenesFormulario()
        ImgBtnRecargar.Source = New BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/Refrescar_32x32.png", UriKind.Relative))
        ImgBtnEnviar.Source = New BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/email_32x32.png", UriKind.Relative))
        ImgBtnSalir.Source = New BitmapImage(New Uri("/AlbeNor;component/Recursos/Iconos/Acciones/Cerrar_32x32.png", UriKind.Relative))
    End Sub

    Private Sub CrearColumnasGrilla()
        Dim cols = New ListaColumnaGrilla

        ' Only the email column sizes itself to its content; the other columns keep the grid's
        ' default width.
        cols.Add(New ColumnaGrilla With {
                .Dato = NameOf(InvitacionUsuario.Correo),
                .Titulo = "Correo Usuario",
                .TipoDato = TipoDatoGrilla.Texto,
                .AutoAncho = True
                })

        cols.Add(New ColumnaGrilla With {
                .Dato = NameOf(InvitacionUsuario.CodigoOficina),
                .Titulo = "Oficina",
                .TipoDato = TipoDatoGrilla.Numero
                })

        cols.Add(New ColumnaGrilla With {
                    .Dato = NameOf(InvitacionUsuario.NumeroRol),
                    .Titulo = "Rol",
                    .TipoDato = TipoDatoGrilla.Numero
                    })

        cols.Add(New ColumnaGrilla With {
                    .Dato = NameOf(InvitacionUsuario.UsuarioSolicita),
                    .Titulo = "Usuario Solicita",
                    .TipoDato = TipoDatoGrilla.Texto
                    })

        cols.Add(New ColumnaGrilla With {
                    .Dato = NameOf(InvitacionUsuario.Terminal),
                    .Titulo = "Terminal",
                    .TipoDato = TipoDatoGrilla.Texto
                    })

        cols.Add(New ColumnaGrilla With {
                    .Dato = NameOf(InvitacionUsuario.FechaSolicita),
                    .Titulo = "Fecha Solicitud",
                    .TipoDato = TipoDatoGrilla.Fecha
                    })

        cols.Add(New ColumnaGrilla With {
                    .Dato = NameOf(InvitacionUsuario.TextoEstado),
                    .Titulo = "Estado",
                    .TipoDato = TipoDatoGrilla.Texto
                    })
        GridSolicitudes.Columnas = cols
    End Sub

    Public Sub CrearCondicionesGrilla()
        ' Whole rows whose Estado is 'E' show bold on light coral, rows with 'C' show bold on
        ' light green, and any other state keeps the default look. NameOf keeps the expression
        ' tied to the property name.
        GridSolicitudes.FormatoCondiciones.Add(New DevExpress.Xpf.Grid.FormatCondition() With {
                   .ApplyToRow = True,
                   .Expression = $"([{NameOf(InvitacionUsuario.Estado)}] = 'E')",
                   .Format = New DevExpress.Xpf.Core.ConditionalFormatting.Format() With {
                            .FontWeight = FontWeights.Bold,
                            .Background = Brushes.LightCoral
                            }
                   })
        GridSolicitudes.FormatoCondiciones.Add(New DevExpress.Xpf.Grid.FormatCondition() With {
                   .ApplyToRow = True,
                   .Expression = $"([{NameOf(InvitacionUsuario.Estado)}] = 'C')",
                   .Format = New DevExpress.Xpf.Core.ConditionalFormatting.Format() With {
                            .FontWeight = FontWeights.Bold,
                            .Background = Brushes.LightGreen
                            }
                   })
    End Sub

    Private Sub BtnSalir_Click(sender As Object, e As RoutedEventArgs)
        PeldenixVentana.Cerrar(Nothing, Me)
    End Sub

    Private Sub PeldenixIndicadorSeleccionable_CambiaSeleccion(sender As Object, e As EventArgs)
        FiltrarLista()
    End Sub

    ''' <summary>
    ''' Builds an OR of state conditions from the checked boxes. For example, pending and expired
    ''' checked gives "([Estado] = 'P') OR ([Estado] = 'E')".
    ''' </summary>
    Private Sub FiltrarLista()
        ' Does nothing until the first load has completed, so the grid is not filtered before its
        ' columns and data exist.
        If cargoForm Then
            Dim Filtro = ""
            Dim FiltroUnico As Boolean

            If chbInvitacionPendiente.Seleccionado Then
                If Not String.IsNullOrWhiteSpace(Filtro) Then
                    Filtro &= " OR "
                End If
                Filtro &= "([Estado] = 'P')"
                FiltroUnico = True
            End If

            If chbInvitacionCompletada.Seleccionado Then
                If Not String.IsNullOrWhiteSpace(Filtro) Then
                    Filtro &= " OR "
                End If
                Filtro &= "([Estado] = 'C')"
                FiltroUnico = False
            End If

            If chbInvitacionExpirada.Seleccionado Then
                If Not String.IsNullOrWhiteSpace(Filtro) Then
                    Filtro &= " OR "
                End If
                Filtro &= "([Estado] = 'E')"
                FiltroUnico = False
            End If

            ' With no box checked, "(False)" hides every row; an empty filter would instead show
            ' all rows.
            If String.IsNullOrWhiteSpace(Filtro) Then
                Filtro = "(False)"
            End If
            GridSolicitudes.grid.FilterString = Filtro.Trim()
        End If
    End Sub

    Private Async Sub GridSolicitudes_SeleccionaItem(sender As Object, e As EventArgs)
        If GridSolicitudes.ItemSeleccionado IsNot Nothing Then
            ' DirectCast throws if the grid ever holds items of another type.
            Dim DatoSeleccionado = DirectCast(GridSolicitudes.ItemSeleccionado, InvitacionUsuario)
            Dim FrmSolic = New frmPopUpInvitacionUsuario() With {
                    .InvitacionActual = DatoSeleccionado,
                    .Editando = True
                    }
            ' A non-Nothing result from the popup is the signal that something changed, so the
            ' list is fetched again.
            Dim Respuesta = PeldenixVentana.Mostrar(FrmSolic, "Enviar Solicitud de Registro", Me, 200, 500, False, False, 0.0, SizeToContent.Manual)
            If Respuesta IsNot Nothing Then
                Await CargarListadoSolicitudes()
            End If

        End If
    End Sub

    Private Async Sub UserControl_Loaded(sender As Object, e As RoutedEventArgs)
        If Not cargoForm Then
            CargarImagenesFormulario()
            CrearColumnasGrilla()
            CrearCondicionesGrilla()

            Await CargarListadoSolicitudes()

            ' Set only after the awaited load, so the filter stays off until data is in the grid.
            cargoForm = True
        End If

    End Sub

    Private Async Function CargarListadoSolicitudes() As Task(Of Boolean)
        PeldenixCargando.SetCargando(Me, "Cargando Información")
        ' Runs the fetch on the thread pool so the UI thread stays responsive. Item1 carries the
        ' call status and Item2 the list.
        Dim Tupla = Await Task.Run(Function() Invitaciones.GetSolicitudesUsuarios())
        ' The loading indicator is removed before the result is checked, so it clears on both
        ' success and failure.
        PeldenixCargando.RemoveCargando(Me)

        If Tupla.Item1.Resultado = ApiEstado.OK Then
            ListaSolicitudes = Tupla.Item2
            ' Binds a sorted copy, newest request first, while ListaSolicitudes keeps the order in
            ' which it was fetched.
            GridSolicitudes.Datos = ListaSolicitudes.OrderByDescending(Function(l) l.FechaSolicita).ToList
        Else
            PeldenixMensaje.Mostrar(Tupla.Item1.DetalleTexto(), "Error Cargando Solicitudes", MessageBoxButton.OK, MessageBoxImage.Error)
        End If
        ' Returns True even after a failure, and callers only await it without reading the value.
        Return True
    End Function

    Private Async Sub BtnRecargar_Click(sender As Object, e As RoutedEventArgs)
        Await CargarListadoSolicitudes()
    End Sub

    Private Async Sub BtnEnviar_Click(sender As Object, e As RoutedEventArgs)
        ' Without InvitacionActual or Editando set, the popup opens empty to send a new
        ' invitation.
        Dim FrmSolic = New frmPopUpInvitacionUsuario()
        Dim Respuesta = PeldenixVentana.Mostrar(FrmSolic, "Enviar Solicitud de Registro", Me, 200, 500, False, False, 0.0, SizeToContent.Manual)
        If Respuesta IsNot Nothing Then
            Await CargarListadoSolicitudes()
        End If
    End Sub
End Class
