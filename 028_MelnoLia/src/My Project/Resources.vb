Imports System.Drawing

Namespace My.Resources

    ''' <summary>
    ''' Images the reports print: the transfer status watermarks (ESPERA, RECIBIDO, ANULADO,
    ''' ACEPTADO), the Peldenix logo of the payroll previews and the DIAN logo of the income
    ''' certificate. The image files are not in the repository, so each one is a blank placeholder
    ''' of one transparent pixel; a new image is returned on every read.
    ''' </summary>
    Friend Module Resources

        Friend ReadOnly Property ESPERA As Image
            Get
                Return Blanco()
            End Get
        End Property

        Friend ReadOnly Property RECIBIDO As Image
            Get
                Return Blanco()
            End Get
        End Property

        Friend ReadOnly Property ANULADO As Image
            Get
                Return Blanco()
            End Get
        End Property

        Friend ReadOnly Property ACEPTADO As Image
            Get
                Return Blanco()
            End Get
        End Property

        Friend ReadOnly Property LogoPeldenixFlat As Image
            Get
                Return Blanco()
            End Get
        End Property

        Friend ReadOnly Property DianLogo As Image
            Get
                Return Blanco()
            End Get
        End Property

        Private Function Blanco() As Image
            Return New Bitmap(1, 1)
        End Function

    End Module

End Namespace
