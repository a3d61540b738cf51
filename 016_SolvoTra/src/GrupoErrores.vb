Imports System.Collections.ObjectModel

''' <summary>
''' Groups validation errors under one step name so a UI can show them per step.
''' </summary>
Public Class GrupoErrores
    ''' <summary>
    ''' Nombre del paso que agrupa los errores (o "Flujo (General)").
    ''' </summary>
    Public Property NombrePaso As String

    ''' <summary>
    ''' Colección de errores de validación asociados a ese paso.
    ''' Es un ObservableCollection para ofrecer compatibilidad con muchos UI.
    ''' </summary>
    Public Property Items As ObservableCollection(Of ErrorValidacionFlujo)
End Class
