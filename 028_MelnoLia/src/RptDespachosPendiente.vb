''' <summary>
''' Declares a public class whose body here defines no members or behavior.
''' </summary>
Public Class RptDespachosPendiente

End Class
