''' <summary>
''' Declares an empty public class that adds no fields, methods or behavior.
''' </summary>
Public Class rptCotizacionPlantilla

End Class
