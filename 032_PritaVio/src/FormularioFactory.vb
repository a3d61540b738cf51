Imports SolvoTra

''' <summary>
''' Creates the form of a flow step from the step's resource name (NombreRecursoPeldenix,
''' NombreRecursoPaso): the class name of a step form implementing IFormularioDinamico, upper or
''' lower case alike. A name with no form gives Nothing.
''' </summary>
Public Class FormularioFactory
    Public Shared Function Crear(nombre As String) As IFormularioDinamico
        Select Case If(nombre, "").Trim().ToLower()
            Case "frmrecepcion" : Return New frmRecepcion
            Case "frmvalidacion" : Return New frmValidacion
            Case "frmobligacionextrajudicial" : Return New LanroRio.frmObligacionExtrajudicial
        End Select
        Return Nothing
    End Function
End Class
