' Declares a public class with an empty body and no members.
Imports VelraRo.Model
Public Class rptLibrosNumeracion

End Class
