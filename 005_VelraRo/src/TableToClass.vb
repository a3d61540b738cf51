Imports System.ComponentModel
Imports System.ComponentModel.DataAnnotations
Imports System.Reflection

Public Module TableToClass


    ''' <summary>
    ''' Builds one T from a row: each column fills the writable property with the same name, or
    ''' whose Display attribute Name matches it; columns with no such property are skipped.
    ''' </summary>
    Public Function ToObject(Of T As New)(dataRow As DataRow) As T

        Dim myObject As New T

        For Each column As DataColumn In dataRow.Table.Columns


            Dim prop = GetProperty(GetType(T), column.ColumnName)
            ' DBNull, the text "NULL" and blank or whitespace text leave the property at its
            ' default, so ChangeType never receives them from here.
            If prop IsNot Nothing AndAlso
               dataRow(column) IsNot DBNull.Value AndAlso dataRow(column).ToString() <> "NULL" AndAlso
               Not String.IsNullOrWhiteSpace(dataRow(column).ToString) AndAlso prop.CanWrite Then
                ' A value that cannot be converted throws out of ToObject, and out of ToLIst for
                ' the whole table.
                prop.SetValue(myObject, ChangeType(dataRow(column), prop.PropertyType), Nothing)

            End If
        Next
        Return myObject
    End Function

    ''' <summary>
    ''' A Nothing table yields an empty list; rows keep their table order.
    ''' </summary>
    <Runtime.CompilerServices.Extension>
    Public Function ToLIst(Of T As New)(dataTable As DataTable) As List(Of T)
        Dim list As New List(Of T)
        If dataTable Is Nothing Then
            Return list
        Else
            For Each row As DataRow In dataTable.Rows
                Dim newObject As T = ToObject(Of T)(row)
                list.Add(newObject)
            Next
            Return list
        End If
    End Function


    ''' <summary>
    ''' Devuelve la Propiedad con el atributo mapeado a partir de
    ''' un nombre enviado como parámetro. Si no encuentra la encuentra
    ''' devuelve null
    ''' </summary>
    ''' <param name="type">Tipo (Clase)</param>
    ''' <param name="attributeName">Nombre del atributo (Columna)</param>
    ''' <returns></returns>
    Private Function GetProperty(type As Type, attributeName As String) As PropertyInfo

        ' An exact, case-sensitive property name wins before any Display attribute is checked.
        Dim prop = type.GetProperty(attributeName)
        If prop IsNot Nothing Then Return prop

        ' When several properties share a Display name, the first one GetProperties returns is
        ' used.
        Return type.GetProperties() _
                   .Where(Function(p) p.IsDefined(GetType(DisplayAttribute), False) AndAlso p.GetCustomAttributes _
                          (GetType(DisplayAttribute), False).Cast(Of DisplayAttribute)().Single().Name = attributeName) _
                   .FirstOrDefault()
    End Function
    ''' <summary>
    ''' Convierte un object value en el tipo type. Si el type acepta valores nulos (Nullable) y el objeto
    ''' que se recibe como parámetro es un valor nulo o un DbNull.Value, entonces devuelve un nulo, de lo
    ''' contrario, intenta transformar el valor en parámetro en el tipo especificado.
    ''' </summary>
    ''' <param name="value">Valor a transformar</param>
    ''' <param name="type">Tipo de destino al que se desea convertir</param>
    ''' <returns></returns>
    Public Function ChangeType(value As Object, type As Type) As Object
        ' Nullable(Of X) is unwrapped, so "12" into Integer? becomes 12, while Nothing or DBNull
        ' becomes Nothing.
        If type.IsGenericType AndAlso type.GetGenericTypeDefinition.Equals(GetType(Nullable(Of ))) Then
            If value Is Nothing OrElse value Is DBNull.Value Then
                Return Nothing
            Else
                Return ChangeType(value, Nullable.GetUnderlyingType(type))
            End If
        End If

        ' Convert.ChangeType would reject text such as "S" or "1" for Boolean, so booleans go
        ' through ABooleano instead.
        If type Is GetType(Boolean) Then
            Return ABooleano(value)
        End If

        Return Convert.ChangeType(value, type)
    End Function

    ''' <summary>
    ''' Trata de convertir un objeto en booleano.
    ''' - Nothing / DBNull => False
    ''' - Boolean => valor real
    ''' - String: "1", "true", "S", "X", "SI", "Yes", "Verdadero", "no cero" => True
    '''           "0", "false", "N", "NO", "Falso", "" , "cero" => False
    ''' - Numérico: 0 => False ; ≠0 => True
    ''' Devuelve True si pudo convertir y asigna el resultado por ref a 'Resultado'.
    ''' Devuelve False si no pudo convertir.
    ''' </summary>
    Public Function TryABooleano(value As Object, ByRef resultado As Boolean) As Boolean
        ' Resultado is False whenever the function returns False.
        resultado = False

        ' Nulos / DBNull
        If value Is Nothing OrElse value Is DBNull.Value Then
            Return False
        End If

        ' Si ya es booleano
        If TypeOf value Is Boolean Then
            resultado = CBool(value)
            Return True
        End If

        ' Si es string
        If TypeOf value Is String Then
            Dim s As String = CStr(value).Trim()
            If s.Length = 0 Then Return False

            Select Case s.ToLowerInvariant()
                Case "1", "-1", "true", "verdadero", "si", "sí", "s", "x", "yes", "y"
                    resultado = True
                    Return True
                Case "0", "false", "falso", "no", "n"
                    resultado = False
                    Return True
                Case Else
                    Dim dbl As Double
                    ' The current culture is tried first, then the invariant one; any nonzero
                    ' number such as "2" means True and "0.00" means False.
                    If Double.TryParse(s, Globalization.NumberStyles.Any, Globalization.CultureInfo.CurrentCulture, dbl) _
                       OrElse Double.TryParse(s, Globalization.NumberStyles.Any, Globalization.CultureInfo.InvariantCulture, dbl) Then
                        resultado = (dbl <> 0)
                        Return True
                    Else
                        Return False
                    End If
            End Select
        End If

        ' Si es numérico (o asignable a Double)
        If TypeOf value Is Byte OrElse TypeOf value Is SByte OrElse
           TypeOf value Is Int16 OrElse TypeOf value Is UInt16 OrElse
           TypeOf value Is Int32 OrElse TypeOf value Is UInt32 OrElse
           TypeOf value Is Int64 OrElse TypeOf value Is UInt64 OrElse
           TypeOf value Is Single OrElse TypeOf value Is Double OrElse
           TypeOf value Is Decimal Then

            ' Any nonzero numeric value, including 0.5 or -1, gives True.
            Dim d As Double = Convert.ToDouble(value, Globalization.CultureInfo.InvariantCulture)
            resultado = (d <> 0)
            Return True
        End If

        ' Otro tipo no soportado
        Return False
    End Function

    ''' <summary>
    ''' Versión dura: convierte o lanza excepción.
    ''' </summary>
    Public Function ABooleano(value As Object) As Boolean
        ' Throws FormatException for Nothing, DBNull, empty text and unrecognised text alike.
        Dim r As Boolean
        If Not TryABooleano(value, r) Then
            Throw New FormatException(
                $"No se puede convertir el valor '{value}' a un dato booleano. " &
                "Los valores validos son 0 (No) o 1 (Si).")
        End If
        Return r
    End Function

    ''' <summary>
    ''' Nullable property types become their underlying column type, since a DataColumn cannot be
    ''' Nullable(Of T); Nothing values are stored as DBNull.
    ''' </summary>
    <Runtime.CompilerServices.Extension>
    Function ToDataTable(Of T)(data As IList(Of T)) As DataTable

        Dim props As PropertyDescriptorCollection = TypeDescriptor.GetProperties(GetType(T))

        Dim table As New DataTable()
        For Each prop As PropertyDescriptor In props
            table.Columns.Add(prop.Name, If(Nullable.GetUnderlyingType(prop.PropertyType), prop.PropertyType))
        Next

        For Each item In data
            Dim row As DataRow = table.NewRow()
            For Each prop As PropertyDescriptor In props
                row(prop.Name) = If(prop.GetValue(item), DBNull.Value)
            Next
            table.Rows.Add(row)
        Next

        Return table

    End Function

End Module
