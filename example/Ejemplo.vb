''' <summary>
''' Ejemplo de uso de la estructura Dinero: unas cantidades en es-ES, las cuatro operaciones,
''' una cantidad escrita como texto y una comparación.
''' </summary>
Module Ejemplo

    Sub Main()
        Globalization.CultureInfo.CurrentCulture = New Globalization.CultureInfo("es-ES")

        Dim precio As New Dinero(12.345D, "es-ES")
        Dim descuento As New Dinero(3.25D, "es-ES")
        Dim unidades As New Dinero(3L, "es-ES")

        Mostrar("Precio", precio)
        Mostrar("Descuento", descuento)
        Mostrar("Suma", precio + descuento)
        Mostrar("Resta", precio - descuento)
        Mostrar("Producto", precio * unidades)
        Mostrar("División", precio / unidades)

        Dim tecleado As Dinero = Dinero.Parse("1.234,56")
        Mostrar("Texto ""1.234,56""", tecleado)

        If (precio > descuento) Then
            Console.WriteLine("{0} es mayor que {1}", precio.ToString(), descuento.ToString())
        Else
            Console.WriteLine("{0} no es mayor que {1}", precio.ToString(), descuento.ToString())
        End If
    End Sub

    ''' <summary>
    ''' Escribe una cantidad con su moneda ISO y el nombre de su país.
    ''' </summary>
    Private Sub Mostrar(ByVal texto As String, ByVal d As Dinero)
        Console.WriteLine("{0}: {1} ({2}, {3})", texto, d.ToString(), _
                          d.MonedaIsoCurrencySymbol(), d.PaisNativeName())
    End Sub

End Module
