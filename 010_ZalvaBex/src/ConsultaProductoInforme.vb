''' <summary>
''' Clase Consulta Producto Informe Propiedades:String (codigo, nombre, manejaiva, porciva, manejaserie, manejavencimiento, tipo) Propiedades:Decimal (Existencia, ultvalcompra, ultvalventa, costopromedio, cantidadfinal)
''' </summary>
Public Class ConsultaProductoInforme
    ''' <summary>
    ''' Setters store values as given with no checks. Strings stay Nothing and numbers stay 0 until
    ''' set, so a 0 cannot be told apart from a value never loaded.
    ''' </summary>
    Dim _codigo As String
    Dim _Nombre As String
    Dim _NumeroNivel As Int32
    ''' <summary>
    ''' Manejaiva, ManejaSerie and ManejaVencimiento are free strings. Nothing here limits them to
    ''' particular values or keeps them consistent with PorcIva.
    ''' </summary>
    Dim _Manejaiva As String
    ''' <summary>
    ''' PorcIva is held as text, not a number. Any tax calculation has to convert it, and a blank or
    ''' non-numeric value is not caught here.
    ''' </summary>
    Dim _PorcIva As String
    Dim _ManejaSerie As String
    Dim _ManejaVencimiento As String
    ''' <summary>
    ''' Tipo and TipoProducto are separate fields with no link between them.
    ''' </summary>
    Dim _Tipo As String
    Dim _Referencia As String
    Dim _estado As String
    ''' <summary>
    ''' Categoria and NombreCategoria are set separately, and changing the code does not update the
    ''' name. Whoever fills the object keeps the pair in step. The same holds for Marca and
    ''' NombreMarca.
    ''' </summary>
    Dim _Categoria As Int32
    Dim _NombreCategoria As String
    Dim _Marca As Int32
    Dim _NombreMarca As String
    ''' <summary>
    ''' All barcodes travel in one String, and this class does not split, trim or check it.
    ''' </summary>
    Dim _CodigosdeBarras As String
    Dim _CostoPromedio As Decimal
    ''' <summary>
    ''' Existencia, CostoPromedio, UltValCompra and UltValVenta accept any Decimal, including
    ''' negative and fractional values.
    ''' </summary>
    Dim _Existencia As Decimal
    Dim _UltValCompra As Decimal
    Dim _UltValVenta As Decimal
    Dim _TipoProducto As String
    ''' <summary>
    ''' CantidadFinal is stored independently and is not derived from Existencia or any other field
    ''' here.
    ''' </summary>
    Dim _CantidadFinal As Decimal
    ''' <summary>
    ''' Individualizado and CodConfigIND are plain Integers. The setter does not restrict
    ''' Individualizado to 0 or 1.
    ''' </summary>
    Dim _Individualizado As Integer
    Dim _CodConfigIND As Integer
    ''' <summary>
    ''' Balanza and PedirPrecio are strings whose content is never checked here.
    ''' </summary>
    Dim _Balanza As String
    Dim _PedirPrecio As String

    ''' <summary>
    ''' (String) Propiedad que indica el codigo
    ''' </summary>
    ''' <value>Cadena de texto</value>
    ''' <returns>Cadena de texto</returns>
    Public Property codigo As String
        Get
            ' Returns Nothing if the value was never set, so string methods on the result need a
            ' null check first.
            Return _codigo
        End Get
        Set(ByVal value As String)
            _codigo = value
        End Set
    End Property

    ''' <summary>
    ''' (String) Propiedad que indica el Nombre
    ''' </summary>
    ''' <value>Cadena de texto</value>
    ''' <returns>Cadena de texto</returns>
    Public Property Nombre As String
        Get
            Return _Nombre
        End Get
        Set(ByVal value As String)
            _Nombre = value
        End Set
    End Property

    ''' <summary>
    ''' (Int32) Propiedad que indica el NumeroNivel
    ''' </summary>
    ''' <value>Número entero de 32 bits</value>
    ''' <returns>Número entero de 32 bits</returns>
    Public Property NumeroNivel As Int32
        Get
            Return _NumeroNivel
        End Get
        Set(ByVal value As Int32)
            _NumeroNivel = value
        End Set
    End Property

    ''' <summary>
    ''' (String) Propiedad que indica el Manejaiva
    ''' </summary>
    ''' <value>Cadena de texto</value>
    ''' <returns>Cadena de texto</returns>
    Public Property Manejaiva As String
        Get
            Return _Manejaiva
        End Get
        Set(ByVal value As String)
            _Manejaiva = value
        End Set
    End Property

    ''' <summary>
    ''' (String) Propiedad que indica el PorcIva
    ''' </summary>
    ''' <value>Cadena de texto</value>
    ''' <returns>Cadena de texto</returns>
    Public Property PorcIva As String
        Get
            Return _PorcIva
        End Get
        Set(ByVal value As String)
            _PorcIva = value
        End Set
    End Property

    ''' <summary>
    ''' (String) Propiedad que indica el ManejaSerie
    ''' </summary>
    ''' <value>Cadena de texto</value>
    ''' <returns>Cadena de texto</returns>
    Public Property ManejaSerie As String
        Get
            Return _ManejaSerie
        End Get
        Set(ByVal value As String)
            _ManejaSerie = value
        End Set
    End Property

    ''' <summary>
    ''' (String) Propiedad que indica el ManejaVencimiento
    ''' </summary>
    ''' <value>Cadena de texto</value>
    ''' <returns>Cadena de texto</returns>
    Public Property ManejaVencimiento As String
        Get
            Return _ManejaVencimiento
        End Get
        Set(ByVal value As String)
            _ManejaVencimiento = value
        End Set
    End Property

    ''' <summary>
    ''' (String) Propiedad que indica el Tipo
    ''' </summary>
    ''' <value>Cadena de texto</value>
    ''' <returns>Cadena de texto</returns>
    Public Property Tipo As String
        Get
            Return _Tipo
        End Get
        Set(ByVal value As String)
            _Tipo = value
        End Set
    End Property


    ''' <summary>
    ''' (String) Propiedad que indica el Referencia
    ''' </summary>
    ''' <value>Cadena de texto</value>
    ''' <returns>Cadena de texto</returns>
    Public Property Referencia As String
        Get
            Return _Referencia
        End Get
        Set(ByVal value As String)
            _Referencia = value
        End Set
    End Property

    ''' <summary>
    ''' (String) Propiedad que indica el estado
    ''' </summary>
    ''' <value>Cadena de texto</value>
    ''' <returns>Cadena de texto</returns>
    Public Property estado As String
        Get
            Return _estado
        End Get
        Set(ByVal value As String)
            _estado = value
        End Set
    End Property


    ''' <summary>
    ''' (Int32) Propiedad que indica el Categoria
    ''' </summary>
    ''' <value>Número entero de 32 bits</value>
    ''' <returns>Número entero de 32 bits</returns>
    Public Property Categoria As Int32
        Get
            Return _Categoria
        End Get
        Set(ByVal value As Int32)
            _Categoria = value
        End Set
    End Property

    ''' <summary>
    ''' (String) Propiedad que indica el NombreCategoria
    ''' </summary>
    ''' <value>Cadena de texto</value>
    ''' <returns>Cadena de texto</returns>
    Public Property NombreCategoria As String
        Get
            Return _NombreCategoria
        End Get
        Set(ByVal value As String)
            _NombreCategoria = value
        End Set
    End Property


    ''' <summary>
    ''' (Int32) Propiedad que indica el Marca
    ''' </summary>
    ''' <value>Número entero de 32 bits</value>
    ''' <returns>Número entero de 32 bits</returns>
    Public Property Marca As Int32
        Get
            Return _Marca
        End Get
        Set(ByVal value As Int32)
            _Marca = value
        End Set
    End Property

    ''' <summary>
    ''' (String) Propiedad que indica el NombreMarca
    ''' </summary>
    ''' <value>Cadena de texto</value>
    ''' <returns>Cadena de texto</returns>
    Public Property NombreMarca As String
        Get
            Return _NombreMarca
        End Get
        Set(ByVal value As String)
            _NombreMarca = value
        End Set
    End Property

    ''' <summary>
    ''' (String) Propiedad que indica el CodigosdeBarras
    ''' </summary>
    ''' <value>Cadena de texto</value>
    ''' <returns>Cadena de texto</returns>
    Public Property CodigosdeBarras As String
        Get
            Return _CodigosdeBarras
        End Get
        Set(ByVal value As String)
            _CodigosdeBarras = value
        End Set
    End Property

    ''' <summary>
    ''' (Decimal), Representa el Costo Promedio
    ''' </summary>
    ''' <value>Valor decimal del Costo Promedio</value>
    ''' <returns>Valor decimal del Costo Promedio</returns>
    Public Property CostoPromedio() As Decimal
        Get
            Return _CostoPromedio
        End Get
        Set(ByVal Value As Decimal)
            _CostoPromedio = Value
        End Set
    End Property


    ''' <summary>
    ''' (Decimal), Representa el Existencia
    ''' </summary>
    ''' <value>Valor decimal de la Existencia</value>
    ''' <returns>Valor decimal de la Existencia</returns>
    Public Property Existencia() As Decimal
        Get
            Return _Existencia
        End Get
        Set(ByVal Value As Decimal)
            _Existencia = Value
        End Set
    End Property

    ''' <summary>
    ''' (Decimal), Representa el UltValCompra
    ''' </summary>
    ''' <value>Valor decimal del UltValCompra </value>
    ''' <returns>Valor decimal del UltValCompra </returns>
    Public Property UltValCompra() As Decimal
        Get
            Return _UltValCompra
        End Get
        Set(ByVal Value As Decimal)
            _UltValCompra = Value
        End Set
    End Property

    ''' <summary>
    ''' (Decimal), Representa el UltValVenta
    ''' </summary>
    ''' <value>Valor decimal del UltValVenta</value>
    ''' <returns>Valor decimal del UltValVenta</returns>
    Public Property UltValVenta() As Decimal
        Get
            Return _UltValVenta
        End Get
        Set(ByVal Value As Decimal)
            _UltValVenta = Value
        End Set
    End Property

    ''' <summary>
    ''' (String) Propiedad que indica el TipoProducto
    ''' </summary>
    ''' <value>Cadena de texto</value>
    ''' <returns>Cadena de texto</returns>
    Public Property TipoProducto As String
        Get
            Return _TipoProducto
        End Get
        Set(ByVal value As String)
            _TipoProducto = value
        End Set
    End Property

    ''' <summary>
    ''' (Decimal), Representa el CantidadFinal
    ''' </summary>
    ''' <value>Valor decimal del CantidadFinal</value>
    ''' <returns>Valor decimal del CantidadFinal</returns>
    Public Property CantidadFinal() As Decimal
        Get
            Return _CantidadFinal
        End Get
        Set(ByVal Value As Decimal)
            _CantidadFinal = Value
        End Set
    End Property

    ''' <summary>
    ''' (Integer), Representa el Individualizado 0=No,1=Si
    ''' </summary>
    ''' <value>Valor Integer del Individualizado</value>
    ''' <returns>Valor Integer del Individualizado</returns>
    Public Property Individualizado() As Integer
        Get
            Return _Individualizado
        End Get
        Set(ByVal Value As Integer)
            _Individualizado = Value
        End Set
    End Property

    ''' <summary>
    ''' (Integer), Representa el CodConfigIND
    ''' </summary>
    ''' <value>Valor Integer del CodConfigIND</value>
    ''' <returns>Valor Integer del CodConfigIND</returns>
    Public Property CodConfigIND() As Integer
        Get
            Return _CodConfigIND
        End Get
        Set(ByVal Value As Integer)
            _CodConfigIND = Value
        End Set
    End Property

    ''' <summary>
    ''' (String), Representa el Balanza
    ''' </summary>
    ''' <value>Valor String del Balanza S/N</value>
    ''' <returns>Valor String del Balanza S/N</returns>
    Public Property Balanza() As String
        Get
            Return _Balanza
        End Get
        Set(ByVal Value As String)
            _Balanza = Value
        End Set
    End Property

    ''' <summary>
    ''' (String), Representa el PedirPrecio
    ''' </summary>
    ''' <value>Valor String del PedirPrecio S/N</value>
    ''' <returns>Valor String del PedirPrecio S/N</returns>
    Public Property PedirPrecio() As String
        Get
            Return _PedirPrecio
        End Get
        Set(ByVal Value As String)
            _PedirPrecio = Value
        End Set
    End Property
End Class
