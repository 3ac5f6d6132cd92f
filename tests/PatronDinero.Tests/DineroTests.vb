Public Class DineroTests

    Private Shared Sub CulturaDelHilo(ByVal nombreCultura As String)
        Globalization.CultureInfo.CurrentCulture = New Globalization.CultureInfo(nombreCultura)
    End Sub

    <Fact>
    Public Sub J1_CrearUnaCantidad()
        CulturaDelHilo("es-ES")
        Dim d As New Dinero(12.345D, "ES-es")
        Assert.Equal(12.345D, d.ValorSinRedondear)
        Assert.Equal("es-ES", d.CultureName)
        Assert.Equal("es-ES", New Dinero(5L).CultureName)
        Assert.Throws(Of ArgumentNullException)(Function() New Dinero(1D, ""))
        Assert.Throws(Of ArgumentException)(Function() New Dinero(1D, "es-419"))
        Assert.Throws(Of ArgumentException)(Function() New Dinero(1D, "xx-YY"))
        Assert.Throws(Of ArgumentOutOfRangeException)(Function() New Dinero(10000000000000000000D, "es-ES"))
    End Sub

    <Fact>
    Public Sub SumasEntreMenosUnoYCeroGuardanElSigno()
        CulturaDelHilo("es-ES")
        Dim mediaNegativa As New Dinero(-0.5D, "es-ES")
        Assert.Equal("-0,50 €", mediaNegativa.ToString())
        Assert.True(mediaNegativa.IsNegativo())
        Assert.Equal("-0,50 €", (New Dinero(0.25D, "es-ES") - New Dinero(0.75D, "es-ES")).ToString())
        Assert.Equal("4,50 €", (New Dinero(5D, "es-ES") - New Dinero(0.5D, "es-ES")).ToString())
        Assert.Equal("-1,00 €", (mediaNegativa * 2D).ToString())
        Assert.Equal("-0,50 €", Dinero.Parse("-0,5").ToString())
        Assert.Equal("-0,50 €", Dinero.Parse("-,5").ToString())
        Assert.Equal("0,50 €", Dinero.Parse("+,5").ToString())
    End Sub

    <Fact>
    Public Sub ResultadosConservanLaCulturaDeLaPrimeraCantidad()
        CulturaDelHilo("en-US")
        Dim diez As New Dinero(10D, "es-ES")
        Dim cuatro As New Dinero(4D, "es-ES")
        Dim cero As New Dinero(0D, "es-ES")
        Assert.Equal("14,00 €", (diez + cuatro).ToString())
        Assert.Equal("6,00 €", (diez - cuatro).ToString())
        Assert.Equal("40,00 €", (diez * cuatro).ToString())
        Assert.Equal("2,50 €", (diez / cuatro).ToString())
        Assert.Equal("10,00 €", (diez - cero).ToString())
        Assert.Equal("0,25 €", Dinero.NumeroInverso(cuatro).ToString())
        Assert.Equal("0,00 €", Dinero.Pow(cero, New Dinero(2D, "es-ES")).ToString())
        Assert.Equal("1,00 €", Dinero.Pow(New Dinero(2D, "es-ES"), cero).ToString())
        Assert.Equal("12,35 €", New Dinero(12.345D, "es-ES").ToString("{0:C}"))
        Assert.Throws(Of DivideByZeroException)(Function() diez / cero)
        CulturaDelHilo("es-ES")
        Assert.Throws(Of InvalidOperationException)(Function() New Dinero(12.345D, "es-ES") - New Dinero(1D, "en-US"))
    End Sub

    <Fact>
    Public Sub MaxValueYMinValueSonLosLimitesDeInt64()
        CulturaDelHilo("es-ES")
        Assert.Equal(Int64.MaxValue, Dinero.MaxValue.ValorParteEntera)
        Assert.Equal(Int64.MinValue, Dinero.MinValue.ValorParteEntera)
        Assert.Equal("es-ES", Dinero.MaxValue.CultureName)
    End Sub

    <Fact>
    Public Sub DigitosDecimalesAjustarAMonedaRedondeaALosDigitosDeLaMoneda()
        CulturaDelHilo("es-ES")
        Assert.Equal(2.34D, Dinero.DigitosDecimalesAjustarAMoneda(New Dinero(2.345D, "es-ES")).ValorSinRedondear)
        Assert.Equal(2.36D, Dinero.DigitosDecimalesAjustarAMoneda(New Dinero(2.355D, "es-ES")).ValorSinRedondear)
        Assert.Equal(3D, New Dinero(2.999D, "es-ES").DigitosDecimalesAjustarAMoneda().ValorSinRedondear)
        Assert.Equal(-3D, New Dinero(-2.999D, "es-ES").DigitosDecimalesAjustarAMoneda().ValorSinRedondear)
    End Sub

    <Fact>
    Public Sub DivideDivisoresGrandes()
        CulturaDelHilo("es-ES")
        Assert.Equal(0.333333333D, (New Dinero(1000000000000000D, "es-ES") / New Dinero(3000000000000000D, "es-ES")).ValorSinRedondear)
        Assert.Equal(3D, (New Dinero(9000000000000000000D, "es-ES") / New Dinero(3000000000000000000D, "es-ES")).ValorSinRedondear)
    End Sub

    <Fact>
    Public Sub SumasIgualesDanElMismoHash()
        CulturaDelHilo("es-ES")
        Dim conjunto As New HashSet(Of Dinero) From {New Dinero(1D, "es-ES"), New Dinero(1D, "fr-FR")}
        Assert.Single(conjunto)
    End Sub

End Class
