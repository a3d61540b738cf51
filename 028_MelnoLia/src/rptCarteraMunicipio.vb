' Fills blank labels of a DevExpress report just before they print, so a group without a bound
' value shows one fixed caption in both its name label and its total title.
Imports DevExpress.XtraReports.UI
Imports DevExpress.Utils

Public Class rptCarteraMunicipio

    ''' <summary>
    ''' Both handlers reuse this fallback so the two captions always match.
    ''' </summary>
    Private sinZona As String = "Sin ZONA Asignada"

    Private Sub lbMunicipioNombre_BeforePrint(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles lbMunicipioNombre.BeforePrint
        If String.IsNullOrEmpty(lbMunicipioNombre.Text) Then
            lbMunicipioNombre.Text = sinZona
        End If
    End Sub

    Private Sub lbTitleTotalMunicipio_BeforePrint(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles lbTitleTotalMunicipio.BeforePrint
        If String.IsNullOrEmpty(lbTitleTotalMunicipio.Text) Then
            ' Wraps the same fallback as a total caption: the word Total, the fallback text, then
            ' a colon.
            lbTitleTotalMunicipio.Text = "Total " + sinZona + ":"
        End If
    End Sub

End Class
