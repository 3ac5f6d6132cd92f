''' <summary>
''' Una prueba por cada trabajo que la estructura Dinero ofrece, y después las reglas en las que
''' se apoyan. Cada prueba fija la cultura del hilo que necesita.
''' </summary>
Public Class DineroTests

    ''' <summary>
    ''' Dinero takes the thread's culture whenever none is given, as with New Dinero(5L), Parse
    ''' without a provider, the constants and Integer conversion. So every test that relies on that
    ''' default sets the culture itself rather than inheriting it from a test run before it on the
    ''' same thread.
    ''' </summary>
    Private Shared Sub CulturaDelHilo(ByVal nombreCultura As String)
        Globalization.CultureInfo.CurrentCulture = New Globalization.CultureInfo(nombreCultura)
    End Sub

    ''' <summary>
    ''' es-ES gives amounts in EUR, while Dolares uses en-US and gives USD. Mixing the two makes
    ''' arithmetic and ordering throw InvalidOperationException, which several tests rely on.
    ''' </summary>
    Private Shared Function Euros(ByVal valor As Decimal) As Dinero
        Return New Dinero(valor, "es-ES")
    End Function

    Private Shared Function Dolares(ByVal valor As Decimal) As Dinero
        Return New Dinero(valor, "en-US")
    End Function

