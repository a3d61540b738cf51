''' <summary>
''' Declares the public class rptComponentesItem; this declaration adds no members or behavior.
''' </summary>
Public Class rptComponentesItem

End Class
