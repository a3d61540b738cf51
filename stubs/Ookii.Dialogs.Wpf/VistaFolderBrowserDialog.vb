' Stand-in for Ookii.Dialogs.Wpf: VistaFolderBrowserDialog with the members AlbeNor uses, shown with
' the Windows Forms folder browser.
Namespace Ookii.Dialogs.Wpf
    Public Class VistaFolderBrowserDialog
        Public Property Description As String
        Public Property ShowNewFolderButton As Boolean = True
        Public Property SelectedPath As String

        ''' <summary>True when a folder was chosen (SelectedPath holds it).</summary>
        Public Function ShowDialog() As Boolean?
            Using dialogo As New System.Windows.Forms.FolderBrowserDialog With {
                .Description = Description, .ShowNewFolderButton = ShowNewFolderButton, .SelectedPath = SelectedPath}
                If dialogo.ShowDialog() <> System.Windows.Forms.DialogResult.OK Then Return False
                SelectedPath = dialogo.SelectedPath
                Return True
            End Using
        End Function
    End Class
End Namespace
