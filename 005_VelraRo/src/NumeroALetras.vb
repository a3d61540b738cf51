''' <summary>
''' Writes an amount in Spanish words with the company's currency wording, for invoices and
''' vouchers: 1234.5 in pesos gives "MIL DOSCIENTOS TREINTA Y CUATRO PESOS CON CINCUENTA CENTAVOS
''' M/CTE" (or "... CON 50/100 M/CTE" when cents are not written in words).
''' </summary>
Public NotInheritable Class NumeroALetras

    Private Shared ReadOnly Unidades As String() = {"", "UNO", "DOS", "TRES", "CUATRO", "CINCO", "SEIS", "SIETE", "OCHO", "NUEVE",
        "DIEZ", "ONCE", "DOCE", "TRECE", "CATORCE", "QUINCE", "DIECISEIS", "DIECISIETE", "DIECIOCHO", "DIECINUEVE",
        "VEINTE", "VEINTIUNO", "VEINTIDOS", "VEINTITRES", "VEINTICUATRO", "VEINTICINCO", "VEINTISEIS", "VEINTISIETE", "VEINTIOCHO", "VEINTINUEVE"}
    Private Shared ReadOnly Decenas As String() = {"", "", "", "TREINTA", "CUARENTA", "CINCUENTA", "SESENTA", "SETENTA", "OCHENTA", "NOVENTA"}
    Private Shared ReadOnly Centenas As String() = {"", "CIENTO", "DOSCIENTOS", "TRESCIENTOS", "CUATROCIENTOS", "QUINIENTOS",
        "SEISCIENTOS", "SETECIENTOS", "OCHOCIENTOS", "NOVECIENTOS"}

    Private Sub New()
    End Sub

    ''' <summary>
    ''' The wording comes from the currency numbered moneda in empresa.ObjetoMoneda, or from the
    ''' company's own fields (NombreMoneda, NombreCentavos, CentavosEnLetras, ComplementoMoneda)
    ''' when there is no such currency. Cents are rounded to two digits.
    ''' </summary>
    Public Shared Function NumEnLetras(valor As Decimal, empresa As Empresa, Optional moneda As Integer = 0) As String
        Dim nombre As String = empresa.NombreMoneda, centavos As String = empresa.NombreCentavos
        Dim enLetras As Boolean = empresa.CentavosEnLetras, complemento As String = empresa.ComplementoMoneda
        Dim datos = empresa.ObjetoMoneda?.FirstOrDefault(Function(m) m.Numero = moneda)
        If datos IsNot Nothing Then
            nombre = datos.NombreLocal : centavos = datos.NombreCentavo
            enLetras = datos.CentavosLetras : complemento = datos.ComplementoMoneda
        End If

        Dim absoluto = Math.Round(Math.Abs(valor), 2, MidpointRounding.AwayFromZero)
        Dim entero = CLng(Decimal.Truncate(absoluto))
        Dim cent = CInt((absoluto - entero) * 100)
        Dim texto = If(valor < 0, "MENOS ", "") & Apocope(Letras(entero))
        If entero >= 1000000 AndAlso entero Mod 1000000 = 0 Then texto &= " DE"
        texto &= " " & nombre
        If cent > 0 Then texto &= If(enLetras, $" CON {Apocope(Letras(cent))} {centavos}", $" CON {cent:00}/100")
        If Not String.IsNullOrWhiteSpace(complemento) Then texto &= " " & complemento
        Return Text.RegularExpressions.Regex.Replace(texto, "\s+", " ").Trim().ToUpper()
    End Function

    ''' <summary>
    ''' "UNO" before a noun is "UN" (VEINTIUN PESOS, TREINTA Y UN MIL).
    ''' </summary>
    Private Shared Function Apocope(texto As String) As String
        Return If(texto.EndsWith("UNO"), texto.Substring(0, texto.Length - 1), texto)
    End Function

    Private Shared Function Letras(n As Long) As String
        If n = 0 Then Return "CERO"
        Dim partes As New List(Of String)
        If n >= 1000000000000 Then
            Dim b = n \ 1000000000000
            partes.Add(If(b = 1, "UN BILLON", Apocope(Letras(b)) & " BILLONES"))
            n = n Mod 1000000000000
        End If
        If n >= 1000000 Then
            Dim m = n \ 1000000
            partes.Add(If(m = 1, "UN MILLON", Apocope(Letras(m)) & " MILLONES"))
            n = n Mod 1000000
        End If
        If n >= 1000 Then
            Dim k = n \ 1000
            partes.Add(If(k = 1, "MIL", Apocope(Letras(k)) & " MIL"))
            n = n Mod 1000
        End If
        If n > 0 Then partes.Add(Centena(CInt(n)))
        Return String.Join(" ", partes)
    End Function

    Private Shared Function Centena(n As Integer) As String
        If n = 100 Then Return "CIEN"
        Dim resto = n Mod 100
        Dim texto = Centenas(n \ 100)
        If resto < 30 Then Return (texto & " " & Unidades(resto)).Trim()
        Return (texto & " " & Decenas(resto \ 10) & If(resto Mod 10 > 0, " Y " & Unidades(resto Mod 10), "")).Trim()
    End Function

End Class
