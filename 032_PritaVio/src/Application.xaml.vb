''' <summary>
''' Application class whose code-behind declares no members of its own.
''' </summary>
Class Application

End Class
