' Lets the user keep a list of server instance names in the Visual Basic registry settings under
' application PeldenixSQL. The section is Servers, or ServersWEB when ServidorWeb is True before
' the control loads. Names are added from the text box, by button or by leaving the field, and are
' stored under keys Servidor plus a number; removing one rewrites the whole section. Choosing an
' item by double click, Enter or the select button stores it in SrvSeleccionado and passes it to
' PeldenixVentana.Cerrar, while the exit button passes Nothing. The list box is reloaded from the
' settings after every change.
Imports System.Security.AccessControl
Imports System.Windows
Imports System.Windows.Controls


Public Class frmConexionInstancias

    ''' <summary>
    ''' IndiceMod holds the index of the last selected list item for Quitar_Servidor.
    ''' EstaModificando tells the delete button whether a selection is being edited.
    ''' </summary>
    Private IndiceMod As Long
    Private EstaModificando As Boolean = False
    Public SrvSeleccionado As String
    Public Property ServidorWeb As Boolean = False

    Private claveServers As String = "Servers"

    Private Sub UserControl_Loaded(ByVal sender As Object, ByVal e As RoutedEventArgs)
        ' The section must be switched before the first CargarInstancias runs, so ServidorWeb has
        ' to be set before the control is loaded.
        If ServidorWeb Then
            claveServers = "ServersWEB"
        End If
        CargarInstancias()
        txbNombreInstancia.Enfocar()
    End Sub

    Private Sub BtnAgregarInstancia_Click(sender As Object, e As RoutedEventArgs)
        If Not String.IsNullOrWhiteSpace(txbNombreInstancia.ValordelControl) Then
            ' The key number is the current item count plus one. For example, with three listed
            ' servers the new name is saved as Servidor4.
            GuardarServidor(txbNombreInstancia.ValordelControl.Trim(), listaInstancias.Items.Count + 1)
            CargarInstancias()
            txbNombreInstancia.ValordelControl = ""
        End If
    End Sub

    Private Sub BtnEliminar_Click(sender As Object, e As RoutedEventArgs)
        If EstaModificando Then
            ' Delete only removes something after an item has been selected; otherwise it just
            ' clears the text box.
            Quitar_Servidor()
        End If

        txbNombreInstancia.ValordelControl = ""
        txbNombreInstancia.Enfocar()
        ' Edit mode is reset after Quitar_Servidor because removing and reloading items can raise
        ' SelectionChanged, which sets EstaModificando back to True.
        EstaModificando = False
    End Sub

    ''' <summary>
    ''' Procedimiento que carga la lista de instancias
    ''' </summary>
    Private Sub CargarInstancias()
        Try
            ' GetAllSettings returns one row per setting with the value in column 1. It returns
            ' Nothing when the section does not exist yet, which leaves the list empty.
            Dim ListaServidores As String(,) = GetAllSettings("PeldenixSQL", claveServers)
            listaInstancias.Items.Clear()
            If IsNothing(ListaServidores) Then Exit Sub

            For Index As Integer = LBound(ListaServidores) To UBound(ListaServidores)
                listaInstancias.Items.Add(ListaServidores(Index, 1))
            Next

        Catch ex As Exception
            System.Windows.Forms.MessageBox.Show(ex.Message)
        End Try
    End Sub

    Private Sub GuardarServidor(ByVal NewServidor As String, ByVal Indice As Integer)
        ' Any error jumps to Errores, and the name is silently not saved.
        On Error GoTo Errores
        Dim Existe As Boolean = False

        If txbNombreInstancia.ValordelControl.Trim() <> "" Then
            Dim ListaServidores As Object = GetAllSettings("PeldenixSQL", claveServers)
            If Not IsNothing(ListaServidores) Then
                ' The duplicate search runs when UBound >= 0, that is, with one or more stored
                ' servers.
                If UBound(ListaServidores) >= 0 Then
                    For Index As Integer = LBound(ListaServidores) To UBound(ListaServidores)
                        ' A name that is already stored is not saved again, so adding a duplicate
                        ' changes nothing.
                        If ListaServidores(Index, 1) = NewServidor Then
                            Existe = True
                            Exit For
                        End If
                    Next
                End If
            End If

            If Not Existe Then

                SaveSetting("PeldenixSQL", claveServers, "Servidor" & Indice, NewServidor)
            End If
        End If

Errores:
    End Sub

    Sub Quitar_Servidor()
        On Error GoTo Errores

        listaInstancias.Items.RemoveAt(IndiceMod)
        ' Passing no key deletes the whole section. The section is then rewritten from the
        ' remaining list items in their displayed order, renumbered from Servidor0. For example,
        ' removing B from A, B, C leaves Servidor0 = A and Servidor1 = C.
        DeleteSetting("PeldenixSQL", claveServers, vbNullString)


        For Index = 0 To listaInstancias.Items.Count - 1
            SaveSetting("PeldenixSQL", claveServers, "Servidor" & Index, listaInstancias.Items(Index).ToString())
        Next

        CargarInstancias()

Errores:
    End Sub

    Private Sub ListaInstancias_SelectionChanged(sender As Object, e As SelectionChangedEventArgs) Handles listaInstancias.SelectionChanged
        IndiceMod = listaInstancias.SelectedIndex
        txbNombreInstancia.ValordelControl = listaInstancias.SelectedItem
        EstaModificando = True
        ' SrvSeleccionado follows the selection, so it still holds the last selected name even if
        ' the user leaves with the exit button.
        SrvSeleccionado = txbNombreInstancia.ValordelControl
    End Sub

    Private Sub ListaInstancias_MouseDoubleClick(sender As Object, e As System.Windows.Input.MouseButtonEventArgs)
        txbNombreInstancia.ValordelControl = listaInstancias.SelectedItem

        SrvSeleccionado = txbNombreInstancia.ValordelControl
        PeldenixVentana.Cerrar(SrvSeleccionado, Me)
    End Sub

    Private Sub BtnSeleccionar_Click(sender As Object, e As RoutedEventArgs)
        If Not IsNothing(listaInstancias.SelectedItem) Then
            txbNombreInstancia.ValordelControl = listaInstancias.SelectedItem
            SrvSeleccionado = txbNombreInstancia.ValordelControl

            PeldenixVentana.Cerrar(SrvSeleccionado, Me)
        End If
    End Sub

    Private Sub ListaInstancias_KeyDown(sender As Object, e As System.Windows.Input.KeyEventArgs)
        ' Enter closes the control with the selected item, which is Nothing when no item is
        ' selected.
        If e.Key = System.Windows.Input.Key.Enter Then
            txbNombreInstancia.ValordelControl = listaInstancias.SelectedItem
            SrvSeleccionado = txbNombreInstancia.ValordelControl

            PeldenixVentana.Cerrar(SrvSeleccionado, Me)

        End If
    End Sub

    Private Sub BtnSalir_Click(sender As Object, e As RoutedEventArgs)
        PeldenixVentana.Cerrar(Nothing, Me)
    End Sub

    Private Sub TxbNombreInstancia_SaleControl(sender As Object, e As EventArgs)
        ' Leaving the text box with a non-blank name saves it the same way the add button does,
        ' then clears and refocuses the field.
        Dim NuevaInstancia As Object = txbNombreInstancia.ValordelControl


        If Not String.IsNullOrWhiteSpace(NuevaInstancia) Then
            NuevaInstancia = NuevaInstancia.Trim
            GuardarServidor(NuevaInstancia, listaInstancias.Items.Count + 1)
            CargarInstancias()
            txbNombreInstancia.ValordelControl = ""
            txbNombreInstancia.Enfocar()
        End If

    End Sub


End Class
