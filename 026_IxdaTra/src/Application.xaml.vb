' Exposes metadata about the running assembly through a Friend property.
Imports System.Windows
Class Application

    Friend ReadOnly Property Info As ApplicationServices.AssemblyInfo
        <DebuggerHidden()>
        Get
            ' Each read builds a fresh AssemblyInfo for the assembly containing this code.
            Return New ApplicationServices.AssemblyInfo(System.Reflection.Assembly.GetExecutingAssembly())
        End Get
    End Property

End Class
