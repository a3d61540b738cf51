' Exposes metadata of the running assembly through the Friend Info property, building a new
' AssemblyInfo object each time the property is read.
Partial Public Class Application
    Inherits System.Windows.Application

    Friend ReadOnly Property Info() As ApplicationServices.AssemblyInfo
        <DebuggerHidden()>
        Get
            Return New ApplicationServices.AssemblyInfo(System.Reflection.Assembly.GetExecutingAssembly())
        End Get
    End Property

End Class
