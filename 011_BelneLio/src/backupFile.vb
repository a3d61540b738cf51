''' <summary>
''' Record of a generated backup; BackupDateTime stays DateTime.MinValue until assigned.
''' </summary>
Public Class BackupFile

    ''' <summary>
    ''' Nombre de la base de datos. 
    ''' </summary>
    Public Property DatabaseName As String

    ''' <summary>
    ''' Nombre del archivo generado
    ''' </summary>
    Public Property BackupFile As String

    ''' <summary>
    ''' Fecha y hora en la que se generó el respaldo
    ''' </summary>
    Public Property BackupDateTime As DateTime

End Class
