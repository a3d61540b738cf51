''' <summary>
''' Plain record of a failed backup; strings stay Nothing and ErrorDateTime stays DateTime.MinValue
''' until assigned.
''' </summary>
Public Class BackupError
    ''' <summary>
    ''' Nombre de la base de datos. 
    ''' </summary>
    Public Property DatabaseName As String

    ''' <summary>
    ''' Mensaje de error
    ''' </summary>
    Public Property ErrorMessage As String

    ''' <summary>
    ''' Detalles del error
    ''' </summary>
    Public Property ErrorDetails As String

    ''' <summary>
    ''' Nombre del archivo generado
    ''' </summary>
    Public Property BackupFile As String

    ''' <summary>
    ''' Tipo de error reportado. 
    ''' </summary>
    Public Property ErrorType As String


    ''' <summary>
    ''' Fecha y hora en la que ocurrió el problema
    ''' </summary>
    Public Property ErrorDateTime As DateTime

End Class
