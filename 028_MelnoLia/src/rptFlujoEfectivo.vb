''' <summary>
''' Declares a public class that holds no members, fields or methods of its own.
''' </summary>
Public Class rptFlujoEfectivo

End Class