#Region "Trabajos"

    <Fact>
    Public Sub CrearUnaCantidad()
        CulturaDelHilo("es-ES")
        ' The culture name is matched without regard to case, and CultureName reports the
        ' normalised form "es-ES". The stored value keeps all three decimals.
        Dim d As New Dinero(12.345D, "ES-es")
        Assert.Equal(12.345D, d.ValorSinRedondear)
        Assert.Equal("es-ES", d.CultureName)
        Assert.Equal("fr-FR", New Dinero(3L, New Globalization.CultureInfo("fr-FR")).CultureName)
        ' With no culture given, the amount takes the thread culture set just above.
        Assert.Equal("es-ES", New Dinero(5L).CultureName)
        Assert.Equal(12.345D, New Dinero(d).ValorSinRedondear)
        ' 10^19 is above Int64.MaxValue (about 9.22 × 10^18), which MaxValue uses as its whole
        ' part. So the constructor rejects it instead of storing it.
        Assert.Throws(Of ArgumentOutOfRangeException)(Function() New Dinero(10000000000000000000D, "es-ES"))
    End Sub

    <Fact>
    Public Sub LeerYFijarLaCantidad()
        CulturaDelHilo("es-ES")
        Dim d As Dinero = Euros(12.345D)
        ' Valor rounds to the currency's two digits by the to-even rule: 12.345 becomes 12.34
        ' because 4 is even. ValorParteDecimal keeps the unrounded fraction 0.345.
        Assert.Equal(12.34D, d.Valor)
        Assert.Equal(12L, d.ValorParteEntera)
        Assert.Equal(0.345D, d.ValorParteDecimal)
        Assert.True(d.IsPositivo())
        Assert.False(d.IsNegativo())
        Assert.True(Euros(1D).IsOne())
        ' The setter stores the exact value. A rejected out-of-range set leaves the previous 7.5
        ' in place, as the assert after it checks.
        d.Valor = 7.5D
        Assert.Equal(7.5D, d.ValorSinRedondear)
        Assert.Throws(Of ArgumentOutOfRangeException)(Sub() d.Valor = 10000000000000000000D)
        Assert.Equal(7.5D, d.ValorSinRedondear)
    End Sub

    <Fact>
    Public Sub PaisDeLaCantidad()
        ' No thread culture is set here because the country and currency data come from the
        ' amount's own es-ES culture.
        Dim d As Dinero = Euros(1D)
        Assert.Equal("Spain", d.PaisEnglishName())
        Assert.Equal("España", d.PaisNativeName())
        Assert.Equal("ES", d.PaisTwoLetterIsoRegionName())
        Assert.Equal("ESP", d.PaisThreeLetterIsoRegionName())
    End Sub

    <Fact>
    Public Sub MonedaDeLaCantidad()
        Dim d As Dinero = Euros(1D)
        Assert.Equal("EUR", d.MonedaIsoCurrencySymbol())
        Assert.Equal("Euro", d.MonedaEnglishName())
        Assert.Equal("euro", d.MonedaNativeName())
        Assert.Equal("€", d.MonedaSimbolo())
        Assert.Equal(2, d.MonedaNumeroDEDecimales())
        Assert.Equal(",", d.MonedaSeparadorDecimal())
        Assert.Equal(".", d.MonedaSeparadorGrupos())
        Assert.Equal("-", d.MonedaNegativeSign())
        Assert.Equal("+", d.MonedaPositiveSign())
    End Sub

    <Fact>
    Public Sub Sumar()
        CulturaDelHilo("es-ES")
        ' Arithmetic works on the stored values: 12.345 + (-3.25) = 9.095, with no rounding to the
        ' currency.
        Assert.Equal(9.095D, (Euros(12.345D) + Euros(-3.25D)).ValorSinRedondear)
        ' The shared methods also accept a plain Decimal as the second operand and give the same
        ' result as the operator.
        Assert.Equal(9.095D, Dinero.Add(Euros(12.345D), -3.25D).ValorSinRedondear)
        Assert.Throws(Of InvalidOperationException)(Function() Euros(1D) + Dolares(1D))
    End Sub

    <Fact>
    Public Sub Restar()
        CulturaDelHilo("es-ES")
        Assert.Equal(15.595D, (Euros(12.345D) - Euros(-3.25D)).ValorSinRedondear)
        Assert.Equal(15.595D, Dinero.Subtract(Euros(12.345D), -3.25D).ValorSinRedondear)
        Assert.Throws(Of InvalidOperationException)(Function() Euros(1D) - Dolares(1D))
    End Sub

    <Fact>
    Public Sub Multiplicar()
        CulturaDelHilo("es-ES")
        ' 12.345 × -3.25 = -40.12125. The five decimals are kept because the cut only applies
        ' beyond nine.
        Assert.Equal(-40.12125D, (Euros(12.345D) * Euros(-3.25D)).ValorSinRedondear)
        Assert.Equal(-40.12125D, Dinero.Multiply(Euros(12.345D), -3.25D).ValorSinRedondear)
        Assert.Throws(Of InvalidOperationException)(Function() Euros(1D) * Dolares(1D))
    End Sub

    <Fact>
    Public Sub Dividir()
        CulturaDelHilo("es-ES")
        Assert.Equal(3D, (Euros(7.5D) / Euros(2.5D)).ValorSinRedondear)
        ' 1 / 3 is cut, not rounded, to nine decimals, giving 0.333333333.
        Assert.Equal(0.333333333D, Dinero.Divide(Euros(1D), 3D).ValorSinRedondear)
        ' Large sums divide without overflowing.
        Assert.Equal(0.333333333D, (Euros(1000000000000000D) / Euros(3000000000000000D)).ValorSinRedondear)
        ' The Decimal 0 becomes a Dinero, and dividing by it throws DivideByZeroException rather
        ' than giving an infinite or zero amount.
        Assert.Throws(Of DivideByZeroException)(Function() Euros(1D) / 0D)
    End Sub

    <Fact>
    Public Sub PotenciaSignoEInverso()
        CulturaDelHilo("es-ES")
        ' ^ raises stored value to stored value: 2^3 = 8.
        Assert.Equal(8D, (Euros(2D) ^ Euros(3D)).ValorSinRedondear)
        Assert.Equal(-12.345D, (-Euros(12.345D)).ValorSinRedondear)
        Assert.Equal(12.345D, Dinero.Negate(Euros(-12.345D)).ValorSinRedondear)
        ' Unary plus and Plus return the value unchanged, sign included, so -12.345 stays
        ' negative.
        Assert.Equal(12.345D, (+Euros(12.345D)).ValorSinRedondear)
        Assert.Equal(-12.345D, Dinero.Plus(Euros(-12.345D)).ValorSinRedondear)
        ' NumeroInverso is 1 divided by the value, so 4 gives 0.25, and zero throws like any
        ' division by zero.
        Assert.Equal(0.25D, Dinero.NumeroInverso(Euros(4D)).ValorSinRedondear)
        Assert.Throws(Of DivideByZeroException)(Function() Dinero.NumeroInverso(Euros(0D)))
    End Sub

    <Fact>
    Public Sub RedondearYCortar()
        CulturaDelHilo("es-ES")
        ' The default midpoint rule is to-even, so 2.5 gives 2, while AwayFromZero gives 3. At two
        ' digits 2.345 gives 2.34 to even and 2.35 away from zero.
        Assert.Equal(2D, Dinero.Round(Euros(2.5D)).ValorSinRedondear)
        Assert.Equal(3D, Dinero.Round(Euros(2.5D), MidpointRounding.AwayFromZero).ValorSinRedondear)
        Assert.Equal(2.34D, Dinero.Round(Euros(2.345D), 2).ValorSinRedondear)
        Assert.Equal(2.35D, Dinero.Round(Euros(2.345D), 2, MidpointRounding.AwayFromZero).ValorSinRedondear)
        ' Ceiling and Floor move up or down (2.5 to 3, -2.5 to -3), while Truncate moves toward
        ' zero (-3.75 to -3). The instance Truncate changes the variable itself.
        Assert.Equal(3D, Dinero.Ceiling(Euros(2.5D)).ValorSinRedondear)
        Assert.Equal(-3D, Dinero.Floor(Euros(-2.5D)).ValorSinRedondear)
        Assert.Equal(-3D, Dinero.Truncate(Euros(-3.75D)).ValorSinRedondear)
        Dim cortado As Dinero = Euros(-3.75D)
        cortado.Truncate()
        Assert.Equal(-3D, cortado.ValorSinRedondear)
        ' The currency's two digits, by the to-even rule; the instance form keeps the whole part.
        Assert.Equal(2.34D, Dinero.DigitosDecimalesAjustarAMoneda(Euros(2.345D)).ValorSinRedondear)
        ' 2.355 goes to 2.36 because the to-even rule favours 6 over 5.
        Assert.Equal(2.36D, Dinero.DigitosDecimalesAjustarAMoneda(Euros(2.355D)).ValorSinRedondear)
        ' 2.999 rounds up across the whole part to 3, and -2.999 to -3.
        Assert.Equal(3D, Euros(2.999D).DigitosDecimalesAjustarAMoneda().ValorSinRedondear)
        Assert.Equal(-3D, Euros(-2.999D).DigitosDecimalesAjustarAMoneda().ValorSinRedondear)
        ' The count is the stored scale: three for 12.345 and none for 12.
        Assert.Equal(3, Dinero.DigitosDecimalesCount(Euros(12.345D)))
        Assert.Equal(0, Euros(12D).DigitosDecimalesCount())
        ' GetBits gives the same four integers as Decimal.GetBits on the stored value.
        Assert.Equal(Decimal.GetBits(-12.345D), Dinero.GetBits(Euros(-12.345D)))
        ' Decimal allows at most 28 decimal places, so 29 is out of range.
        Assert.Throws(Of ArgumentOutOfRangeException)(Function() Dinero.Round(Euros(1D), 29))
    End Sub

    <Fact>
    Public Sub Constantes()
        ' With the thread in fr-FR, the constants carry fr-FR as their culture, as the last assert
        ' shows.
        CulturaDelHilo("fr-FR")
        Assert.True(Dinero.Zero.IsZero())
        Assert.True(Dinero.One.IsOne())
        Assert.Equal(-1D, Dinero.MinusOne.ValorSinRedondear)
        ' Int64.MaxValue and Int64.MinValue bound the whole part of every amount.
        Assert.Equal(Int64.MaxValue, Dinero.MaxValue.ValorParteEntera)
        Assert.Equal(Int64.MinValue, Dinero.MinValue.ValorParteEntera)
        Assert.Equal("fr-FR", Dinero.MaxValue.CultureName)
    End Sub

    <Fact>
    Public Sub Comparar()
        CulturaDelHilo("es-ES")
        ' = compares Valor, and 1.004 and 1.001 both round to 1.00.
        Assert.True(Euros(1.004D) = Euros(1.001D))
        ' es-ES and fr-FR both use EUR, so equality and hash ignore the culture. The HashSet
        ' therefore keeps a single element.
        Assert.False(Euros(1D) <> New Dinero(1D, "fr-FR"))
        Assert.Equal(Euros(1D).GetHashCode(), New Dinero(1D, "fr-FR").GetHashCode())
        Assert.Single(New HashSet(Of Dinero) From {Euros(1D), New Dinero(1D, "fr-FR")})
        Assert.True(Euros(1D) < Euros(2D))
        Assert.True(Euros(2D) > Euros(1D))
        Assert.True(Euros(1D) <= Euros(1D))
        Assert.True(Euros(1D) >= Euros(1D))
        Assert.True(Euros(1D).Equals(Euros(1D)))
        Assert.True(Euros(1D).Equals(CObj(Euros(1D))))
        Assert.False(Euros(1D).Equals(CObj(1D)))
        Assert.True(Dinero.Equals(Euros(1D), Euros(1D)))
        Assert.Equal(-1, Dinero.Compare(Euros(1D), Euros(2D)))
        Assert.Equal(1, Euros(2D).CompareTo(Euros(1D)))
        Assert.Equal(0, Euros(2D).CompareTo(CObj(Euros(2D))))
        ' Sort uses the type's own ordering, giving -1, 2, 3.
        Dim lista As New List(Of Dinero) From {Euros(3D), Euros(-1D), Euros(2D)}
        lista.Sort()
        Assert.Equal({-1D, 2D, 3D}, lista.Select(Function(d) d.ValorSinRedondear))
        ' = between currencies returns False, whereas < throws for the same pair.
        Assert.False(Euros(1D) = Dolares(1D))
        Assert.Throws(Of InvalidOperationException)(Function() Euros(1D) < Dolares(1D))
        ' CompareTo with an object that is not a Dinero throws ArgumentException.
        Assert.Throws(Of ArgumentException)(Function() Euros(1D).CompareTo("x"))
    End Sub

    <Fact>
    Public Sub LeerTexto()
        CulturaDelHilo("es-ES")
        ' Both conventions are read: "1.234,56" and "1,234.56" both give 1234.56. A single
        ' separator is read as the decimal point, so "12.5" gives 12.5.
        Assert.Equal(1234.56D, Dinero.Parse("1.234,56").ValorSinRedondear)
        Assert.Equal(1234.56D, Dinero.Parse("1,234.56").ValorSinRedondear)
        Assert.Equal(12.5D, Dinero.Parse("12.5").ValorSinRedondear)
        ' A leading separator works with or without a sign: ",5" gives 0.5 and "-,5" gives -0.5.
        Assert.Equal(0.5D, Dinero.Parse(",5").ValorSinRedondear)
        Assert.Equal(-0.5D, Dinero.Parse("-,5").ValorSinRedondear)
        ' Ten decimals in the text are cut to nine.
        Assert.Equal(1.123456789D, Dinero.Parse("1,1234567891").ValorSinRedondear)
        Assert.Equal("es-ES", Dinero.Parse("1").CultureName)
        ' The overloads take a NumberStyles, a format provider, or both.
        Assert.Equal(1234.5D, Dinero.Parse("1.234,5", Globalization.NumberStyles.Number).ValorSinRedondear)
        Assert.Equal(12.5D, Dinero.Parse("12.5", Globalization.CultureInfo.InvariantCulture).ValorSinRedondear)
        Assert.Equal(1234.5D, Dinero.Parse("1,234.5", Globalization.NumberStyles.Number, _
                                           Globalization.CultureInfo.InvariantCulture).ValorSinRedondear)
        ' A doubled separator gives FormatException, while text that is not a number at all gives
        ' ArgumentException.
        Assert.Throws(Of FormatException)(Function() Dinero.Parse("1..000"))
        Assert.Throws(Of ArgumentException)(Function() Dinero.Parse("abc"))
    End Sub

    <Fact>
    Public Sub ConvertirANumeros()
        CulturaDelHilo("es-ES")
        Dim d As Dinero = Euros(12.345D)
        ' CType to Decimal yields Valor (12.34). The integer conversions give the whole part, 12.
        Assert.Equal(12.34D, CType(d, Decimal))
        Assert.Equal(CByte(12), CType(d, Byte))
        Assert.Equal(CShort(12), CType(d, Short))
        Assert.Equal(12, CType(d, Integer))
        Assert.Equal(12L, CType(d, Long))
        Assert.Equal(CSByte(12), CType(d, SByte))
        Assert.Equal(12.34F, CType(d, Single))
        Assert.Equal(12.34R, CType(d, Double))
        Assert.Equal(CUShort(12), CType(d, UInt16))
        Assert.Equal(12UI, CType(d, UInt32))
        Assert.Equal(12UL, CType(d, UInt64))
        Assert.Equal(12, Convert.ToInt32(d))
        ' Convert.ChangeType yields the stored 12.345, unlike CType, which yields the rounded
        ' Valor.
        Assert.Equal(12.345D, Convert.ChangeType(d, GetType(Decimal)))
        Dim negativo As Dinero = Euros(-2.7D)
        ' The shared To methods work on the stored value, and the integer ones drop the fraction:
        ' -2.7 gives -2.
        Assert.Equal(-2.7D, Dinero.ToDecimal(negativo))
        Assert.Equal(-2S, Dinero.ToInt16(negativo))
        Assert.Equal(-2, Dinero.ToInt32(negativo))
        Assert.Equal(-2L, Dinero.ToInt64(negativo))
        Assert.Equal(CSByte(-2), Dinero.ToSByte(negativo))
        Assert.Equal(-2.7F, Dinero.ToSingle(negativo))
        Assert.Equal(-2.7R, Dinero.ToDouble(negativo))
        Assert.Equal(CUShort(12), Dinero.ToUInt16(d))
        Assert.Equal(12UI, Dinero.ToUInt32(d))
        Assert.Equal(12UL, Dinero.ToUInt64(d))
        Assert.True(Dinero.ToBoolean(d))
        ' ToOACurrency scales by 10000 like Decimal.ToOACurrency, so 1.5 gives 15000.
        Assert.Equal(15000L, Dinero.ToOACurrency(Euros(1.5D)))
        ' Char and Date have no conversion, and ToByte and Convert.ToByte throw as well, while
        ' CType to Byte works and overflows only at 256.
        Assert.Throws(Of InvalidCastException)(Function() CType(d, Char))
        Assert.Throws(Of InvalidCastException)(Function() CType(d, Date))
        Assert.Throws(Of InvalidCastException)(Function() Dinero.ToByte(d))
        Assert.Throws(Of InvalidCastException)(Function() Dinero.ToChar(d))
        Assert.Throws(Of InvalidCastException)(Function() Dinero.ToDateTime(d))
        Assert.Throws(Of InvalidCastException)(Function() Convert.ToByte(d))
        Assert.Throws(Of OverflowException)(Function() CType(Euros(256D), Byte))
    End Sub

    <Fact>
    Public Sub ConvertirDesdeNumeros()
        CulturaDelHilo("es-ES")
        ' An Integer converts implicitly and takes the thread culture.
        Dim d As Dinero = 5
        Assert.Equal(5D, d.ValorSinRedondear)
        Assert.Equal("es-ES", d.CultureName)
        Assert.Equal(-5D, CType(CShort(-5), Dinero).ValorSinRedondear)
        Assert.Equal(-5D, CType(-5L, Dinero).ValorSinRedondear)
        Assert.Equal(-5.5D, CType(-5.5D, Dinero).ValorSinRedondear)
        Assert.Equal(-5D, CType(CSByte(-5), Dinero).ValorSinRedondear)
        Assert.Equal(5D, CType(CUShort(5), Dinero).ValorSinRedondear)
        Assert.Equal(5D, CType(5UI, Dinero).ValorSinRedondear)
        Assert.Equal(5D, CType(5UL, Dinero).ValorSinRedondear)
        ' True becomes 1 and False becomes 0.
        Assert.Equal(1D, CType(True, Dinero).ValorSinRedondear)
        Assert.Equal(0D, CType(False, Dinero).ValorSinRedondear)
        Assert.Equal(200D, CType(CByte(200), Dinero).ValorSinRedondear)
        ' Double, Single, Char and Date cannot become a Dinero.
        Assert.Throws(Of InvalidCastException)(Function() CType(1.5R, Dinero))
        Assert.Throws(Of InvalidCastException)(Function() CType(1.5F, Dinero))
        Assert.Throws(Of InvalidCastException)(Function() CType("a"c, Dinero))
        Assert.Throws(Of InvalidCastException)(Function() CType(Date.Today, Dinero))
    End Sub

    <Fact>
    Public Sub Formatear()
        ' The thread is en-US, but ToString uses the amount's own es-ES culture. The text shows
        ' 12,35 although Valor reads 12.34, so formatting does not go through Valor's to-even
        ' rounding.
        CulturaDelHilo("en-US")
        Dim d As Dinero = Euros(12.345D)
        Assert.Equal("12,35 €", d.ToString())
        ' A composite "{0:N2}" and a plain "N2" give the same text.
        Assert.Equal("12,35", d.ToString("{0:N2}"))
        Assert.Equal("12,35", d.ToString("N2"))
        Assert.Equal("12,35", String.Format(New Globalization.CultureInfo("es-ES"), "{0:N2}", d))
        ' An empty format gives the currency form.
        Assert.Equal("12,35 €", d.ToString(""))
        Assert.Equal("12,35", d.ToString("{0:N2}", New Globalization.CultureInfo("es-ES")))
        ' A provider passed in replaces the amount's own culture.
        Assert.Equal("$12.35", d.ToString(Nothing, New Globalization.CultureInfo("en-US")))
        ' With only InvariantCulture the stored 12.345 is written unrounded and without a symbol.
        Assert.Equal("12.345", d.ToString(Globalization.CultureInfo.InvariantCulture))
    End Sub

    <Fact>
    Public Sub CopiarYLiberar()
        CulturaDelHilo("es-ES")
        Dim d As Dinero = Euros(12.345D)
        ' Clone keeps the stored 12.345, while Dinero's own MemberwiseClone yields 12.34.
        Assert.Equal(12.345D, d.Clone().ValorSinRedondear)
        Assert.Equal(12.345D, CType(CType(d, ICloneable).Clone(), Dinero).ValorSinRedondear)
        Assert.Equal(12.34D, CType(d.MemberwiseClone(), Dinero).ValorSinRedondear)
        ' Dispose sets the value to zero and CultureInfo to Nothing. A second call does not throw,
        ' and ToString still gives "0,00 €" while the thread is in es-ES.
        d.Dispose()
        Assert.True(d.IsZero())
        Assert.Null(d.CultureInfo)
        d.Dispose()
        Assert.Equal("0,00 €", d.ToString())
    End Sub

