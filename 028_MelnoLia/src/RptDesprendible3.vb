' Builds a per-employee report from ConsultaNominaDetallado rows, using DevExpress XtraReports
' event handlers. Each time the group header reaches a new identification, it gathers the
' employee's non-empty fields into label/value pairs and binds them to a new RptSubDatosTercero
' subreport. The page header keeps its subreport's page width equal to its control width.
' Concept-type cells are shaded by whether their text marks a deduction.
Imports RalteDex
Imports DevExpress.XtraReports.UI
Public Class RptDesprendible3
    ''' <summary>
    ''' Identification of the last employee whose data block was built. It starts at -1 so the first
    ''' row always differs.
    ''' </summary>
    Private MiIdentificacion As Long = -1
    ''' <summary>
    ''' Collects the pairs for the current employee. The list is handed to the subreport and then
    ''' replaced, never cleared.
    ''' </summary>
    Private DatosTercero As New List(Of ItemLista)
    ''' <summary>
    ''' Fixed fills that TxtTipoConcepto_BeforePrint picks from.
    ''' </summary>
    Private Shared ReadOnly ColorDevengado As System.Drawing.Color = System.Drawing.Color.FromArgb(82, 128, 95)
    Private Shared ReadOnly ColorDeduccion As System.Drawing.Color = System.Drawing.Color.FromArgb(170, 88, 80)

    ''' <summary>
    ''' One caption/value row shown by RptSubDatosTercero.
    ''' </summary>
    Public Class ItemLista
        Public Property Titulo As String
        Public Property Descripcion As String
    End Class
    Private Sub GroupHeader1_BeforePrint(sender As Object, e As System.ComponentModel.CancelEventArgs) Handles GroupHeader1.BeforePrint
        Try

            Dim MiConcepto As ConsultaNominaDetallado = CType(GetCurrentRow(), ConsultaNominaDetallado)
            ' When the header prints again for the same identification, the handler leaves early.
            ' It skips the list and the subreport assignment, so the subreport already bound stays
            ' in place.
            If MiIdentificacion = MiConcepto.Identificacion Then Exit Sub
            MiIdentificacion = MiConcepto.Identificacion

            ' N0 formats the number with culture grouping and no decimals. For example, 1234567
            ' becomes "1,234,567 Name" in an en-US culture.
            lblHdrEmpleado.Bookmark = $"{MiConcepto.Identificacion.ToString("N0")} {MiConcepto.NombreEmpleado}"

            If MiConcepto IsNot Nothing Then

                ' Each field is added only when it is not Nothing and its text is not empty. The
                ' order of these blocks is the row order shown in the subreport.
                If Not IsNothing(MiConcepto.Identificacion) Then
                    If MiConcepto.Identificacion.ToString <> "" Then
                        DatosTercero.Add(New ItemLista With {.Titulo = "Identificacion:", .Descripcion = MiConcepto.Identificacion.ToString("N0")})
                    End If
                End If

                If Not IsNothing(MiConcepto.NombreEmpleado) Then
                    If MiConcepto.NombreEmpleado.ToString <> "" Then
                        DatosTercero.Add(New ItemLista With {.Titulo = "Empleado:", .Descripcion = MiConcepto.NombreEmpleado.ToString})
                    End If

                End If

                If Not IsNothing(MiConcepto.TipoContrato) Then
                    If MiConcepto.TipoContrato.ToString <> "" Then
                        DatosTercero.Add(New ItemLista With {.Titulo = "Tipo de Contrato:", .Descripcion = MiConcepto.TipoContrato.ToString})
                    End If
                End If

                If Not IsNothing(MiConcepto.FechaContrato) Then
                    If MiConcepto.FechaContrato.ToString <> "" Then
                        DatosTercero.Add(New ItemLista With {.Titulo = "Fecha Contrato:", .Descripcion = MiConcepto.FechaContrato.ToString})
                    End If
                End If

                If Not IsNothing(MiConcepto.Sueldo) Then
                    If MiConcepto.Sueldo.ToString <> "" Then
                        DatosTercero.Add(New ItemLista With {.Titulo = "Sueldo:", .Descripcion = MiConcepto.Sueldo.ToString})
                    End If
                End If

                If Not IsNothing(MiConcepto.BancoCuentaTexto) Then
                    If MiConcepto.BancoCuentaTexto.ToString <> "" Then
                        DatosTercero.Add(New ItemLista With {.Titulo = "Banco/Cuenta:", .Descripcion = MiConcepto.BancoCuentaTexto.ToString})
                    End If
                End If

                If Not IsNothing(MiConcepto.Eps) Then
                    If MiConcepto.Eps.ToString <> "" Then
                        DatosTercero.Add(New ItemLista With {.Titulo = "EPS:", .Descripcion = MiConcepto.Eps.ToString})
                    End If
                End If

                If Not IsNothing(MiConcepto.Afp) Then
                    If MiConcepto.Afp.ToString <> "" Then
                        DatosTercero.Add(New ItemLista With {.Titulo = "AFP:", .Descripcion = MiConcepto.Afp.ToString})
                    End If
                End If

                If Not IsNothing(MiConcepto.Arl) Then
                    If MiConcepto.Arl.ToString <> "" Then
                        DatosTercero.Add(New ItemLista With {.Titulo = "ARL:", .Descripcion = MiConcepto.Arl.ToString})
                    End If
                End If

                If Not IsNothing(MiConcepto.Caja) Then
                    If MiConcepto.Caja.ToString <> "" Then
                        DatosTercero.Add(New ItemLista With {.Titulo = "Caja  Comp:", .Descripcion = MiConcepto.Caja.ToString})
                    End If
                End If


            End If
        Catch ex As Exception
            Throw
        End Try
        ' Any exception above is passed on to the caller, so an incomplete data block is never
        ' printed silently.
        Dim Mireporte As New RptSubDatosTercero
        ' A fresh subreport instance per employee, so each group shows only its own rows.
        Mireporte.DataSource = DatosTercero
        XrSubreport1.ReportSource = Mireporte
        ' A new list keeps the next employee's rows out of the list that the subreport now holds.
        DatosTercero = New List(Of ItemLista)
    End Sub

    Private Sub TxtTipoConcepto_BeforePrint(sender As Object, e As System.ComponentModel.CancelEventArgs) Handles TxtTipoConcepto.BeforePrint
        Dim miColor As System.Drawing.Color
        ' This is a case-insensitive substring test. "Deducciones" gets the deduction fill, and
        ' any other text, including empty text, gets the earning fill.
        If TxtTipoConcepto.Text.IndexOf("DEDUCC", StringComparison.OrdinalIgnoreCase) >= 0 Then
            miColor = ColorDeduccion
        Else
            miColor = ColorDevengado
        End If
        TxtTipoConcepto.BackColor = miColor
    End Sub

    Private Sub subHeader_BeforePrint(sender As Object, e As System.ComponentModel.CancelEventArgs)

    End Sub

    Private Sub PageHeader_BeforePrint(sender As Object, e As System.ComponentModel.CancelEventArgs) Handles PageHeader.BeforePrint
        ' CInt rounds the float width. For example, 750.6 gives 751.
        subHeader.ReportSource.PageWidth = CInt(subHeader.WidthF)
    End Sub

    Private Sub RptDesprendible3_BeforePrint(sender As Object, e As System.ComponentModel.CancelEventArgs) Handles Me.BeforePrint
        ' Sets the bookmark text for the report itself, alongside the per-employee bookmarks set
        ' in the group header.
        Me.Bookmark = "Desprendibles de Nómina"
    End Sub
End Class
