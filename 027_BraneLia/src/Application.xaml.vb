''' <summary>
''' Declares the WPF application class without adding any members or startup logic of its own.
''' </summary>
Class Application
End Class
