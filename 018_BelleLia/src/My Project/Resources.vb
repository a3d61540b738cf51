Imports System.IO

Namespace My.Resources

    ''' <summary>
    ''' The updater executables the program carries inside itself (embedded resources named in
    ''' BelleLia.vbproj), written beside the program at start.
    ''' </summary>
    Friend Module Resources

        Friend ReadOnly Property AlveRen_Updater As Byte()
            Get
                Return Leer("AlveRen.Updater.exe")
            End Get
        End Property

        Friend ReadOnly Property PeldenixUpdate As Byte()
            Get
                Return Leer("PeldenixUpdate.exe")
            End Get
        End Property

        Private Function Leer(nombre As String) As Byte()
            Using recurso = GetType(Resources).Assembly.GetManifestResourceStream(nombre), copia As New MemoryStream()
                recurso.CopyTo(copia)
                Return copia.ToArray()
            End Using
        End Function
    End Module

End Namespace
