''' <summary>
''' Declares the public class rptConteo, with no members declared in this file.
''' </summary>
Public Class rptConteo

End Class
