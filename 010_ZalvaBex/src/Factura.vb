''' <summary>
''' Wraps inventory documents in save requests whose flags travel with each document to
''' ApiFacturacion.GuardarDocumento. Contabilizar defaults to True and the other flags to False. The
''' shared factories copy caller options onto new requests, one per document for a list, and
''' PostAsync runs the save for the whole request on a pool thread. RequestMultiDocumentoInventario
''' groups several such requests under one SoloValidar flag.
''' </summary>
Public Class RequestDocumentoInventario
	Public Property NumeroDocumentoAutomatico As Boolean
	''' <summary>
	''' A fresh request starts with an empty document rather than Nothing, but
	''' CreateRequestDocumento replaces it with whatever the caller passes.
	''' </summary>
	Public Property Documento As DocumentoInventario = New DocumentoInventario()
	Public Property Contabilizar As Boolean = True
	Public Property ValidarExistencia As Boolean = False
	Public Property OmitirValidacionDian As Boolean = False
	Public Property RespetarCostoDevolucion As Boolean = False

	''' <summary>
	''' Saves this request (ApiFacturacion.GuardarDocumento) on a pool thread.
	''' </summary>
	Public Function PostAsync() As Task(Of (VelraRo.ApiResponse, DocumentoInventario))
		' Any exception thrown by GuardarDocumento is kept in the returned task and surfaces only
		' when the task is awaited.
		Return Task.Run(Function() ApiFacturacion.GuardarDocumento(Me))
	End Function

	''' <summary>
	''' OmitirValidacionDian and RespetarCostoDevolucion are not parameters here, so factory-built
	''' requests keep them False unless set afterwards.
	''' </summary>
	Public Shared Function CreateRequestDocumento(documento As DocumentoInventario, Optional numeroAutomatico As Boolean = False, Optional Contabilizar As Boolean = True, Optional validarExistenciaMov As Boolean = False) As RequestDocumentoInventario
		Dim request As New RequestDocumentoInventario()
		request.Documento = documento
		request.NumeroDocumentoAutomatico = numeroAutomatico
		request.Contabilizar = Contabilizar
		request.ValidarExistencia = validarExistenciaMov
		Return request
	End Function

	Public Shared Function CreateListRequestDocumentos(documentos As List(Of DocumentoInventario), Optional numeroAutomatico As Boolean = False, Optional Contabilizar As Boolean = True, Optional validarExistenciaMov As Boolean = False) As List(Of RequestDocumentoInventario)
		Dim lstRequest As New List(Of RequestDocumentoInventario)
		' The same three options go to every document, order is kept, and an empty list yields an
		' empty list.
		For Each doc As DocumentoInventario In documentos
			lstRequest.Add(CreateRequestDocumento(doc, numeroAutomatico, Contabilizar, validarExistenciaMov))
		Next
		Return lstRequest
	End Function
End Class

Public Class RequestMultiDocumentoInventario
	Public Property SoloValidar As Boolean
	Public Property Documentos As List(Of RequestDocumentoInventario) = New List(Of RequestDocumentoInventario)
End Class
