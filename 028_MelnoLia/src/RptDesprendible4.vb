' Builds a payroll slip report in which each employee group header shows a small "third-party
' data" subreport of label/value pairs. When a group header prints, the current row's non-empty
' employee fields are collected into a list of ItemLista entries. That list is bound to a fresh
' RptSubDatosTercero instance, and then a new list is started. The page header resizes its
' subreport to the control's width, and the report sets its root bookmark text before printing.
Imports DevExpress.XtraReports.UI
Imports System.ComponentModel
Imports System.Drawing

Public Class RptDesprendible4
    ''' <summary>
    ''' Identification of the employee whose data block was last built; -1 makes the first row
    ''' always count as a new employee unless its identification is itself -1.
    ''' </summary>
    Dim MiIdentificacion As Long = -1
    ''' <summary>
    ''' Collects label/value pairs for the current employee until they are handed to the subreport.
    ''' </summary>
    Dim DatosTercero As New List(Of ItemLista)

    'Variables de Color
    Shared ReadOnly ColorDevengado As Color = Color.FromArgb(&H52, &H80, &H5F)
    ''' <summary>
    ''' Shared read-only RGB colors, so every instance of the report uses the same values.
    ''' </summary>
    Shared ReadOnly ColorDeduccion As Color = Color.FromArgb(&HAA, &H58, &H50)

    Private Sub GroupHeader1_BeforePrint(sender As Object, e As CancelEventArgs) Handles GroupHeader1.BeforePrint

        ' Any exception while reading the row is passed on to the caller, so an incomplete
        ' data block is never printed silently.
        Try

            Dim Dr = DirectCast(Me.GetCurrentRow(), RalteDex.ConsultaNominaDetallado)

            ' When the header prints again for the same employee, the list is not rebuilt and the
            ' subreport keeps its previous data source.
            If MiIdentificacion = Dr.Identificacion Then Return

            MiIdentificacion = Dr.Identificacion

            ' The bookmark joins the grouped identification and the name, for example 1234567 and
            ' a name give "1,234,567 Name" (the group separator follows the current culture).
            lblHdrEmpleado.Bookmark = $"{Dr.Identificacion.ToString("N0")} {Dr.NombreEmpleado}"

            'Llenar lista
            If Dr IsNot Nothing Then

                ' Each field is added only when its text form is non-empty, so blank values
                ' produce no row in the subreport.
                If Not IsNothing(Dr.Identificacion) _
                        AndAlso Dr.Identificacion.ToString <> "" Then

                    DatosTercero.Add(
                        New ItemLista() With {
                            .Titulo = "Identificacion:",
                            .Descripcion = Dr.Identificacion.ToString("N0")
                        }
                    )

                End If

                If Not IsNothing(Dr.NombreEmpleado) _
                       AndAlso Dr.NombreEmpleado.ToString <> "" Then

                    DatosTercero.Add(
                        New ItemLista() With {
                            .Titulo = "Empleado:",
                            .Descripcion = Dr.NombreEmpleado.ToString
                        }
                    )

                End If

                If Not IsNothing(Dr.TipoContrato) _
                       AndAlso Dr.TipoContrato.ToString <> "" Then

                    DatosTercero.Add(
                        New ItemLista() With {
                            .Titulo = "Tipo de Contrato:",
                            .Descripcion = Dr.TipoContrato.ToString
                        }
                    )

                End If

                If Not IsNothing(Dr.FechaContrato) _
                      AndAlso Dr.FechaContrato.ToString <> "" Then

                    DatosTercero.Add(
                        New ItemLista() With {
                            .Titulo = "Fecha Contrato:",
                            .Descripcion = Dr.FechaContrato.ToString
                        }
                    )

                End If

                If Not IsNothing(Dr.Sueldo) _
                       AndAlso Dr.Sueldo.ToString <> "" Then

                    DatosTercero.Add(
                        New ItemLista() With {
                            .Titulo = "Sueldo:",
                            .Descripcion = Dr.Sueldo.ToString
                        }
                    )

                End If

                If Not IsNothing(Dr.BancoCuentaTexto) _
                       AndAlso Dr.BancoCuentaTexto.ToString <> "" Then

                    DatosTercero.Add(
                        New ItemLista() With {
                            .Titulo = "Banco/Cuenta:",
                            .Descripcion = Dr.BancoCuentaTexto.ToString
                        }
                    )

                End If

                If Not IsNothing(Dr.Eps) _
                       AndAlso Dr.Eps.ToString <> "" Then

                    DatosTercero.Add(
                        New ItemLista() With {
                            .Titulo = "EPS:",
                            .Descripcion = Dr.Eps.ToString
                        }
                    )

                End If

                If Not IsNothing(Dr.Afp) _
                       AndAlso Dr.Afp.ToString <> "" Then

                    DatosTercero.Add(
                        New ItemLista() With {
                            .Titulo = "AFP:",
                            .Descripcion = Dr.Afp.ToString
                        }
                    )

                End If

                If Not IsNothing(Dr.Arl) _
                       AndAlso Dr.Arl.ToString <> "" Then

                    DatosTercero.Add(
                        New ItemLista() With {
                            .Titulo = "ARL:",
                            .Descripcion = Dr.Arl.ToString
                        }
                    )

                End If

                If Not IsNothing(Dr.Caja) _
                       AndAlso Dr.Caja.ToString <> "" Then

                    DatosTercero.Add(
                        New ItemLista() With {
                            .Titulo = "Caja  Comp:",
                            .Descripcion = Dr.Caja.ToString
                        }
                    )

                End If

            End If

        Catch ex As Exception
            Throw
        End Try

        ' Each new employee gets a new subreport instance that is bound to the list just filled.
        Dim MiSubDatosTercero As New RptSubDatosTercero()

        MiSubDatosTercero.DataSource = DatosTercero
        XrSubreport1.ReportSource = MiSubDatosTercero
        ' The list is replaced rather than cleared, because the subreport's DataSource still
        ' points at the old list object and clearing it would empty the data just bound.
        DatosTercero = New List(Of ItemLista)()

    End Sub

    Private Sub PageHeader_BeforePrint(sender As Object, e As CancelEventArgs) Handles PageHeader.BeforePrint
        ' CInt rounds the float width to the nearest integer (650.6 becomes 651), so the
        ' subreport's page matches the width of its control.
        subHeader.ReportSource.PageWidth = CInt(subHeader.WidthF)
    End Sub

    Private Sub RptDesprendible3_BeforePrint(sender As Object, e As CancelEventArgs) Handles Me.BeforePrint
        ' Sets the text of the report's top-level bookmark before printing starts.
        Bookmark = "Desprendibles de N�mina"
    End Sub

    ''' <summary>
    ''' Row shape for the subreport's data source: a label in Titulo and its value in Descripcion.
    ''' </summary>
    Public Class ItemLista
        Public Property Titulo As String
        Public Property Descripcion As String
    End Class
End Class