#End Region

#Region "Reglas"

    ''' <summary>
    ''' Between -1 and 0 the whole part is 0 and carries no sign, yet text, IsNegativo and results
    ''' still show the minus. For example, 0.25 - 0.75 gives "-0,50 €".
    ''' </summary>
    <Fact>
    Public Sub SumasEntreMenosUnoYCeroGuardanElSigno()
        CulturaDelHilo("es-ES")
        Dim mediaNegativa As Dinero = Euros(-0.5D)
        Assert.Equal("-0,50 €", mediaNegativa.ToString())
        Assert.True(mediaNegativa.IsNegativo())
        Assert.Equal("-0,50 €", (Euros(0.25D) - Euros(0.75D)).ToString())
        Assert.Equal("4,50 €", (Euros(5D) - Euros(0.5D)).ToString())
        Assert.Equal("-1,00 €", (mediaNegativa * 2D).ToString())
        Assert.Equal("-0,50 €", Dinero.Parse("-0,5").ToString())
        Assert.Equal("-0,50 €", Dinero.Parse("-,5").ToString())
        Assert.Equal("0,50 €", Dinero.Parse("+,5").ToString())
    End Sub

    ''' <summary>
    ''' The thread is en-US, yet each result keeps the es-ES of its first operand: 10 / 4 gives
    ''' "2,50 €".
    ''' </summary>
    <Fact>
    Public Sub ResultadosConservanLaCulturaDeLaPrimeraCantidad()
        CulturaDelHilo("en-US")
        Dim diez As Dinero = Euros(10D)
        Dim cuatro As Dinero = Euros(4D)
        Dim cero As Dinero = Euros(0D)
        Assert.Equal("14,00 €", (diez + cuatro).ToString())
        Assert.Equal("6,00 €", (diez - cuatro).ToString())
        Assert.Equal("40,00 €", (diez * cuatro).ToString())
        Assert.Equal("2,50 €", (diez / cuatro).ToString())
        Assert.Equal("10,00 €", (diez - cero).ToString())
        Assert.Equal("0,25 €", Dinero.NumeroInverso(cuatro).ToString())
        ' 0^2 is 0 and 2^0 is 1, and both keep the base's culture.
        Assert.Equal("0,00 €", Dinero.Pow(cero, Euros(2D)).ToString())
        Assert.Equal("1,00 €", Dinero.Pow(Euros(2D), cero).ToString())
        Assert.Equal("12,35 €", Euros(12.345D).ToString("{0:C}"))
        ' Dividing by zero throws here too, and a currency mismatch throws whatever the thread
        ' culture.
        Assert.Throws(Of DivideByZeroException)(Function() diez / cero)
        CulturaDelHilo("es-ES")
        Assert.Throws(Of InvalidOperationException)(Function() Euros(12.345D) - Dolares(1D))
    End Sub

    ''' <summary>
    ''' Extra decimals are cut toward zero, not rounded: 0.1234567899 becomes 0.123456789 and
    ''' -3.7500000019 becomes -3.750000001.
    ''' </summary>
    <Fact>
    Public Sub SeCortaANueveDecimalesSinRedondear()
        CulturaDelHilo("es-ES")
        Assert.Equal(0.123456789D, Euros(0.1234567899D).ValorSinRedondear)
        Assert.Equal(-3.750000001D, Euros(-3.7500000019D).ValorSinRedondear)
        Assert.Equal(-0.123456789D, Euros(-0.1234567899D).ValorSinRedondear)
        ' Parse cuts the text first: Decimal.Parse alone would round these 29 nines up to 1.
        Assert.Equal(0.999999999D, Dinero.Parse("0,99999999999999999999999999999").ValorSinRedondear)
        ' With InvariantCulture the dot is the decimal point, and the tenth decimal is cut.
        Assert.Equal(1.123456789D, Dinero.Parse("1.1234567899", Globalization.CultureInfo.InvariantCulture).ValorSinRedondear)
    End Sub

    ''' <summary>
    ''' 2.355 gives 2.36 because the to-even rule picks the even 6.
    ''' </summary>
    <Fact>
    Public Sub ValorRedondeaAParYQuienLoLee()
        CulturaDelHilo("es-ES")
        Assert.Equal(2.36D, Euros(2.355D).Valor)
        Dim a As Dinero = Euros(1.004D)
        Dim b As Dinero = Euros(1.001D)
        ' What reads Valor sees 1.00 twice.
        Assert.True(a = b)
        ' Neither > nor < sees a difference, because both sides read as 1.00.
        Assert.False(a > b)
        Assert.False(b < a)
        Assert.Equal(1D, CType(a, Decimal))
        ' 0.004 rounds to 0.00, so both Boolean conversions give False.
        Assert.False(Dinero.ToBoolean(Euros(0.004D)))
        Assert.False(Convert.ToBoolean(Euros(0.004D)))
        ' What reads the stored value sees 1.004 and 1.001.
        Assert.Equal(1, Dinero.Compare(a, b))
        Assert.False(Euros(0.004D).IsZero())
        Assert.Equal(1.004D, Dinero.ToDecimal(a))
        Assert.Equal(1.004D, Convert.ToDecimal(a))
        ' Convert.ToInt32 of 2.7 gives 3, whereas Dinero.ToInt32 of -2.7 gives -2.
        Assert.Equal(3, Convert.ToInt32(Euros(2.7D)))
    End Sub

    ''' <summary>
    ''' fr-FR also uses EUR, so mixing is allowed and the result takes the left operand's es-ES.
    ''' Dollars throw for /, ^, &gt;= and Compare alike.
    ''' </summary>
    <Fact>
    Public Sub LaMonedaDecideNoLaCultura()
        CulturaDelHilo("es-ES")
        Dim francia As New Dinero(2D, "fr-FR")
        Dim suma As Dinero = Euros(1D) + francia
        Assert.Equal(3D, suma.ValorSinRedondear)
        Assert.Equal("es-ES", suma.CultureName)
        Assert.Equal(-1, Dinero.Compare(Euros(1D), francia))
        Assert.Throws(Of InvalidOperationException)(Function() Euros(1D) / Dolares(1D))
        Assert.Throws(Of InvalidOperationException)(Function() Euros(2D) ^ Dolares(2D))
        Assert.Throws(Of InvalidOperationException)(Function() Euros(1D) >= Dolares(1D))
        Assert.Throws(Of InvalidOperationException)(Function() Dinero.Compare(Euros(1D), Dolares(1D)))
    End Sub

    <Fact>
    Public Sub CulturasRechazadas()
        ' An empty or Nothing culture name throws ArgumentNullException. A named culture the type
        ' does not accept throws ArgumentException.
        Assert.Throws(Of ArgumentNullException)(Function() New Dinero(1D, ""))
        Assert.Throws(Of ArgumentNullException)(Function() New Dinero(1L, CStr(Nothing)))
        Assert.Throws(Of ArgumentException)(Function() New Dinero(1D, "es-419"))
        Assert.Throws(Of ArgumentException)(Function() New Dinero(1L, "xx-YY"))
    End Sub

    <Fact>
    Public Sub LimpiezaDelTextoAlLeer()
        CulturaDelHilo("es-ES")
        ' Several group separators in either convention are removed: both texts give 15449653.23.
        Assert.Equal(15449653.23D, Dinero.Parse("15,449,653.23").ValorSinRedondear)
        Assert.Equal(15449653.23D, Dinero.Parse("15.449.653,23").ValorSinRedondear)
        ' A single dot with three digits after it is still read as a decimal point, giving 1.234.
        Assert.Equal(1.234D, Dinero.Parse("1.234").ValorSinRedondear)
        ' Spaces at the ends are trimmed, and empty text gives 0.
        Assert.Equal(1000D, Dinero.Parse(" 1000 ").ValorSinRedondear)
        Assert.Equal(0D, Dinero.Parse("").ValorSinRedondear)
        ' A doubled separator or a space inside the number gives FormatException. Doubled or mixed
        ' signs and an exponent give ArgumentException.
        Assert.Throws(Of FormatException)(Function() Dinero.Parse("1,,5"))
        Assert.Throws(Of FormatException)(Function() Dinero.Parse("1 000"))
        Assert.Throws(Of ArgumentException)(Function() Dinero.Parse("--5"))
        Assert.Throws(Of ArgumentException)(Function() Dinero.Parse("+-5"))
        Assert.Throws(Of ArgumentException)(Function() Dinero.Parse("1E5"))
    End Sub

    ''' <summary>
    ''' Every way of bringing in a Decimal checks the Int64 whole-part range. This includes the
    ''' constructor, conversion, Parse, Add and MaxValue plus One, which throws
    ''' ArgumentOutOfRangeException rather than OverflowException.
    ''' </summary>
    <Fact>
    Public Sub CadaEntradaDecimalCompruebaElRango()
        CulturaDelHilo("es-ES")
        Dim grande As Decimal = 10000000000000000000D
        Assert.Throws(Of ArgumentOutOfRangeException)(Function() New Dinero(grande))
        Assert.Throws(Of ArgumentOutOfRangeException)(Function() CType(grande, Dinero))
        Assert.Throws(Of ArgumentOutOfRangeException)(Function() Dinero.Parse("10000000000000000000"))
        Assert.Throws(Of ArgumentOutOfRangeException)(Function() Dinero.Add(Euros(1D), grande))
        Assert.Throws(Of ArgumentOutOfRangeException)(Function() Dinero.MaxValue + Dinero.One)
    End Sub

#End Region

End Class
