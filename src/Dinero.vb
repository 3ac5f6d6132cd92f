''' <summary>
''' Dinero stores a sum as a signed whole part in _ParteEntera and the size of the fraction, scaled
''' by one thousand million, in _ParteDecimal. The whole part carries the sign, or the fraction when
''' the whole part is 0. For example, 12.345 is kept as 12 and 345000000, -3.25 as -3 and 250000000,
''' and -0.5 as 0 and -500000000. Every value is bound to a
''' culture. Arithmetic and ordering accept two sums only when their cultures give the same ISO
''' currency code.
''' </summary>
<System.Serializable()> _
Public Structure Dinero
    Implements ICloneable, IEquatable(Of Dinero), IComparable, IComparable(Of Dinero), _
                IFormattable, IConvertible, IDisposable

    ''' <summary>
    ''' Holds the whole part, truncated toward zero. It stays within the Int64 range because
    ''' ComprobacionValorDecimal checks every Decimal that comes in.
    ''' </summary>
    Private _ParteEntera As Int64
    ''' <summary>
    ''' Holds the fraction in units of 10^-9: its magnitude, from 0 to 999999999, or when the whole
    ''' part is 0 the signed fraction. Digits past the ninth decimal are dropped, not rounded.
    ''' </summary>
    Private _ParteDecimal As Int32
    ''' <summary>
    ''' Sets the currency, its decimal digits and the formatting. It is Nothing in a structure
    ''' created without a constructor, and after Dispose.
    ''' </summary>
    Private _CultureInfo As Globalization.CultureInfo

    Public Property Valor() As Decimal
        Get
            ' Rounds the stored value to the currency's decimal digits with Math.Round's default
            ' to-even rule. With two digits, 2.345 reads as 2.34 and 2.355 as 2.36. The comparison
            ' operators, Equals and the numeric CType operators all read this rounded figure, not
            ' the stored one.
            Return Math.Round(Me.ToDecimal(CultureInfo), MonedaNumeroDEDecimales())
        End Get
        Set(value As Decimal)
            Me.FromDecimal(value)
        End Set
    End Property

    Public _
        Property ValorSinRedondear() As Decimal
        Get
            Return Me.ToDecimal()
        End Get
        Set(value As Decimal)
            Me.Valor = value
        End Set
    End Property

    ''' <summary>
    ''' Interfaz pública que expone la parte entera del dinero almacenada 
    ''' </summary>
    ''' <value>
    ''' <para>Can be any 64-bit signed integer value</para>
    ''' </value>
    ''' <remarks>
    ''' <para>Cada parte se guarda y se expone en dos partes una visible al usuario y otra 
    ''' reservada para el funcionamiento correcto de la estructura.
    ''' </para>
    ''' <para>Las llamadas a métodos o funciones públicas sí puede modificar las variables internas 
    ''' y no sólo las que se visualizan publicamente.</para> 
    ''' </remarks>
    Public Property ValorParteEntera() As Int64
        Get
            Return Me._ParteEntera
        End Get
        Private Set(value As Int64)
            Me._ParteEntera = value
        End Set
    End Property

    ''' <summary>
    ''' Interfaz pública que expone la parte decimal del dinero almacenada 
    ''' </summary>
    ''' <value>
    ''' <para>Posibles valores de lo que se puede almacenar en esta propiedad</para> 
    ''' </value>
    ''' <remarks>
    ''' <para>Cada parte se guarda y se expone en dos partes una visible al usuario y otra 
    ''' reservada para el funcionamiento correcto de la estructura.
    ''' </para>
    ''' <para>Las llamadas a métodos o funciones públicas sí puede modificar las variables internas 
    ''' y no sólo las que se visualizan publicamente.</para> 
    ''' </remarks>
    Public Property ValorParteDecimal() As Decimal
        Get
            ' Dividing an integer by an integer with / gives a Double, and CDec brings it back to
            ' Decimal. Nine digits survive that trip because CDec keeps fifteen significant
            ' digits. The result is never negative: 250000000 gives 0.25.
            Return CDec(Math.Abs(Me._ParteDecimal) / _UNO_SEGUIDO_NUEVE_CEROS)
        End Get
        Private Set(value As Decimal)
            If (value = Decimal.Zero) Then
                Me._ParteDecimal = 0
            Else
                Me._ParteDecimal = ObtenerParteDecimalDelNumero(value)
            End If
        End Set
    End Property

    ''' <summary>
    ''' Se almacena la estructura de referencias culturales
    ''' Estructura de datos importantes y las más utilizadas
    ''' </summary>
    ''' <value>
    ''' Estructura de referencias culturales Globalization.CultureInfo
    ''' </value>
    Public Property CultureInfo() As Globalization.CultureInfo
        Get
            Return Me._CultureInfo
        End Get
        Private Set(value As Globalization.CultureInfo)
            Me._CultureInfo = value
        End Set
    End Property

    ''' <summary>
    ''' Nombre de la cultura de la cantidad de dinero.
    ''' Al asignarlo se comprueba que sea una cultura específica válida.
    ''' </summary>
    Public Property CultureName() As String
        Get
            ' Throws NullReferenceException when no culture is set, as in a structure made without
            ' a constructor.
            Return Me.CultureInfo.Name
        End Get
        Private Set(value As String)
            ' The check returns the name as the platform writes it, so "ES-es" is stored as
            ' "es-ES". An unknown, neutral or wrongly shaped name throws before the culture
            ' changes.
            value = ControlExistenciaCultura(value)
            Me.CultureInfo = New Globalization.CultureInfo(value)
        End Set
    End Property

    ''' <summary>
    ''' Indica si el dinero es una cantidad positiva
    ''' </summary>
    Public Function IsPositivo() As Boolean
        Dim returnValue As Boolean = False

        ' Zero counts as positive, so IsNegativo is False for it. With no whole part, the fraction
        ' carries the sign.
        If (Me.ValorParteEntera > 0 OrElse (Me.ValorParteEntera = 0 AndAlso Me._ParteDecimal >= 0)) Then
            returnValue = True
        End If

        Return returnValue
    End Function

    ''' <summary>
    ''' Indica si el número es negativo 
    ''' </summary>
    Public Function IsNegativo() As Boolean
        Return Not (Me.IsPositivo())
    End Function

#Region "Paises"
    ''' <summary>
    ''' Obtiene el nombre del país en inglés. 
    ''' </summary>
    ''' <returns>El nombre del país en 
    ''' inglés ([English System Language - English Regional Language]).</returns>
    Public Function PaisEnglishName() As String
        ' RegionInfo needs a specific culture name and throws ArgumentException for a neutral one.
        ' A new RegionInfo is built on every call.
        Return New Globalization.RegionInfo(Me.CultureInfo.Name).EnglishName
    End Function

    ''' <summary>
    ''' Obtiene el nombre del país en su idioma nativo. 
    ''' </summary>
    ''' <returns>El nombre del país en el idioma nativo.</returns>
    Public Function PaisNativeName() As String
        Return New Globalization.RegionInfo(Me.CultureInfo.Name).NativeName
    End Function

    ''' <summary>
    ''' Obtiene la cadena de dos letras de la región de ISO 3166. 
    ''' </summary>
    ''' <returns>La región de ISO de dos letras .</returns>
    Public Function PaisTwoLetterIsoRegionName() As String
        Return New Globalization.RegionInfo(Me.CultureInfo.Name).TwoLetterISORegionName
    End Function

    ''' <summary>
    ''' Obtiene la cadena de tres letras de la región de ISO 3166.
    ''' </summary>
    ''' <returns>La región de ISO de 
    ''' tres letras .</returns>
    Public Function PaisThreeLetterIsoRegionName() As String
        Return New Globalization.RegionInfo(Me.CultureInfo.Name).ThreeLetterISORegionName
    End Function
#End Region

#Region "Monedas"
    ''' <summary>
    ''' Obtiene el símbolo de ISO 4217 de la moneda actual. </summary>
    ''' <returns>El símbolo de ISO de la moneda actual</returns>
    Public Function MonedaIsoCurrencySymbol() As String
        ' This ISO code, not the culture, is what ComprobacionMismaMoneda and Equals compare. So
        ' sums in es-ES and fr-FR both carry EUR and may be mixed freely.
        Return New Globalization.RegionInfo(Me.CultureInfo.Name).ISOCurrencySymbol
    End Function

    ''' <summary>
    ''' Obtiene el nombre completo de la moneda actual en inglés.
    ''' </summary>
    ''' <returns>El nombre completo de la moneda actual en 
    ''' inglés [English System Language - English Regional Language]]</returns>
    Public Function MonedaEnglishName() As String
        Return New Globalization.RegionInfo(Me.CultureInfo.Name).CurrencyEnglishName
    End Function

    ''' <summary>
    ''' Obtiene el nombre completo de la moneda actual en el idioma nativo.
    ''' </summary>
    ''' <returns>El nombre de la moneda actual en el idioma nativo. </returns>
    Public Function MonedaNativeName() As String
        Return New Globalization.RegionInfo(Me.CultureInfo.Name).CurrencyNativeName

    End Function

    ''' <summary>
    ''' Obtiene el símbolo monetario asociado con el formato de divisa actual.
    ''' </summary>
    ''' <returns>El símbolo monetario asociado al
    ''' formato monetario actual</returns>
    Public Function MonedaSimbolo() As String
        Return New Globalization.RegionInfo(Me.CultureInfo.Name).CurrencySymbol
    End Function

    ''' <summary>
    ''' Obtiene el número de decimales utilizado en valores dinero. 
    ''' </summary>
    ''' <returns>El número de dígitos decimales utilizados en valores de moneda.</returns>
    Public Function MonedaNumeroDEDecimales() As Int32
        ' Drives the rounding in Valor; es-ES, for example, gives 2.
        Return Me.CultureInfo.NumberFormat.CurrencyDecimalDigits
    End Function


    ''' <summary>
    ''' Obtiene la cadena separador que se utiliza como separador de decimales 
    ''' en los valores dinero
    ''' </summary>
    ''' <returns>La cadena que se utiliza como separador
    ''' decimal de los valores de dinero</returns>
    Public Function MonedaSeparadorDecimal() As String
        Return Me.CultureInfo.NumberFormat.CurrencyDecimalSeparator
    End Function

    ''' <summary>
    ''' Obtiene el separador que separa grupos de dígitos cuando se afrontan grandes numeros. 
    ''' </summary>
    ''' <returns>El separador de grupos decimales (puntos o comas) utilizado en valores de moneda. </returns>
    ''' <remarks>El separador de grupos no tiene nada que ver con el
    ''' separador de decimales.
    ''' </remarks>
    Public Function MonedaSeparadorGrupos() As String
        Return Me.CultureInfo.NumberFormat.CurrencyGroupSeparator
    End Function

    Public Function MonedaNegativeSign() As String
        Return Me.CultureInfo.NumberFormat.NegativeSign
    End Function

    Public Function MonedaPositiveSign() As String
        Return Me.CultureInfo.NumberFormat.PositiveSign
    End Function
#End Region


    Private Shared Sub ComprobacionValorDecimal(ByVal value As Decimal)
        ' The whole part is later converted with Convert.ToInt64, so anything outside the Int64
        ' range is stopped here with ArgumentOutOfRangeException first. Every Decimal path into
        ' the structure passes through this check. The Int64 constructors need none.
        If (value < Int64.MinValue OrElse value > Int64.MaxValue) Then

            Using sw As New System.IO.StringWriter(System.Globalization.CultureInfo.CurrentCulture)
                sw.WriteLine("Estructura Dinero")
                sw.WriteLine("La cantidad de dinero esta fuera del rango permitido")
                sw.WriteLine("[" & value & "] Valor recibido ")
                sw.WriteLine("El valor de la cantidad de dinero debe estar entre " & _
                             Int64.MinValue.ToString(System.Globalization.CultureInfo.CurrentCulture) & _
                             " y " & Int64.MaxValue.ToString(System.Globalization.CultureInfo.CurrentCulture))
                sw.Flush()
                ' The message text is taken before the Throw, so disposing the writer as the
                ' exception leaves the Using block does not touch it.
                Throw New ArgumentOutOfRangeException(sw.ToString())
            End Using
        End If

    End Sub

    ' <summary>
    ' Compara  que dos valores de dinero estan en la misma moneda.
    ' </summary>
    ' <param name="d1">Primer valor para realizar la comparacion.</param>
    ' <param name="d2">Segundo valor para la comparacion.</param>
    ' <exception cref="System.InvalidOperationException">
    ' Lanza una excpcion la moneda es diferente
    ' </exception>
    Private Shared Sub ComprobacionMismaMoneda(ByVal d1 As Dinero, ByVal d2 As Dinero)
        ' Compares currency codes, not cultures. On a mismatch it throws InvalidOperationException
        ' with a message in Spanish and in English.
        If (d1.MonedaIsoCurrencySymbol() <> d2.MonedaIsoCurrencySymbol()) Then

            Using sw As New System.IO.StringWriter(System.Globalization.CultureInfo.CurrentCulture)
                sw.WriteLine("Estructura Dinero")
                sw.WriteLine("Las monedas son diferentes, no coinciden)")
                sw.Write("Las monedas son: [")
                sw.Write("{" & d1.MonedaSimbolo() & "} " & d1.MonedaNativeName())
                sw.Write("] y [")
                sw.Write("{" & d2.MonedaSimbolo() & "} " & d2.MonedaNativeName())
                sw.WriteLine(" ]")
                sw.Write("Hay que convertirlas al mismo tipo de moneda  ")
                sw.WriteLine("antes de poder realizar calculos con ellas")
                sw.WriteLine("Money values are in different currencies.")
                sw.Write("Convert to the same currency ")
                sw.WriteLine("before performing operations on the values.")
                sw.Flush()
                Throw New InvalidOperationException(sw.ToString())
            End Using
        End If

    End Sub

#Region "Control de Culturas"

    ''' <summary>
    ''' Compruebo, lanza un error si la cultura no existe 
    ''' </summary>
    ''' <param name="value">Nombre de la cultura a comprobar</param>
    ''' <exception cref="ArgumentNullException">Devuelve un error si la cultura no tiene una cadena válida</exception>
    ''' <exception cref="ArgumentException">Devuelve un error si la cadena de la cultura no es válida</exception>
    Private Shared Function ControlExistenciaCultura(ByVal value As String) As String

        ' Si no puedo comprobar si hay algo no puedo hacer más
        If (String.IsNullOrEmpty(value)) Then
            ' Empty text is treated like Nothing and raises ArgumentNullException. String.Empty is
            ' passed so the message skips the line that quotes the name.
            Throw New ArgumentNullException(ControlExistenciaCulturaMontarMensajeError(String.Empty, _
                                                                           "La cadena que representa a una cultura no puede ser una cadena nula o vacia)"))
        End If

        ' Only five-character names in the form xx-XX get through. Specific cultures with longer
        ' names, such as "es-419" or "zh-Hans-CN", are rejected here even though the platform
        ' knows them.
        If (value.Length <> 5) Then
            Throw New ArgumentException(ControlExistenciaCulturaMontarMensajeError(value, "Debe tener exactamente cinco (5) caracteres"))
        End If

        Dim returnValue As String = String.Empty
        Dim encontrada As Boolean = False

        ' Walks every specific culture the platform knows and matches the name without regard to
        ' case.
        For Each cultura As Globalization.CultureInfo In Globalization.CultureInfo.GetCultures(Globalization.CultureTypes.SpecificCultures)
            If (cultura.Name.ToUpper() = value.ToUpper()) Then
                ' Returns the platform's own spelling of the name, not the caller's.
                returnValue = cultura.Name
                encontrada = True
                If (Not cultura.IsNeutralCulture) Then
                    Exit For
                Else
                    Throw New ArgumentException(ControlExistenciaCulturaMontarMensajeError(value, _
                                    "No se soportan las culturas neutrales. Solo se soportan las culturas especificas."))
                End If
            End If
        Next

        ' No specific culture matched, so the name is rejected with ArgumentException.
        If (Not encontrada) Then
            Throw New ArgumentException(ControlExistenciaCulturaMontarMensajeError(value, _
                                                                 "No es una cultura valida."))
        End If

        Return returnValue
    End Function

    ''' <summary>
    ''' Para controlExistenciaCultura, "controla" que la 
    ''' cultura tenga información correcta , y "personaliza" un mensaje de error
    ''' </summary>
    ''' <param name="nombreDeLaCultura">Cultura que hay que evaluar</param>
    ''' <param name="cadenatextoDelError">cadena de caracteres que se debe usar como error</param>
    ''' <returns>La cadena con información personalizada</returns>
    Private Shared Function ControlExistenciaCulturaMontarMensajeError(ByVal nombreDeLaCultura As String, _
                                                                      ByVal cadenatextoDelError As String) As String
        Dim returnValue As String
        Using sw As New IO.StringWriter(Globalization.CultureInfo.CurrentCulture)
            sw.WriteLine("")
            sw.WriteLine("Estructura Dinero")
            ' An empty name means there is nothing to quote. nombreDeLaCultura must not be
            ' Nothing, because its Length is read.
            If (nombreDeLaCultura.Length > 0) Then
                sw.WriteLine("La cadena [" & nombreDeLaCultura & "] que representa a una cultura, no es una cultura valida.")
            End If
            sw.WriteLine(cadenatextoDelError)
            sw.WriteLine("")
            sw.WriteLine("Información sobre el formato correcto de la cultura")
            sw.WriteLine("")
            sw.WriteLine("El nombre de la referencia cultural debe escribirse obligatoriamente en el código de cinco (5) caracteres cuyo formato es el siguiente: [códigoidioma2]-[códigopaís/región2].")
            sw.WriteLine("Donde:")
            sw.WriteLine("* [códigoidioma2] es un código de dos letras en minúsculas proveniente de ISO 639-1.")
            sw.WriteLine("* [códigopaís/región2] es un código de dos letras en mayúsculas proveniente de ISO 3166.")
            sw.WriteLine("Ejemplos: para España [es-ES], pata Italia [it-IT], para EEUU [en-US], para Francia [fr-FR] y para Inglaterra [en-GB]")
            sw.WriteLine("Observación: Los corchetes [] no forman parte del código de cinco letras")
            returnValue = sw.ToString()
        End Using
        Return returnValue
    End Function

#End Region

    Private Sub InicializacionDeValoresInternos()
        Me._ParteEntera = 0
        Me._ParteDecimal = 0
        ' Captures the thread's culture at the moment of construction, so later changes to
        ' CurrentCulture do not reach values already built. The named-culture and CultureInfo
        ' constructors replace it straight after.
        Me._CultureInfo = Globalization.CultureInfo.CurrentCulture
    End Sub

#Region "Constructores"

    ''' <summary>
    ''' Inicializa una nueva instancia de la estructura de [Dinero].
    ''' </summary>
    ''' <param name="nuevoDinero">El dinero que se copiara. </param>
    Public Sub New(ByVal nuevoDinero As Dinero)
        ' Copies the three fields as they are, sharing the same CultureInfo object and skipping
        ' all validation. The Dispose flag is not copied and starts False.
        Me._ParteEntera = nuevoDinero._ParteEntera
        Me._ParteDecimal = nuevoDinero._ParteDecimal
        Me._CultureInfo = nuevoDinero._CultureInfo
    End Sub

    ''' <summary>
    ''' Inicializa una nueva instancia de la estructura de [Dinero], a partir de 
    ''' un valor decimal y el nombre de una cultura</summary>
    ''' <param name="value">El valor decimal que se desea utilizar para inicializar  
    ''' esta instancia. </param>
    ''' <param name="nombreCultura">Nombre de la cultura que se utiliza como cultura actual </param>
    ''' <exception cref="ArgumentNullException">El nombre de la cultura 
    ''' es nulo o vacío</exception>
    ''' <exception cref="ArgumentException">La cultura no tiene un formato correcto, 
    ''' es una cultura neutra, o no es una cultura localizada</exception>
    ''' <exception cref="ArgumentOutOfRangeException">[value] es menor que [System.Int64.MinValue] 
    ''' o mayor que [System.Int64.MaxValue]. </exception>
    Public Sub New(ByVal value As Decimal, ByVal nombreCultura As String)
        Me.InicializacionDeValoresInternos()
        ' The culture is set before the value, so a bad name fails with ArgumentException before
        ' the range of value is checked.
        Me.CultureName = nombreCultura
        Me.FromDecimal(value)
    End Sub


    ''' <summary>
    ''' Inicializa una nueva instancia de la estructura de [Dinero], a partir de 
    ''' un valor decimal y un objeto de tipo [Globalization.CultureInfo]</summary>
    ''' <param name="value">El valor decimal que se desea utilizar para inicializar  
    ''' esta instancia. </param>
    ''' <param name="cultureInfo">El objeto que representa una cultura 
    ''' que se desea utilizar como la cultura actual </param>
    ''' <exception cref="System.ArgumentOutOfRangeException">[value] es menor que [System.Int64.MinValue] 
    ''' o mayor que [System.Int64.MaxValue]. </exception>
    Public Sub New(ByVal value As Decimal, ByVal cultureInfo As Globalization.CultureInfo)
        Me.InicializacionDeValoresInternos()
        ' Stores the culture as given, with none of the format or existence checks that the name
        ' overloads apply.
        Me.CultureInfo = cultureInfo
        Me.FromDecimal(value)
    End Sub


    ''' <summary>
    ''' Inicializa una nueva instancia de la estructura de [Dinero], a partir de 
    ''' un valor decimal, la cultura por defecto será la cultura actual</summary>
    ''' <param name="value">El valor decimal que se desea utilizar para inicializar  
    ''' esta instancia. </param>
    ''' <exception cref="System.ArgumentOutOfRangeException">[value] es menor que [System.Int64.MinValue] 
    ''' o mayor que [System.Int64.MaxValue]. </exception>
    Public Sub New(ByVal value As Decimal)
        Me.InicializacionDeValoresInternos()
        ' Binds the value to the thread's current culture.
        Me.FromDecimal(value)
    End Sub

    ''' <summary>
    ''' Inicializa una nueva instancia de la estructura de [Dinero], a partir de 
    ''' un valor que representa una cantidad de dinero, y un nombre de cultura 
    ''' </summary>
    ''' <param name="value">El valor entero que se desea utilizar para inicializar  
    ''' esta instancia. </param>
    ''' <exception cref="ArgumentNullException">El nombre de la cultura 
    ''' es nulo o vacío</exception>
    ''' <exception cref="ArgumentException">La cultura no tiene un formato correcto, 
    ''' es una cultura neutra, o no es una cultura localizada</exception>
    Public Sub New(ByVal value As Int64, ByVal nombreCultura As String)
        Me.InicializacionDeValoresInternos()
        Me.CultureName = nombreCultura
        ' Any Int64 fits, so there is no range check, and the fraction is zero.
        Me.FromLong(value)
    End Sub

    ''' <summary>
    ''' Inicializa una nueva instancia de la estructura de [Dinero], a partir de 
    ''' un valor que representa una cantidad de dinero, y un objeto de tipo 
    ''' [Globalization.CultureInfo]</summary>
    ''' <param name="value">El valor entero que se desea utilizar para inicializar  
    ''' esta instancia. </param>
    ''' <param name="cultureInfo">El objeto que representa una cultura 
    ''' que se desea utilizar como la cultura actual</param>
    Public Sub New(ByVal value As Int64, ByVal cultureInfo As Globalization.CultureInfo)
        Me.InicializacionDeValoresInternos()
        Me.CultureInfo = cultureInfo
        Me.FromLong(value)
    End Sub


    ''' <summary>
    ''' Inicializa una nueva instancia de la estructura de [Dinero], a partir de 
    ''' un valor que representa una cantidad de dinero.
    ''' La cultura por defecto será la cultura actual</summary>
    ''' <param name="value">El valor entero que se desea utilizar para inicializar  
    ''' esta instancia. </param>
    Public Sub New(ByVal value As Int64)
        Me.InicializacionDeValoresInternos()
        Me.FromLong(value)
    End Sub

#End Region

#Region "Operaciones aritméticas"

    ''' <summary>
    ''' Suma de dos cantidades de dinero devolviendo el resultado en otra cantidad
    ''' de dinero. 
    ''' </summary>
    ''' <param name="d1">La primera cantidad que se va a sumar.</param>
    ''' <param name="d2">La segunda cantidad que se va a sumar</param>
    ''' <returns>Un nuevo objeto de Dinero que resulta de sumar las dos cantidades de Dinero.</returns>
    ''' <exception cref="InvalidOperationException">Cuando las dos cantidades de dinero
    ''' no estan devueltas en la misma moneda</exception> 
    Public Shared Operator +(ByVal d1 As Dinero, ByVal d2 As Dinero) As Dinero
        Return Dinero.Add(d1, d2)
    End Operator

    ''' <summary>
    ''' Suma un valor a una cantidad de dinero devolviendo el resultado en otra cantidad
    ''' de dinero. 
    ''' El valor se suma a la cantidad en modenda actual.
    ''' </summary>
    ''' <param name="d1">El valor que se va a sumar.</param>
    ''' <param name="value">La cantidad a la que se va a agregar el valor</param>
    ''' <returns>Un nuevo objeto de Dinero que resulta de sumar un valor numérico a una cantidad de dinero.</returns>
    ''' <exception cref="InvalidOperationException">Cuando las dos cantidades de dinero
    ''' no estan devueltas en la misma moneda</exception> 
    Public Shared Operator +(ByVal d1 As Dinero, ByVal value As Decimal) As Dinero
        Return Dinero.Add(d1, value)
    End Operator


    ''' <summary>
    ''' Suma de dos cantidades de dinero devolviendo el resultado en otra cantidad
    ''' de dinero. 
    ''' </summary>
    ''' <param name="d1">La primera cantidad que se va a sumar.</param>
    ''' <param name="d2">La segunda cantidad que se va a sumar</param>
    ''' <returns>Un nuevo objeto de Dinero que resulta de sumar las dos cantidades de Dinero.</returns>
    ''' <exception cref="InvalidOperationException">Cuando las dos cantidades de dinero
    ''' no estan devueltas en la misma moneda</exception> 
    Public Shared Function Add(ByVal d1 As Dinero, ByVal d2 As Dinero) As Dinero

        'Tengo que comprobar que son de la misma moneda, sino es asín salgo
        Call Dinero.ComprobacionMismaMoneda(d1, d2)

        '------------------------------------------------
        ' Emplear siempre funciones decimales
        '------------------------------------------------

        'Entera es d1 y d2
        Dim d1entera As Decimal = d1.ValorParteEntera
        Dim d2entera As Decimal = d2.ValorParteEntera

        'Decimales el d1 y el d2
        Dim d1Decimal As Decimal = d1.ValorParteDecimal()
        ' ValorParteDecimal is the fraction's size, so it takes the sum's sign before the sum.
        ' For -3.25 + 1.5, the whole parts give -2 and the fractions give -0.25 + 0.5 = 0.25, so
        ' the total is -1.75.
        If (Not d1.IsPositivo()) Then
            d1Decimal = Decimal.Negate(d1Decimal)
        End If
        Dim d2Decimal As Decimal = d2.ValorParteDecimal
        If (Not d2.IsPositivo()) Then
            d2Decimal = Decimal.Negate(d2Decimal)
        End If

        Dim returnValue As Decimal = Nothing
        ' The sum is done in Decimal, so two large whole parts cannot overflow here. A total
        ' outside the Int64 range is caught when the result is built, and throws
        ' ArgumentOutOfRangeException.
        returnValue = (d1entera + d2entera) + (d1Decimal + d2Decimal)

        ' The result keeps the culture of d1, whatever the thread's culture.
        Return New Dinero(returnValue, d1.CultureInfo)

    End Function

    ''' <summary>
    ''' Suma un valor a una cantidad de dinero devolviendo el resultado en otra cantidad
    ''' de dinero. 
    ''' El valor se suma a la cantidad de la misma moneda.
    ''' </summary>
    ''' <param name="d1">El valor que se va a sumar.</param>
    ''' <param name="value">La cantidad que se va a sumar</param>
    ''' <returns>Un nuevo objeto de Dinero que resulta de sumar un valor numérico a una cantidad de dinero.</returns>
    ''' <exception cref="InvalidOperationException">Cuando las dos cantidades de dinero
    ''' no estan devueltas en la misma moneda</exception> 
    Public Shared Function Add(ByVal d1 As Dinero, ByVal value As Decimal) As Dinero
        ' The plain number takes d1's culture, so the currency check inside Add always passes. It
        ' must still fit the Int64 range.
        Return Dinero.Add(d1, New Dinero(value, d1.CultureInfo))
    End Function

    ''' <summary>
    ''' Resta  dos valores de dinero devolviendo el resultado en una cantidad
    ''' de dinero. 
    ''' </summary>
    ''' <param name="d1">El valor del que se va a restar.</param>
    ''' <param name="d2">El valor que se va a restar a la primera cantidad</param>
    ''' <returns>Un nuevo objeto de Dinero que resulta de restar dos cantidades de Dinero.</returns>
    ''' <exception cref="InvalidOperationException">Cuando las dos cantidades de dinero
    ''' no estan devueltas en la misma moneda</exception> 
    Public Shared Operator -(ByVal d1 As Dinero, ByVal d2 As Dinero) As Dinero
        Return Dinero.Subtract(d1, d2)
    End Operator

    ''' <summary>
    ''' Resta una cantidad de dinero a un valor decimal, el resultado lo devuelve en 
    ''' otra cantidad de dinero de la misma moneda
    ''' </summary>
    ''' <param name="d1">La cantidad de quevaa a restar</param>
    ''' <param name="value">El valor que se va a restar</param>
    ''' <returns>Un nuevo objeto de Dinero que resulta de restarle una cantidad
    ''' numerica al dinero</returns>
    ''' <exception cref="InvalidOperationException">Cuando las dos cantidades de dinero
    ''' no estan devueltas en la misma moneda</exception> 
    Public Shared Operator -(ByVal d1 As Dinero, ByVal value As Decimal) As Dinero
        Return Dinero.Subtract(d1, value)
    End Operator

    ''' <summary>
    ''' Resta  dos valores de dinero devolviendo el resultado en una cantidad
    ''' de dinero. 
    ''' </summary>
    ''' <param name="d1">El valor del que se va a restar.</param>
    ''' <param name="d2">El valor que se va a restar a la primera cantidad</param>
    ''' <returns>Un nuevo objeto de Dinero que resulta de restar dos cantidades de Dinero.</returns>
    ''' <exception cref="InvalidOperationException">Cuando las dos cantidades de dinero
    ''' no estan devueltas en la misma moneda</exception> 
    Public Shared Function Subtract(ByVal d1 As Dinero, ByVal d2 As Dinero) As Dinero
        ' The unary minus goes through Negate, which multiplies by -1.
        Return Dinero.Add(d1, -d2)
    End Function

    ''' <summary>
    ''' Resta una cantidad de dinero a un valor decimal, el resultado lo devuelve en 
    ''' otra cantidad de dinero de la misma moneda
    ''' </summary>
    ''' <param name="d1">La cantidad de quevaa a restar</param>
    ''' <param name="value">El valor que se va a restar</param>
    ''' <returns>Un nuevo objeto de Dinero que resulta de restarle una cantidad
    ''' numerica al dinero</returns>
    ''' <exception cref="InvalidOperationException">Cuando las dos cantidades de dinero
    ''' no estan devueltas en la misma moneda</exception> 
    Public Shared Function Subtract(ByVal d1 As Dinero, ByVal value As Decimal) As Dinero
        ' The number takes d1's culture before it is negated and added.
        Return Dinero.Subtract(d1, New Dinero(value, d1.CultureInfo))
    End Function

    'D1 * D2 
    ' '((parte Entera1 + Decimal1) * (Parte Entera2 + Decimal2)
    ' '((parte Entera1 * Parte Entera2) + (Parte Entera1 * Decimal2) + 
    ' '((Decimal1 * Parte Entera) + Decimal1 * Decimal2)


    ''' <summary>
    ''' Multiplica dos cantidades de dinero, de la misma moneda, siendo el 
    ''' resultado de andinero
    ''' </summary>
    ''' <param name="d1">El multiplicador</param>
    ''' <param name="d2">El multiplicando</param>
    ''' <returns>Un nuevo objeto de Dinero que resulta de multiplicar dos 
    ''' cantidades numericas.</returns>
    ''' <exception cref="InvalidOperationException">Cuando las dos cantidades de dinero
    ''' no estan devueltas en la misma moneda</exception> 
    Public Shared Function Multiply(ByVal d1 As Dinero, ByVal d2 As Dinero) As Dinero
        Call Dinero.ComprobacionMismaMoneda(d1, d2)

        '------------------------------------------------
        ' Emplear siempre funciones decimales
        '------------------------------------------------

        'Entera es d1 y d2

        ' '(parte Entera1 + Decimal1) * (Parte Entera2 + Decimal2)
        ' '((parte Entera1 * Parte Entera2) + 
        ' '(Parte Entera1 * Decimal2) + 
        ' '((Decimal1 * Parte Entera) + 
        ' ' Decimal1 * Decimal2)

        Dim d1entera As Decimal = d1.ValorParteEntera
        Dim d2entera As Decimal = d2.ValorParteEntera

        'Decimales el d1 y el d2
        Dim d1Decimal As Decimal = d1.ValorParteDecimal()
        If (Not d1.IsPositivo()) Then
            d1Decimal = Decimal.Negate(d1Decimal)
        End If
        Dim d2Decimal As Decimal = d2.ValorParteDecimal
        If (Not d2.IsPositivo()) Then
            d2Decimal = Decimal.Negate(d2Decimal)
        End If

        Dim returnValue As Decimal = Nothing
        'D1 * D2 
        returnValue = d1entera * d2entera + d1entera * d2Decimal + d1Decimal * d2entera + d1Decimal * d2Decimal

        ' As in Add, the result keeps the culture of d1.
        Return New Dinero(returnValue, d1.CultureInfo)
    End Function

    ''' <summary>
    ''' Multiplica un valor por una cantidad de dinero, de la misma moneda, siendo el 
    ''' resultado de andinero
    ''' </summary>
    ''' <param name="d1">El multiplicador</param>
    ''' <param name="value">El multiplicando</param>
    ''' <returns>Un nuevo objeto de Dinero que resulta de multiplicar dos 
    ''' cantidades numericas.</returns>
    ''' <exception cref="InvalidOperationException">Cuando las dos cantidades de dinero
    ''' no estan devueltas en la misma moneda</exception> 
    Public Shared Function Multiply(ByVal d1 As Dinero, ByVal value As Decimal) As Dinero
        ' The factor is stored as a Dinero first, so it must fit the Int64 range and loses digits
        ' past the ninth decimal: 1.0000000001 becomes 1.
        Return Dinero.Multiply(d1, New Dinero(value, d1.CultureInfo))
    End Function

    ''' <summary>
    ''' Multiplica dos cantidades de dinero, de la misma moneda, siendo el 
    ''' resultado de andinero
    ''' <param name="d1">El multiplicador</param>
    ''' <param name="d2">El multiplicando</param>
    ''' </summary>
    ''' <returns>Un nuevo objeto de Dinero que resulta de multiplicar dos 
    ''' cantidades de dinero.</returns>
    ''' <exception cref="InvalidOperationException">Cuando las dos cantidades de dinero
    ''' no estan devueltas en la misma moneda</exception> 
    Public Shared Operator *(ByVal d1 As Dinero, ByVal d2 As Dinero) As Dinero
        Return Dinero.Multiply(d1, d2)
    End Operator

    ''' <summary>
    ''' Multiplica valor por una cantidad de dinero, del la misma moneda, siendo el 
    ''' resultado de andinero
    ''' </summary>
    ''' <param name="d1">Cantidad de dinero</param>
    ''' <param name="value">El valor que se va a multiplicar</param>
    ''' <returns>Un nuevo objeto de Dinero que resulta de multiplicar dos 
    ''' cantidades de dinero.</returns>
    ''' <exception cref="InvalidOperationException">Cuando las dos cantidades de dinero
    ''' no estan devueltas en la misma moneda</exception> 
    Public Shared Operator *(ByVal d1 As Dinero, ByVal value As Decimal) As Dinero
        Return Dinero.Multiply(d1, value)
    End Operator

   
    ''' <summary>
    ''' Divide una cantidad de dinero entre otra cantidad de dinero, de la misma moneda, siendo el 
    ''' resultado de andinero
    ''' </summary>
    ''' <param name="d1">El dividendo</param>
    ''' <param name="d2">El divisor</param>
    ''' <returns>Un nuevo objeto de Dinero que resulta de dividir dos 
    ''' cantidades de dinero.</returns>
    ''' <exception cref="System.DivideByZeroException">[d2] es cero.</exception>
    ''' <exception cref="InvalidOperationException">Cuando las dos cantidades de dinero
    ''' no estan devueltas en la misma moneda</exception> 
    Public Shared Function Divide(ByVal d1 As Dinero, ByVal d2 As Dinero) As Dinero

        ' la moneda tiene que ser la misma en las dos partes
        Call Dinero.ComprobacionMismaMoneda(d1, d2)

        ' El divisor no puede ser cero
        If (d2.ValorSinRedondear = Decimal.Zero) Then
            Throw New DivideByZeroException("El divisor es cero")
        End If

        '------------------------------------------------
        ' Emplear siempre funciones decimales
        '------------------------------------------------

        'Entera es d1 y d2
        Dim d1entera As Decimal = d1.ValorParteEntera
        Dim d2entera As Decimal = d2.ValorParteEntera

        'Decimales el d1 y el d2
        Dim d1Decimal As Decimal = d1.ValorParteDecimal()
        If (Not d1.IsPositivo()) Then
            d1Decimal = Decimal.Negate(d1Decimal)
        End If
        Dim d2Decimal As Decimal = d2.ValorParteDecimal
        If (Not d2.IsPositivo()) Then
            d2Decimal = Decimal.Negate(d2Decimal)
        End If


        ' ((DIVIDENDO ENTERO + DIVIDENDO DECIMAL) / (DIVISOR ENTERO + DIVISOR DECIMAL))

        Dim divisor As Decimal = d2entera + d2Decimal

        ' Dividend and divisor are the two values rebuilt from their parts, so 7.5 / 2.5 = 3 and
        ' no intermediate product can overflow.
        Dim dividendo As Decimal = d1entera + d1Decimal


        Dim returnValue As Decimal = Nothing
        ' Decimal division keeps about 28 significant digits. Building the result then cuts it to
        ' nine decimals, so 1 / 3 is stored as 0.333333333.
        returnValue = dividendo / divisor

        Return New Dinero(returnValue, d1.CultureInfo)
    End Function

    ''' <summary>
    ''' Divide una cantidad de dinero entre un valor numérico, el divisor debe de ser
    ''' de una moneda de la misma coultura informativa, que el Dividendo
    ''' </summary>
    ''' <param name="d1">El dividendo</param>
    ''' <param name="value">El Divisor</param>
    ''' <returns>Un nuevo objeto de Dinero que resulta de dividir dos 
    ''' cantidades de dinero.</returns>
    ''' <exception cref="InvalidOperationException">Cuando las dos cantidades de dinero
    ''' no estan devueltas en la misma moneda</exception> 
    Public Shared Function Divide(ByVal d1 As Dinero, ByVal value As Decimal) As Dinero
        ' The divisor takes d1's culture, so the currency check always passes. It must still fit
        ' the Int64 range.
        Return Dinero.Divide(d1, New Dinero(value, d1.CultureInfo))
    End Function

    ''' <summary>
    ''' Divide una cantidad de dinero entre otra cantidad de dinero, devolviendo el resultado en otra cantidad de dinero.
    ''' Requisito imprescindible, es que los dos deben de estar en la misma moneda (Cultura informativa)
    ''' </summary>
    ''' <param name="d1">Dinero, dividendo</param>
    ''' <param name="d2">Dinero, Divisor</param>
    ''' <returns>Dinero, resultado de la división </returns>
    Public Shared Operator /(ByVal d1 As Dinero, ByVal d2 As Dinero) As Dinero
        Return Dinero.Divide(d1, d2)
    End Operator

    ''' <summary>
    ''' Divide una cantidad de dinero por un valor numérico de la misma
    ''' cultura informativa, que el Dividendo
    ''' </summary>
    ''' <param name="d1">Dividendo</param>
    ''' <param name="value">Divisor</param>
    ''' <returns>Dinero Resultante de la división de las dos cantidades, siempre estan en la
    ''' misma moneda.</returns>
    Public Shared Operator /(ByVal d1 As Dinero, ByVal value As Decimal) As Dinero
        Return Dinero.Divide(d1, value)
    End Operator

#End Region

#Region "Propiedades Calculadas"

    ''' <summary>
    ''' Valor máximo que se puede almacenar en un valor de dinero
    ''' </summary>
    ''' <value>Un número de Tipo Dinero creado a partir de [Int64.MaxValue].</value>
    Public Shared ReadOnly Property MaxValue() As Dinero
        Get
            Return New Dinero(Int64.MaxValue)
        End Get
    End Property

    ''' <summary>
    ''' Valor mínimo que se puede almacenar en un valor de dinero
    ''' </summary>
    ''' <value>Un número de Tipo Dinero creado a partir de [Int64.MinValue].</value>
    Public Shared ReadOnly Property MinValue() As Dinero
        Get
            Return New Dinero(Int64.MinValue)
        End Get
    End Property

#Region "Zero / One / MinusOne"

    Public Shared ReadOnly Property MinusOne() As Dinero
        Get
            ' Built anew on every read, in the thread's current culture.
            Return New Dinero(Decimal.MinusOne)
        End Get
    End Property

    ''' <summary>
    ''' Valor cero
    ''' </summary>
    ''' <value>0</value>
    Public Shared ReadOnly Property Zero() As Dinero
        Get
            ' Built anew on every read, in the thread's current culture at that moment.
            Return New Dinero(Decimal.Zero)
        End Get
    End Property

    ''' <summary>
    ''' Indica si el valor del dinero es cero
    ''' </summary>
    ''' <returns>true si es 0, cualquier otro valor devuelve false</returns>
    Public Function IsZero() As Boolean
        ' Reads the stored fields, not Valor. So 0.001 is not zero here, even though Valor rounds
        ' it to 0.00 with two currency digits.
        Dim returnValue As Boolean = False
        If _
            (Me._ParteEntera = 0 AndAlso
             Me._ParteDecimal = 0) Then
            returnValue = True
        End If
        Return returnValue
    End Function

    ''' <summary>
    ''' Devuelve el valor 1 en la actual cultura informativa
    ''' </summary>
    ''' <value>1</value>
    Public Shared ReadOnly Property One() As Dinero
        Get
            ' Built anew on every read, in the thread's current culture.
            Return New Dinero(Decimal.One)
        End Get
    End Property

    ''' <summary>
    ''' Devuelve el valor true si el dinero tiene asignado el valor 1.
    ''' </summary>
    ''' <returns>True si es igual a 1</returns>
    Public Function IsOne() As Boolean
        ' Reads the stored fields as IsZero does, so 1.000000001 is not one here.
        Dim returnValue As Boolean = False
        If _
            (Me._ParteEntera = 1 AndAlso
             Me._ParteDecimal = 0) Then
            returnValue = True
        End If
        Return returnValue
    End Function

#End Region


    Public Shared Function Ceiling(ByVal d As Dinero) As Dinero
        ' Ceiling and Floor start from Valor, which is already rounded to the currency's digits.
        ' With two digits, 2.004 reads as 2.00, so Ceiling gives 2, not 3. The culture of d is
        ' kept.
        Return New Dinero(Math.Ceiling(d.Valor), d.CultureInfo)
    End Function

    Public Shared Function Floor(ByVal d As Dinero) As Dinero
        Return New Dinero(Math.Floor(d.Valor), d.CultureInfo)
    End Function

    Public Shared Function GetBits(ByVal d As Dinero) As Int32()
        ' Gives the bits of the full stored value, not of the rounded Valor.
        Return System.Decimal.GetBits(d.ToDecimal())
    End Function

    ''' <summary>
    ''' Obtiene el número inverso de una cantidad de dinero
    ''' </summary>
    ''' <param name="d">el valor del dinero para calcular el número inverso</param>
    ''' <returns>El inverso del número</returns>
    Public Shared Function NumeroInverso(ByVal d As Dinero) As Dinero
        ' The 1 takes the culture of d. A zero d raises DivideByZeroException in Divide.
        Return Dinero.Divide(New Dinero(1L, d.CultureInfo), d)
    End Function

    Public Shared Function Round(ByVal d As Dinero) As Dinero
        ' Decimal.Round without a digit count rounds to a whole number by the to-even rule, so 2.5
        ' gives 2 and 3.5 gives 4. Unlike Ceiling and Floor, it starts from the unrounded value.
        ' The culture of d is kept.
        Return New Dinero(Decimal.Round(d.ValorSinRedondear), d.CultureInfo)
    End Function

    ''' <summary>
    ''' Redondea el valor de un dinero a la cantidad de decimales
    ''' indicada
    ''' </summary>
    ''' <param name="d">Cantidad a redondear</param>
    ''' <param name="decimals">Numero de decimales a redondear</param>
    ''' <returns>Dinero redondeado</returns>
    Public Shared Function Round(ByVal d As Dinero, ByVal decimals As Int32) As Dinero
        ' Rounds the stored value to decimals places by the to-even rule. decimals must be from 0
        ' to 28, or Decimal.Round throws ArgumentOutOfRangeException.
        Return New Dinero(Decimal.Round(d.ValorSinRedondear, decimals), d.CultureInfo)
    End Function

    ''' <summary>
    ''' Redondea el valor de un dinero sin decimales
    ''' </summary>
    ''' <param name="d">Cantidad a redondear</param>
    ''' <param name="mode">Tiene dos valores posibles</param>
    ''' <returns>Dinero redondeado</returns>
    Public Shared Function Round(ByVal d As Dinero, ByVal mode As MidpointRounding) As Dinero
        ' Rounds to a whole number with the given rule, so MidpointRounding.AwayFromZero turns 2.5
        ' into 3.
        Return New Dinero(Decimal.Round(d.ValorSinRedondear, mode), d.CultureInfo)
    End Function

    ''' <summary>
    ''' Redondea el valor de un dinero a la cantidad de decimales
    ''' indicada
    ''' </summary>
    ''' <param name="d">Cantidad a redondear</param>
    ''' <param name="decimals">Numero de decimales a redondear</param>
    ''' <param name="mode">Tiene dos valores posibles</param>
    ''' <returns>Dinero redondeado</returns>
    Public Shared Function Round(ByVal d As Dinero, ByVal decimals As Int32, ByVal mode As MidpointRounding) As Dinero
        ' Rounds to decimals places with the given rule. decimals has the same 0 to 28 limit.
        Return New Dinero(Decimal.Round(d.ValorSinRedondear, decimals, mode), d.CultureInfo)
    End Function

    ''' <summary>
    ''' Redondea el valor de un dinero
    ''' </summary>
    ''' <param name="d">Cantidad a redondear</param>
    ''' <returns>Dinero redondeado</returns>
    Public Shared Function DigitosDecimalesAjustarAMoneda(ByVal d As Dinero) As Dinero
        ' Rounds to the currency's decimal digits by the to-even rule: 2.345 gives 2.34 in es-ES.
        Return Dinero.Round(d, d.MonedaNumeroDEDecimales())
    End Function

    ''' <summary>
    ''' Redondea el valor de un dinero
    ''' </summary>
    ''' <returns>Dinero redondeado</returns>
    Public Function DigitosDecimalesAjustarAMoneda() As Dinero
        Dim temporal As Dinero = Dinero.DigitosDecimalesAjustarAMoneda(Me)
        Me._ParteEntera = temporal._ParteEntera
        Me._ParteDecimal = temporal._ParteDecimal
        Return Me
    End Function

    ''' <summary>
    ''' Obtiene el número que corresponde a la cantidad de difgitos decimales 
    ''' que se tiene que representar, para una Cantidad de dinero concreta
    ''' </summary>
    ''' <param name="d">Dinero del cual se sacan los dígitos decimales</param>
    ''' <returns>Número de dígitos que tiene que tener el dinero, segun la moneda</returns>
    Public Shared Function DigitosDecimalesCount(ByVal d As Dinero) As Int32

        'Aqui metemos la cadena que devuelve
        Dim dCadena As String
        'Aqui metemos el número de dígitos
        Dim returnValue As Int32 = 0
        dCadena = String.Empty

        Try

            ' This overload uses Decimal's general format for the culture, with no currency
            ' symbol, so the text shows every stored decimal.
            dCadena = d.ToString(d.CultureInfo)

            'Ahora tengo que ver la posición que tiene el punto decimal
            'depende del idioma
            Dim puntoDecimal As String = d.MonedaSeparadorDecimal()
            Dim posicionDecimales As Int32 = 0
            posicionDecimales = dCadena.IndexOf(puntoDecimal)

            If (posicionDecimales <> -1) Then

                ' Counts the digits after the separator. In es-ES, 12.345 prints as "12,345"; the
                ' comma sits at index 2, so 6 - 1 - 2 = 3. With no separator the count stays 0.
                returnValue = dCadena.Length - 1 - posicionDecimales
                'y ya está
                If (returnValue < 0) Then
                    returnValue = 0
                End If

            End If

            Return returnValue
        Catch ex As Exception
            Throw
        End Try

    End Function

    ''' <summary>
    ''' Obtiene el número que corresponde a la cantidad de difgitos decimales 
    ''' que se tiene que representar, para una Cantidad de dinero concreta
    ''' </summary>
    ''' <returns>Número de dígitos que tiene que tener el dinero, segun la moneda</returns>
    Public Function DigitosDecimalesCount() As Int32
        Return Dinero.DigitosDecimalesCount(Me)
    End Function
#End Region

#Region "Math"

    Public Shared Operator ^(ByVal d1 As Dinero, ByVal d2 As Dinero) As Dinero
        Return Dinero.Pow(d1, d2)
    End Operator

    Public Shared Function Pow(ByVal d1 As Dinero, ByVal d2 As Dinero) As Dinero

        ' A zero base returns zero before the currency check, so 0 ^ 0 gives 0, in the culture of
        ' d1.
        If d1.IsZero() Then
            Return New Dinero(Decimal.Zero, d1.CultureInfo)
        End If

        ' A zero exponent gives one in the culture of d1, also before the currency check.
        If d2.IsZero() Then
            Return New Dinero(Decimal.One, d1.CultureInfo)
        End If

        Call Dinero.ComprobacionMismaMoneda(d1, d2)

        Dim val1 As Decimal = d1.ToDecimal()
        Dim val2 As Decimal = d2.ToDecimal()

        ' The power is taken in Double, so the result carries Double rounding. A negative base
        ' with a fractional exponent gives NaN, and a very large result gives infinity. Converting
        ' either one to Decimal throws OverflowException.
        Dim valorPotencia As Decimal = CType(Math.Pow(Convert.ToDouble(val1), Convert.ToDouble(val2)), _
                                             Decimal)

        ' As in the other operations, the result keeps d1's culture.
        Return New Dinero(valorPotencia, d1.CultureInfo)

    End Function

    Public Shared Function Negate(ByVal d As Dinero) As Dinero

        'Control de errores
        If (d.Valor = Decimal.Zero) Then
            Return New Dinero(Decimal.Zero, d.CultureInfo)
        End If

        ' Multiply wraps -1 in d's culture, and the product keeps d's culture.
        Return Dinero.Multiply(d, Decimal.MinusOne)
    End Function

    ''' <summary>
    ''' Niega una cantidad de dinero, la cantidad siempre esta en la actual moneda
    ''' </summary>
    ''' <param name="d"></param>
    ''' <returns></returns>
    Public Shared Operator -(ByVal d As Dinero) As Dinero
        Return Dinero.Negate(d)
    End Operator

    ''' <summary>
    ''' Devuelve el valor de la cantidad de dinero
    ''' dual a Decimal.Negate(Decimal)
    ''' </summary>
    ''' <param name="d">El número del dinero</param>
    ''' <returns>El valor del dinero</returns>
    Public Shared Operator +(ByVal d As Dinero) As Dinero
        Return Plus(d)
    End Operator

    ''' <summary>
    ''' Devuelve el valor de la cantidad de dinero
    ''' dual a Decimal.Negate(Decimal)
    ''' </summary>
    ''' <param name="d">El número del dinero</param>
    ''' <returns>El valor del dinero</returns>
    Public Shared Function Plus(ByVal d As Dinero) As Dinero
        Return New Dinero(d)
    End Function

    ''' <summary>
    ''' Devuelve la parte entera del dinero 
    ''' </summary>
    ''' <param name="d">Cantidad de dinero</param>
    ''' <returns>La parte entera del número</returns>
    Public Shared Function Truncate(ByVal d As Dinero) As Dinero
        ' Keeps only the whole part, toward zero: -3.75 gives -3 and 3.75 gives 3. The culture of
        ' d is kept.
        Return New Dinero(d.ValorParteEntera, d.CultureInfo)
    End Function

    ''' <summary>
    ''' Elimina la parte decimal de un número. Lo reduce a su parte entera
    ''' </summary>
    Public Sub Truncate()
        ' Changes only the variable it is called on, since Dinero is a value type. The whole part
        ' is kept.
        Me._ParteDecimal = 0
    End Sub


#End Region

#Region "Operaciones Boolenas"

    ''' <summary>
    ''' Evalua el valor del dinero si es mayor que otro dato de tipo dinero
    ''' </summary>
    ''' <param name="d1">el primer dato de dinero</param>
    ''' <param name="d2">el segundo <see cref="Dinero">Dinero</see></param>
    ''' <returns>True, si es mayor</returns>
    Public Shared Operator >(ByVal d1 As Dinero, ByVal d2 As Dinero) As Boolean
        Call _
            ComprobacionMismaMoneda(d1, d2)
        ' Checks the currency first, then compares Valor. So with two currency digits, 1.004 >
        ' 1.001 is False.
        Return (Decimal.Compare(d1.Valor, d2.Valor) > 0)
    End Operator

    ''' <summary>
    ''' Evalua el valor del dinero si es menor
    ''' </summary>
    ''' <param name="d1">el primer dato de dinero</param>
    ''' <param name="d2">el segundo <see cref="Dinero">Dinero</see></param>
    ''' <returns>True, si es menor</returns>
    Public Shared Operator <(ByVal d1 As Dinero, ByVal d2 As Dinero) As Boolean
        Call _
            ComprobacionMismaMoneda(d1, d2)
        ' Same rule as the greater-than operator: the currency check first, then the rounded
        ' Valor.
        Return (Decimal.Compare(d1.Valor, d2.Valor) < 0)
    End Operator

    ''' <summary>
    ''' Evalua el valor del dinero si es menor o igual
    ''' </summary>
    ''' <param name="d1">el primer dato de dinero</param>
    ''' <param name="d2">el segundo <see cref="Dinero">Dinero</see></param>
    ''' <returns>True, si es menor o igual</returns>
    Public Shared Operator <=(ByVal d1 As Dinero, ByVal d2 As Dinero) As Boolean
        Call _
            ComprobacionMismaMoneda(d1, d2)
        Return (Decimal.Compare(d1.Valor, d2.Valor) <= 0)
    End Operator

    ''' <summary>
    ''' Evalua el valor del dinero si es mayor o igual
    ''' </summary>
    ''' <param name="d1">el primer dato de dinero</param>
    ''' <param name="d2">el segundo <see cref="Dinero">Dinero</see></param>
    ''' <returns>True, si es mayor o igual</returns>
    Public Shared Operator >=(ByVal d1 As Dinero, ByVal d2 As Dinero) As Boolean
        Call _
            ComprobacionMismaMoneda(d1, d2)
        Return (Decimal.Compare(d1.Valor, d2.Valor) >= 0)
    End Operator

    ''' <summary>
    ''' Evalua el valor del dinero si es igual
    ''' </summary>
    ''' <param name="d1">El primer dato de dinero</param>
    ''' <param name="d2">El segundo <see cref="Dinero">Dinero</see></param>
    ''' <returns>True, si es igual</returns>
    Public Shared Operator =(ByVal d1 As Dinero, ByVal d2 As Dinero) As Boolean
        ' Returns False for different currencies instead of throwing, unlike <, >, <= and >=.
        Return Equals(d1, d2)
    End Operator

    ''' <summary>
    ''' Evalua el valor del dinero si no es igual
    ''' </summary>
    ''' <param name="d1">El primer dato de dinero</param>
    ''' <param name="d2">el segundo <see cref="Dinero">Dinero</see></param>
    ''' <returns>True, si no son iguales</returns>
    Public Shared Operator <>(ByVal d1 As Dinero, ByVal d2 As Dinero) As Boolean
        Return Not Equals(d1, d2)
    End Operator

#End Region

#Region "IClonable"
    Private Function Clone1() As Object Implements ICloneable.Clone
        Return Me.Clone()
    End Function
    ''' <summary>
    ''' Clona en un nuevo objeto, ya que una instrancia es de tipo valor
    ''' </summary>
    ''' <returns>Devuelve una copia del dato de tipo dinero</returns>
    Public Function Clone() As Dinero
        'Al ser un tipo valor, la asignación ya crea una copia completa
        ' Copying a structure copies its fields, so both copies share the same CultureInfo object.
        Return Me
    End Function

    ''' <summary>
    ''' Crea un nuevo dinero con el mismo valor y la misma cultura
    ''' </summary>
    ''' <returns>Un nuevo dinero idéntico</returns>
    Public Shadows Function MemberwiseClone() As Object
        ' Rebuilt from Valor, so digits past the currency's decimals are lost: 1.004 in es-ES
        ' clones as 1.00. Clone keeps every stored digit.
        Return New Dinero(Me.Valor, Me.CultureInfo)
    End Function

#End Region

#Region "IEquatable"

    Public Overloads Function Equals(ByVal d As Dinero) As Boolean Implements IEquatable(Of Dinero).Equals
        Return Dinero.Equals(Me, d)
    End Function

    ''' <summary>
    ''' Evalua el valor del dinero si es igual
    ''' </summary>
    ''' <param name="obj">El dato de <see cref="Dinero">Dinero</see></param>
    ''' <returns>True, si es igual, false, es cualquier otro supuesto</returns>
    Public Overrides Function Equals(ByVal obj As Object) As Boolean
        ' Only a boxed Dinero can be equal; Nothing or any other type gives False.
        If (obj Is Nothing OrElse obj.GetType() IsNot Me.GetType()) Then
            Return False
        End If

        Dim otro As Dinero = CType(obj, Dinero)
        Return Dinero.Equals(Me, otro)
    End Function


    ''' <summary>
    ''' Evalua el valor del dinero si es igual
    ''' </summary>
    ''' <param name="d1">El primer dato de dinero</param>
    ''' <param name="d2">El segundo <see cref="Dinero">Dinero</see></param>
    ''' <returns>True, si es igual, false, es cualquier otro supuesto</returns>
    Public Overloads Shared Function Equals(ByVal d1 As Dinero, ByVal d2 As Dinero) As Boolean
        ' Equal means the same ISO currency code and the same Valor at the currency's digits. So
        ' 1.004 and 1.001 in es-ES are equal, and two different cultures that share a currency can
        ' hold equal sums.
        Return (d1.MonedaIsoCurrencySymbol() = d2.MonedaIsoCurrencySymbol() AndAlso _
               Decimal.Compare(d1.Valor, d2.Valor) = 0)
    End Function

    ''' <summary>
    ''' Devuelva un posible valor de hash
    ''' </summary>
    ''' <returns>Un Int32 hash para este objeto.</returns>
    Public Overrides Function GetHashCode() As Int32
        ' Hashes the currency, not the culture, as Equals compares it: 1 € in es-ES and in fr-FR
        ' give the same hash code.
        Return Me.Valor.GetHashCode() Xor Me.MonedaIsoCurrencySymbol().GetHashCode()
    End Function


#End Region

#Region "IComparable"

    ''' <summary>
    ''' Comparas dos datos de tipo dinero, muy similar a la función Equals
    ''' </summary>
    ''' <param name="d1">El primer dato para la comparación</param>
    ''' <param name="d2">El segundo dato para la comparación</param>
    ''' <returns>A 32-bit entero con signo. Indica si es 0 si son iguales, 
    ''' mayor de 0 si [d1] es mayor que [d2] o menor que cero 
    ''' si [d1] es más pequeño que [d2] </returns>
    ''' <exception cref="InvalidOperationException">Cuando las dos cantidades de dinero
    ''' no estan devueltas en la misma moneda</exception> 
    Public Shared Function Compare(ByVal d1 As Dinero, ByVal d2 As Dinero) As Int32
        ' Different currencies throw InvalidOperationException before anything is compared.
        Call _
            ComprobacionMismaMoneda(d1, d2)

        '---------------------------------------------------
        'Si d1 es nulo, y d2 no es nulo d2 es mayo que d1
        'Puede ser -1
        '---------------------------------------------------
        If _
            (Object.ReferenceEquals(d1, Nothing) AndAlso _
             Not Object.ReferenceEquals(d2, Nothing)) Then
            Return -1
        End If

        '---------------------------------------------------
        'Si d2 es nulo, y d1 es nulo es mayor o igual que d1
        'Puede ser 0
        '---------------------------------------------------
        If _
            (Object.ReferenceEquals(d2, Nothing) AndAlso Object.ReferenceEquals(d1, Nothing)) Then
            Return 0
        End If

        '---------------------------------------------------
        'Puede ser cualquier número ya que es otro punto de
        'referencia
        '---------------------------------------------------
        If _
            (Not Object.ReferenceEquals(d1, Nothing) AndAlso Object.ReferenceEquals(d2, Nothing)) Then
            Return 1
        End If

        If (Object.ReferenceEquals(d2, d1)) Then
            Return 0
        End If

        '-----------------------------------------------------------------------
        ' Todo esto sólo si d2 y d2 no son nulos, más deben ser del mismo TIPO
        '-----------------------------------------------------------------------

        Dim returnValue As Int32
        ' Compares the unrounded values, unlike Equals and the relational operators. For 1.004 and
        ' 1.001 in es-ES, Compare gives 1 while = gives True.
        Dim val2 As Decimal = d2.ToDecimal(d2.CultureInfo)
        Dim val1 As Decimal = d1.ToDecimal(d1.CultureInfo)
        If (Decimal.Compare(val1, val2) < 0) Then returnValue = -1
        If (Decimal.Compare(val1, val2) = 0) Then returnValue = 0
        If (Decimal.Compare(val1, val2) > 0) Then returnValue = 1

        Return returnValue
    End Function

    ''' <summary>
    ''' Comparas dos datos de tipo dinero, en este caso, el actual clase, con 
    ''' el que se envía como pasarmo 
    ''' </summary>
    ''' <param name="obj">El dato de dinero para la comparación</param>
    ''' <returns>A 32-bit entero con signo. Indica si es 0 si son iguales, 
    ''' mayor de 0 si [d1] es mayor que [d2] o menor que cero 
    ''' si [d1] es más pequeño que [d2] </returns>
    ''' <exception cref="ArgumentException">Los objetos que se comparan, no son del mismo tipo.</exception>
    ''' <exception cref="InvalidOperationException">Cuando las dos cantidades de dinero
    ''' no estan devueltas en la misma moneda</exception> 
    Public Function CompareTo(ByVal obj As Object) As Int32 Implements IComparable.CompareTo
        ' Any other type raises ArgumentException.
        If (obj.GetType() IsNot Me.GetType()) Then
            Throw New ArgumentException("Los objetos a comparar no son del mismo tipo")
        End If

        Dim otro As Dinero = CType(obj, Dinero)
        Return Dinero.Compare(Me, otro)
    End Function

    ''' <summary>
    ''' Comparas dos datos de tipo dinero, muy similar a la función Equals
    ''' </summary>
    ''' <param name="other">El dato de dinero para la comparación</param>
    ''' <returns>A 32-bit entero con signo. Indica si es 0 si son iguales, 
    ''' mayor de 0 si Dinero es mayor que [d2] o menor que cero 
    ''' si [d1] es más pequeño que [d2] </returns>
    ''' <exception cref="InvalidOperationException">Cuando las dos cantidades de dinero
    ''' no estan devueltas en la misma moneda</exception> 
    Public Function CompareTo(ByVal other As Dinero) As Int32 Implements IComparable(Of Dinero).CompareTo
        Return Dinero.Compare(Me, other)
    End Function

#End Region

#Region "Parse"

    Public Shared Function Parse(ByVal s As String) As Dinero
        Try
            ' Cleans the text against the thread's current number format. Decimal.Parse then reads
            ' it with that same culture, and the result is bound to that culture.
            s = CorregirCadenaConNumeroToCulturaEspañola(s)

            'Aqui controlo que solo tenga hasta 9 decimales, y 
            'si es más lo trunco
            s = LimitarNueveDecimales(s)

            Dim convertidoADecimal As Decimal = Decimal.Parse(s)
            Return New Dinero(convertidoADecimal)
        Catch ex As Exception
            Throw
        End Try
    End Function

    Public Shared Function Parse(ByVal s As String, _
                                 ByVal style As System.Globalization.NumberStyles) As Dinero
        Try
            Dim convertidoADecimal As Decimal = Decimal.Parse(s, style)
            Return New Dinero(convertidoADecimal)
        Catch ex As Exception
            Throw
        End Try
    End Function

    Public Shared Function Parse(ByVal s As String, ByVal provider As IFormatProvider) As Dinero
        Try
            Dim convertidoADecimal As Decimal = Decimal.Parse(s, provider)
            ' These overloads skip the text cleaning and the nine-decimal cut. FromDecimal still
            ' drops digits past nine decimals and rejects values outside the Int64 range. The
            ' result takes the thread's current culture, whatever provider read the text.
            Return New Dinero(convertidoADecimal)
        Catch ex As Exception
            Throw
        End Try
    End Function

    Public Shared Function Parse(ByVal s As String, ByVal style As System.Globalization.NumberStyles, ByVal provider As IFormatProvider) As Dinero
        Try
            Dim convertidoADecimal As Decimal = Decimal.Parse(s, style, provider)
            Return New Dinero(convertidoADecimal)
        Catch ex As Exception
            Throw
        End Try
    End Function


    ''' <summary>
    ''' Cuts the text after the ninth digit that follows the current currency decimal separator, so
    ''' extra digits are dropped, not rounded. Only the first character of the separator is searched
    ''' for. A separator at index 0 is left alone; the cleaning step has already put a zero before
    ''' it.
    ''' </summary>
    Private Shared Function LimitarNueveDecimales(ByVal s As String) As String

        'Buscaremos la posición del separador de decimales
        Dim separadorDeDecimal As Char = _
            CType(System.Globalization.NumberFormatInfo.CurrentInfo.CurrencyDecimalSeparator, Char)

        Dim posicionDelSeparador As Int32 = 0

        ' Obtenemos la posición en la cadena del separador
        posicionDelSeparador = s.IndexOf(separadorDeDecimal)

        '-------------------------------------------------------------------------------
        ' El número de decimales está limitado a nueve, y el separador tiene que existir
        ' y no puede estar como primer carácter.
        '-------------------------------------------------------------------------------

        If (posicionDelSeparador > 0 AndAlso _
           s.Length - posicionDelSeparador > 9) Then

            ' Keeps the separator and nine digits. "1,1234567891" has its separator at index 1, so
            ' the new length is 1 + 9 + 1 = 11 and the text becomes "1,123456789". Text with
            ' exactly nine decimals keeps its full length.
            Dim nuevaLongitud As Int32 = posicionDelSeparador + 9 + 1

            s = s.Substring(0, nuevaLongitud)

        End If

        Return s

    End Function

    ''' <summary>
    ''' Rewrites a number typed in either comma-decimal or point-decimal style into the thread's
    ''' current number format, and rejects text with doubled separators, inner spaces, several signs
    ''' or letters. Each sign and separator is taken as its first character only.
    ''' </summary>
    Private Shared Function CorregirCadenaConNumeroToCulturaEspañola(ByVal s As String) As String

        'Tengo que traduccirla a importe en la moneda española 
        'Cuidao
        Dim positiveSign As Char = _
            CType(System.Globalization.NumberFormatInfo.CurrentInfo.PositiveSign, Char)
        Dim negativeSign As Char = _
CType(System.Globalization.NumberFormatInfo.CurrentInfo.NegativeSign, Char)

        Dim separadorDeDecimal As Char = _
            CType(System.Globalization.NumberFormatInfo.CurrentInfo.CurrencyDecimalSeparator, Char)
        Dim separadorDeGrupos As Char = _
            CType(System.Globalization.NumberFormatInfo.CurrentInfo.CurrencyGroupSeparator, Char)


        'Miro a ver si no esta vacia
        'Si está vacía lo pongo a cero
        If _
            (String.IsNullOrEmpty(s)) Then
            ' Empty or Nothing text parses as zero.
            s = "0"
        End If

        'Si el separador de decimales esta a la primera posición le pongo un cero
        'al ppriincipio  ( ,0
        'Esto seria raro en España, pero seguramente en otra cultura no
        If s.IndexOf(separadorDeDecimal) = 0 Then
            ' A leading separator gets a zero, so ",5" becomes "0,5".
            s = "0" & s
        End If

        ' ' Puede empezar por signo seguido del separador de decimales [ +, ]
        ' ' en ese caso se mete un 0 detrás del signo
        If _
            s.IndexOf(positiveSign & separadorDeDecimal, StringComparison.OrdinalIgnoreCase) = 0 Then
            s = positiveSign & "0" & s.Substring(1, s.Length - 1)
        End If
        If _
            s.IndexOf(negativeSign & separadorDeDecimal, StringComparison.OrdinalIgnoreCase) = 0 Then
            s = negativeSign & "0" & s.Substring(1, s.Length - 1)
        End If

        ' '' No se permiten dos separadores de grupos seguidos
        If s.IndexOf(separadorDeGrupos & separadorDeGrupos, StringComparison.OrdinalIgnoreCase) <> -1 Then

            ' Two group separators together, as in "1..000" under es-ES, raise FormatException.
            Dim stringBuilder As New System.Text.StringBuilder
            With stringBuilder
                .Append("La cadena con el número["
                        )
                .Append(s)
                .Append("] contiene un carácter prohibido ["
                        )
                .Append(separadorDeGrupos)
                .Append(separadorDeGrupos)
                .Append("]")
            End With
            'Lanzo la excepción
            Throw New FormatException(stringBuilder.ToString())

        End If
        ' '' No se permiten dos separadores de decimales seguidos
        If s.IndexOf(separadorDeDecimal & separadorDeDecimal, StringComparison.OrdinalIgnoreCase) <> -1 Then
            ' Two decimal separators together raise FormatException as well.
            Dim stringBuilder As New System.Text.StringBuilder
            With stringBuilder
                .Append("La cadena con el número["
                        )
                .Append(s)
                .Append("] contiene un carácter prohibido ["
                        )
                .Append(separadorDeDecimal)
                .Append(separadorDeDecimal)
                .Append("]")
            End With
            'Lanzo la excepción
            Throw New FormatException(stringBuilder.ToString())

        End If

        ' ' Posibles espacios al comienzo, o al final
        s = s.Trim()

        ' ' Tengo que buscar los [ posibles ] espacios que pueda haber en la cadena
        ' ' no se permiten espacios
        If s.IndexOf(" ", 0, StringComparison.OrdinalIgnoreCase) <> -1 Then

            ' The text was trimmed first, so only a space inside the number raises
            ' FormatException: " 1 000" fails while " 1000 " passes.
            Dim stringBuilder As New System.Text.StringBuilder
            With stringBuilder
                .Append("La cadena con el número["
                        )
                .Append(s)
                .Append("] contiene un carácter prohibido ["
                        )
                .Append("Un Espacio")
                .Append("]")
            End With
            'Lanzo la excepción
            Throw New FormatException(stringBuilder.ToString())

        End If

        'Compruebo si el signo es positivo o negativo
        'Miro Si Tiene signo Negative o Positive
        Dim caracterLeido As Char ' recorro la cadena, para ver cosas
        ' Counts both signs anywhere in the text. More than one, as in "--5" or "+-5", raises
        ' ArgumentException rather than FormatException.
        Dim contadorSignos As Int32 = 0
        For Each caracterLeido In s
            If (caracterLeido = positiveSign) Then
                contadorSignos += 1
            End If
            If (caracterLeido = negativeSign) Then
                contadorSignos += 1
            End If
        Next
        ' '' No podemos tener más de un signo, es erroneo y rarisimo
        If contadorSignos > 1 Then

            Dim stringBuilder As New System.Text.StringBuilder
            With stringBuilder
                .Append("La cadena con el número["
                        )
                .Append(s)
                .Append("] contiene un carácter prohibido ["
                        )
                .Append(positiveSign)
                .Append("/")
                .Append(negativeSign)
                .Append("] no esta permitido mas de un signo")
            End With
            'Lanzo la excepción
            Throw New ArgumentException(stringBuilder.ToString())
        End If

        'Compruebo si el signo es positivo o negativo
        If ((contadorSignos = 1) AndAlso s.IndexOf(positiveSign, 0) <> -1 AndAlso _
            s.IndexOf(negativeSign, 0) <> -1) Then
            Throw New FormatException("Los signos + y - tienen que estar al primnicipo de la cadena")
        End If


        'Compruebo si hay algún carácter alfabético, e incluso podria ser todo alfabético 
        Dim caracter As Char ' recorro la cadena, para ver cosas
        For Each caracter In s
            If (caracter = positiveSign) Then
                contadorSignos += 1
            End If
            If (caracter = negativeSign) Then
                contadorSignos += 1
            End If
            ' Letters raise ArgumentException, so currency codes and exponent forms such as "1E5"
            ' are refused. Symbols such as "€" are not letters, so they pass through to
            ' Decimal.Parse.
            If (Char.IsLetter(caracter)) Then

                Dim stringBuilder As New System.Text.StringBuilder
                With stringBuilder
                    .Append("La cadena con el número["
                            )
                    .Append(s)
                    .Append("] contiene un carácter prohibido ["
                            )
                    .Append(caracter)
                    .Append("] no estan permitidos los caracteres alfabéticos (solo digitos)")
                End With
                'Lanzo la excepción
                Throw New ArgumentException(stringBuilder.ToString())

            End If
        Next


        'Aquí hago la corrección de comas y puntos

        ' ' Si la cadena es Separador de decimales == "," separador de grupos=Punto 
        ' ' Tengo que comprobar supuestos como, [[15.449.653,23]]contiene más de uno
        Dim contadorComas As Int32 = 0
        Dim contadorPuntos As Int32 = 0
        Dim letra As Char
        ' The separator swapping applies only when the current culture writes money with "," for
        ' decimals and "." for groups, as es-ES does. Every other culture skips it.
        If _
            (System.Globalization.CultureInfo.CurrentCulture.NumberFormat.CurrencyDecimalSeparator = ",") AndAlso _
            (System.Globalization.CultureInfo.CurrentCulture.NumberFormat.CurrencyGroupSeparator = ".") Then
            ' The counts are taken once, before any swap, so at most one of the three swaps below
            ' runs.
            For Each letra In s
                If (letra = ","c) Then
                    contadorComas += 1
                End If
                If (letra = "."c) Then
                    contadorPuntos += 1
                End If
            Next

            'Si hay más de una coma, tengo que hacer la corrección de 15,449,653.23 => 15.449.653,23
            If ((contadorPuntos <= 1) AndAlso _
    (contadorComas > 1)) Then
                ' Swaps commas and points through "A", which cannot already be in the text because
                ' letters were rejected above. For example, "15,449,653.23" becomes
                ' "15.449.653,23".
                s = s.Replace(","c, "A"c)
                s = s.Replace("."c, ","c)
                s = s.Replace("A"c, "."c)
            End If

            ' ' Si hay un punto y una coma, y la coma va delante del punto
            ' ' tengo que intercambiarlos
            If ((contadorPuntos = 1) AndAlso _
    (contadorComas = 1)) Then

                'Me tienen que ir delante los puntos y detrás las comas
                Dim posicionDeLaComa As Int32 = 0
                Dim posicionDelPunto As Int32 = 0

                posicionDelPunto = s.IndexOf("."c, 0)
                posicionDeLaComa = s.IndexOf(","c, 0)

                'Si el primer punto está detrás de la coma debo hacer el cambio
                If (posicionDelPunto > posicionDeLaComa) Then
                    ' A lone comma before a lone point is read as point-decimal style, so
                    ' "1,234.5" becomes "1.234,5". Text such as "1.234,5" is left as it is.
                    s = s.Replace(","c, "A"c)
                    s = s.Replace("."c, ","c)
                    s = s.Replace("A"c, "."c)
                End If

            End If
            'Si sólo hay un punto y ninguna coma, el punto es el separador decimal
            If _
                ((contadorPuntos = 1) AndAlso (contadorComas = 0)) Then
                ' A single point with no comma is taken as the decimal separator. So "12.5"
                ' becomes "12,5", and "1.234" is read as one point two three four, not as a
                ' thousand.
                s = s.Replace(","c, "A"c)
                s = s.Replace("."c, ","c)
                s = s.Replace("A"c, "."c)
            End If

        End If

        Return s
    End Function


#End Region

#Region "Partes entera y decimal"

    ''' <summary>
    ''' Guarda la parte entera y la parte decimal de un valor decimal
    ''' </summary>
    ''' <param name="value">El valor que se va a guardar</param>
    Private Sub FromDecimal(ByVal value As Decimal)
        ' Fills both fields from one value. The range check throws before either field changes.
        Me._ParteEntera = ObtenerParteEnteraDelNumero(value)
        Me._ParteDecimal = ObtenerParteDecimalDelNumero(value)
    End Sub

    ''' <summary>
    ''' Obtiene la parte entera de un valor decimal, sin redondear
    ''' </summary>
    ''' <param name="value">El valor del que se saca la parte entera</param>
    ''' <returns>La parte entera</returns>
    Private Shared Function ObtenerParteEnteraDelNumero(ByVal value As Decimal) As Int64
        Try
            Call ComprobacionValorDecimal(value)

            Dim returnValue As Int64 = 0

            If (value < Decimal.Zero) Then
                ' Ceiling for negatives and Floor for positives both truncate toward zero, so
                ' -3.75 gives -3 and 3.75 gives 3. The value is already known to be integral and
                ' in range, so Convert.ToInt64 cannot round or overflow.
                returnValue = Convert.ToInt64(Math.Ceiling(value))
            End If
            If (value = Decimal.Zero) Then
                returnValue = 0
            End If
            If (value > Decimal.Zero) Then
                returnValue = Convert.ToInt64(Math.Floor(value))
            End If

            Return returnValue
        Catch ex As Exception
            Throw
        End Try
    End Function

    ''' <summary>
    ''' Obtiene la parte decimal de un valor decimal, como un entero
    ''' de nueve dígitos
    ''' </summary>
    ''' <param name="value">El valor del que se saca la parte decimal</param>
    ''' <returns>La parte decimal multiplicada por mil millones</returns>
    Private Shared Function ObtenerParteDecimalDelNumero(ByVal value As Decimal) As Int32
        Try
            Call ComprobacionValorDecimal(value)

            Dim parteDecimal As Decimal
            Dim parteEntera As Int64 = 0
            parteDecimal = Nothing
            Dim returnValue As Int32 = 0

            If (value <> Decimal.Zero) Then
                parteEntera = ObtenerParteEnteraDelNumero(value)
                ' Subtracting the whole part leaves the signed fraction. The next step keeps only
                ' its size: -3.7500000019 leaves 0.7500000019.
                parteDecimal = value - parteEntera
                parteDecimal = Math.Abs(parteDecimal)
                If (parteDecimal > Decimal.Zero) Then
                    parteDecimal = parteDecimal * _UNO_SEGUIDO_NUEVE_CEROS
                End If
                ' Floor drops every digit past the ninth: 750000001.9 becomes 750000001. The
                ' result is below 10^9, so it fits Int32.
                returnValue = Convert.ToInt32(Math.Floor(parteDecimal))
                ' With no whole part to carry the sign, the fraction keeps it: -0.5 gives -500000000.
                If (parteEntera = 0 AndAlso value < Decimal.Zero) Then
                    returnValue = -returnValue
                End If
            End If

            Return returnValue
        Catch ex As Exception
            Throw
        End Try
    End Function

    ''' <summary>
    ''' Guarda un valor entero, sin parte decimal
    ''' </summary>
    ''' <param name="value">El valor que se va a guardar</param>
    Private Sub FromLong(ByVal value As Int64)
        ' Goes through the private setter, and clears the fraction so no earlier digits survive.
        Me.ValorParteEntera = value
        Me._ParteDecimal = 0
    End Sub

#End Region

#Region "From ToXXXX"

    ''' <summary>
    ''' Convierte el valor de un dinero a un Valor decimal.
    ''' </summary>
    ''' <param name="value">El objeto Dinero para conertir.</param>
    ''' <returns>Un valor decimal, positivo o negativo.</returns>
    Public Shared Narrowing Operator CType(ByVal value As Dinero) As Decimal
        ' This is narrowing, so it needs an explicit CType. It returns the rounded Valor: 1.005 in
        ' es-ES gives 1.00 by the to-even rule, while ToDecimal gives the stored 1.005.
        Return value.Valor
    End Operator

    ''' <summary>
    ''' convierte una cantidad de dinero en un un valor entero sin signo de 8 bits
    ''' </summary>
    ''' <param name="value">cantidad a convertir</param>
    ''' <returns>Un valor entero de 8 bits sin signo (Byte)</returns>
    Public Shared Narrowing Operator CType(ByVal value As Dinero) As Byte
        ' VB's CType from Decimal to an integer type rounds to even and throws OverflowException
        ' out of range. Since Valor is already rounded to the currency's digits, 2.5 gives 2, 3.5
        ' gives 4 and 256 throws.
        Return CType(value.Valor, Byte)
    End Operator

    ''' <summary>
    ''' Convierte un dto a un Char, no esta soportada esta conversión
    ''' </summary>
    ''' <param name="value">el dinero</param>
    ''' <exception cref="InvalidCastException">Esta conversion no esta soportada</exception>
    Public Shared Narrowing Operator CType(ByVal value As Dinero) As Char
        Throw New InvalidCastException("Esta conversion no es posible")
    End Operator

    ''' <summary>
    ''' Convierte un dto a un System.DateTime, no esta soportada esta conversión
    ''' </summary>
    ''' <param name="value">el dinero</param>
    ''' <exception cref="InvalidCastException">Esta conversion no esta soportada</exception>
    Public Shared Narrowing Operator CType(ByVal value As Dinero) As Date
        Throw New InvalidCastException("Esta conversion no es posible")
    End Operator

    ''' <summary>
    ''' Convierte un dinero a un valor doble precisión de punto flotante.
    ''' </summary>
    ''' <param name="value">La cantidad que se va a convertir.</param>
    ''' <returns>Un valor doble precisión de punto flotante que representa el valor de la cantidad de dinero convertido.</returns>
    Public Shared Narrowing Operator CType(ByVal value As Dinero) As Double
        Return CType(value.Valor, Double)
    End Operator

    ''' <summary>
    ''' Convierte un dinero a un valor de entero de 16 bits con signo.
    ''' </summary>
    ''' <param name="value">La cantidad que se va a convertir.</param>
    ''' <returns>A un entero con signo (Int16)</returns>
    Public Shared Narrowing Operator CType(ByVal value As Dinero) As Short
        Return CType(value.Valor, Int16)
    End Operator

    ''' <summary>
    ''' Convierte un dinero a un valor de entero de 32 bits con signo.
    ''' </summary>
    ''' <param name="value">La cantidad que se va a convertir.</param>
    ''' <returns>A un entero con signo (Int32)</returns>
    Public Shared Narrowing Operator CType(ByVal value As Dinero) As Integer
        Return CType(value.Valor, Int32)
    End Operator

    ''' <summary>
    ''' Convierte un dinero a un valor de entero de 64 bits con signo.
    ''' </summary>
    ''' <param name="value">La cantidad que se va a convertir.</param>
    ''' <returns>A un entero con signo (Int64)</returns>
    Public Shared Narrowing Operator CType(ByVal value As Dinero) As Long
        Return CType(value.Valor, Int64)
    End Operator

    ''' <summary>
    ''' Convierte un dinero a un valor de entero de 8 bits con signo.
    ''' </summary>
    ''' <param name="value">La cantidad que se va a convertir.</param>
    ''' <returns>A un entero con signo (SByte)</returns>
    <CLSCompliant(False)> _
    Public Shared Narrowing Operator CType(ByVal value As Dinero) As SByte
        Return CType(value.Valor, SByte)
    End Operator

    ''' <summary>
    ''' Convierte un dinero a un valor de punto flotante de simple precisión.
    ''' </summary>
    ''' <param name="value">La cantidad que se va a convertir.</param>
    ''' <returns>Un valor de punto flotante (Single)</returns>
    Public Shared Narrowing Operator CType(ByVal value As Dinero) As Single
        Return CType(value.Valor, Single)
    End Operator

    ''' <summary>
    ''' Convierte un dinero a un valor de entero de 16 bits sin signo.
    ''' </summary>
    ''' <param name="value">La cantidad que se va a convertir.</param>
    ''' <returns>A un entero sin signo (UInt16)</returns>
    <CLSCompliant(False)> _
    Public Shared Narrowing Operator CType(ByVal value As Dinero) As UInt16
        Return CType(value.Valor, UInt16)
    End Operator

    ''' <summary>
    ''' Convierte un dinero a un valor de entero de 32 bits sin signo.
    ''' </summary>
    ''' <param name="value">La cantidad que se va a convertir.</param>
    ''' <returns>A un entero sin signo (UInt32)</returns>
    <CLSCompliant(False)> _
    Public Shared Narrowing Operator CType(ByVal value As Dinero) As UInt32
        Return CType(value.Valor, UInt32)
    End Operator

    ''' <summary>
    ''' Convierte un dinero a un valor de entero de 64 bits sin signo.
    ''' </summary>
    ''' <param name="value">La cantidad que se va a convertir.</param>
    ''' <returns>A un entero sin signo (UInt64)</returns>
    <CLSCompliant(False)> _
    Public Shared Narrowing Operator CType(ByVal value As Dinero) As UInt64
        Return CType(value.Valor, UInt64)
    End Operator

    ''' <summary>
    ''' Convierte un valor double en un valor de tipo dinero.
    ''' <example>Cuando utilice un valor float, pues este 
    ''' puede ser que este redondeado y trunque algo 
    ''' fundamental cuando se trata de dinero. Siempre
    ''' se recomienda trabajar con los números decimal</example>
    ''' </summary>
    ''' <param name="value">La cantidad que se va a convertir.</param>
    ''' <remarks>Recordar que las cantidades monetarias no pueden tener
    ''' una representacion por punto flotante, </remarks>
    ''' <exception cref="InvalidCastException">No se puede hacer esta conversion</exception>
    Public Shared Narrowing Operator CType(ByVal value As Double) As Dinero
        ' Floating-point values are refused outright with InvalidCastException, so callers must go
        ' through Decimal. Being narrowing, this runs only on an explicit CType.
        Using sw As New System.IO.StringWriter(System.Globalization.CultureInfo.CurrentCulture)
            sw.WriteLine("Estructura Dinero")
            sw.WriteLine("El valor de punto flotante [System.Double][" & value & "] no puede ")
            sw.WriteLine("ser una cantidad de dinero por problemas de redondeo de cantidades ")
            sw.WriteLine("Utiliza en su lugar un valor numerico de tipo [System.Decimal] ")
            sw.Flush()
            Throw New InvalidCastException(sw.ToString())
        End Using
    End Operator

    ''' <summary>
    ''' Convierte un valor single en un valor de tipo dinero.
    ''' <example>Cuando utilice un valor float, pues este 
    ''' puede ser que este redondeado y trunque algo 
    ''' fundamental cuando se trata de dinero. Siempre
    ''' se recomienda trabajar con los números decimal</example>
    ''' </summary>
    ''' <param name="value">La cantidad que se va a convertir.</param>
    ''' <remarks>Recordar que las cantidades monetarias no pueden tener
    ''' una representacion por punto flotante, </remarks>
    ''' <exception cref="InvalidCastException">No se puede hacer esta conversion</exception>
    Public Shared Narrowing Operator CType(ByVal value As Single) As Dinero
        Using sw As New System.IO.StringWriter(System.Globalization.CultureInfo.CurrentCulture)
            sw.WriteLine("Estructura Dinero")
            sw.WriteLine("El valor de punto flotante [System.Single][" & value & "] no puede ")
            sw.WriteLine("ser una cantidad de dinero por problemas de redondeo de cantidades ")
            sw.WriteLine("Utiliza en su lugar un valor numerico de tipo [System.Decimal] ")
            sw.Flush()
            Throw New InvalidCastException(sw.ToString())
        End Using
    End Operator

    ''' <summary>
    ''' Convierte un valor lógico en una cantidad de dinero.
    ''' </summary>
    ''' <param name="value">El valor lógico que se va a convertir</param>
    ''' <returns>Una cantidad (Dinero) 0 o 1</returns>
    Public Shared Narrowing Operator CType(ByVal value As Boolean) As Dinero
        ' Si es false, tiene un cero
        Dim d As Dinero = Dinero.Zero

        ' Si es true tiene, un 1
        If (value) Then
            ' The private setter is reachable inside the structure. True gives 1 and False gives
            ' 0, both in the thread's current culture.
            d.ValorParteEntera = 1
        End If

        Return d
    End Operator

    ''' <summary>
    ''' Convierte un valor byte en una cantidad de dinero.
    ''' </summary>
    ''' <param name="value">El byte que se va a convertir</param>
    ''' <returns>La cantidad de dinero</returns>
    ''' <remarks>Se supone valores positivos</remarks>
    Public Shared Widening Operator CType(ByVal value As Byte) As Dinero
        Dim d As Dinero = Dinero.Zero
        ' A Byte cannot be negative, so it goes straight into the whole part, in the thread's
        ' current culture.
        d.ValorParteEntera = value
        Return d
    End Operator

    ''' <summary>
    ''' Convierte un char a dinero, no está soportado
    ''' </summary>
    ''' <param name="value">El char que se va a convertir</param>
    ''' <exception cref="InvalidCastException">No se puede hacer esta conversion</exception>
    Public Shared Narrowing Operator CType(ByVal value As Char) As Dinero
        Using sw As New System.IO.StringWriter(System.Globalization.CultureInfo.CurrentCulture)
            sw.WriteLine("Estructura Dinero")
            sw.WriteLine("Un valor[Char][" & value & "] no puede ")
            sw.WriteLine("ser transformado en una cantidad de dinero")
            sw.WriteLine("Utiliza en su lugar un valor numerico de tipo [System.Decimal] ")
            sw.Flush()
            Throw New InvalidCastException(sw.ToString())
        End Using
    End Operator

    ''' <summary>
    ''' Convierte un valor a dinero, no está soportado
    ''' </summary>
    ''' <param name="value">El datea que no es soportada</param>
    ''' <remarks>No se acepta fecha a dinero, por motivos
    ''' obvios</remarks>
    Public Shared Narrowing Operator CType(ByVal value As Date) As Dinero
        Using sw As New System.IO.StringWriter(System.Globalization.CultureInfo.CurrentCulture)
            sw.WriteLine("Estructura Dinero")
            sw.WriteLine("Un valor[Date], [" & value & "] no puede ")
            sw.WriteLine("ser transformado en una cantidad de dinero")
            sw.WriteLine("Utiliza en su lugar un valor numerico de tipo [System.Decimal] ")
            sw.Flush()
            Throw New InvalidCastException(sw.ToString())
        End Using
    End Operator

    ''' <summary>
    ''' Convierte un valor de tipo Int16  en un valor de tipo dinero.
    ''' </summary>
    ''' <param name="value">El valor de tipo Short (Int16) que se va a convertir.</param>
    ''' <returns>El valor de tipo dinero</returns>
    Public Shared Widening Operator CType(ByVal value As Int16) As Dinero
        ' Widening, so any Int16 becomes a Dinero implicitly, in the thread's current culture.
        Return New Dinero(value, Globalization.CultureInfo.CurrentCulture)
    End Operator

    ''' <summary>
    ''' Convierte un valor de tipo Int32  en un valor de tipo Dinero.
    ''' </summary>
    ''' <param name="value">El valor de tipo Int32 que se va a convertir.</param>
    ''' <returns>El valor de tipo dinero</returns>
    Public Shared Widening Operator CType(ByVal value As Int32) As Dinero
        Return New Dinero(value, Globalization.CultureInfo.CurrentCulture)
    End Operator

    ''' <summary>
    ''' Convierte un valor de tipo Int64  en un valor de tipo dinero.
    ''' </summary>
    ''' <param name="value">El valor de tipo Int64 que se va a convertir.</param>
    ''' <returns>El valor de tipo dinero</returns>
    Public Shared Widening Operator CType(ByVal value As Int64) As Dinero
        Return New Dinero(value, Globalization.CultureInfo.CurrentCulture)
    End Operator

    ''' <summary>
    ''' Convierte un valor de tipo Decimal en un valor de tipo Dinero.
    ''' </summary>
    ''' <param name="value">El valor de tipo Decimal que se va a convertir.</param>
    ''' <returns>El valor de tipo dinero</returns>
    Public Shared Widening Operator CType(ByVal value As Decimal) As Dinero
        ' This operator is widening yet can throw. A value outside the Int64 range raises
        ' ArgumentOutOfRangeException, and digits past the ninth decimal are dropped, so
        ' 0.1234567899 becomes 0.123456789. The result takes the thread's current culture.
        Return New Dinero(value, Globalization.CultureInfo.CurrentCulture)
    End Operator

    ''' <summary>
    ''' Convierte un valor de tipo SBYTE en un valor de tipo Dinero.
    ''' </summary>
    ''' <param name="value">El valor de tipo SBYTE que se va a convertir.</param>
    ''' <returns>El valor de tipo dinero</returns>
    <CLSCompliant(False)> _
    Public Shared Widening Operator CType(ByVal value As SByte) As Dinero
        Return New Dinero(value, Globalization.CultureInfo.CurrentCulture)
    End Operator

    ''' <summary>
    ''' Convierte un valor de tipo UInt16 en un valor de tipo Dinero.
    ''' </summary>
    ''' <param name="value">El valor de tipo UInt16 que se va a convertir.</param>
    ''' <returns>El valor de tipo dinero</returns>
    <CLSCompliant(False)> _
    Public Shared Widening Operator CType(ByVal value As UInt16) As Dinero
        Return New Dinero(value, Globalization.CultureInfo.CurrentCulture)
    End Operator

    ''' <summary>
    ''' Convierte un valor de tipo UInt32 en un valor de tipo Dinero.
    ''' </summary>
    ''' <param name="value">El valor de tipo UInt32 que se va a convertir.</param>
    ''' <returns>El valor de tipo dinero</returns>
    <CLSCompliant(False)> _
    Public Shared Widening Operator CType(ByVal value As UInt32) As Dinero
        Return New Dinero(value, Globalization.CultureInfo.CurrentCulture)
    End Operator

    ''' <summary>
    ''' Convierte un valor de tipo UInt64 en un valor de tipo Dinero.
    ''' </summary>
    ''' <param name="value">El valor de tipo UInt64 que se va a convertir.</param>
    ''' <returns>El valor de tipo dinero</returns>
    <CLSCompliant(False)> _
    Public Shared Widening Operator CType(ByVal value As UInt64) As Dinero
        ' Under VB's default overflow checking, values above Int64.MaxValue throw
        ' OverflowException in the cast to Int64, even though this operator is widening.
        Return New Dinero(CType(value, Int64), Globalization.CultureInfo.CurrentCulture)
    End Operator

#End Region

#Region "ToString"

    ''' <summary>
    ''' Convierte el valor de la cantidad de dinero a su forma
    ''' equivalente de cadena.
    ''' </summary>
    ''' <returns>La representación en forma de cadena del valor actual de
    ''' la estructura del dinero, tomando como formato el proporcionado por 
    ''' la estructura, de igual forma que [{0:C}]</returns>
    Public Overrides Function ToString() As String
        ' A structure made without a constructor, or one that has been disposed, has no culture,
        ' so the thread's culture formats it.
        If (Me.CultureInfo Is Nothing) Then
            Return String.Format(System.Globalization.CultureInfo.CurrentCulture, "{0:C}", Me.ValorSinRedondear)
        End If
        ' The "C" format shows the currency's decimal digits. On .NET Framework, formatting rounds
        ' midpoints away from zero, so 1.005 shows as 1,01 € in es-ES even though Valor gives
        ' 1.00.
        Return _
            String.Format(Me.CultureInfo, "{0:C}", Me.ValorSinRedondear)
    End Function

    ''' <summary>
    ''' Convierte el valor de la cantidad de dinero a su forma
    ''' equivalente de cadena indicando el formato indicado 
    ''' en el parámetro 
    ''' </summary>
    ''' <returns>La representación en forma de cadena del valor actual de
    ''' la estructura del dinero</returns>
    ''' <exception cref="System.FormatException">El 
    ''' formato de [format] no es reconocido.</exception>
    Public Overloads Function ToString(ByVal format As String) As String
        If (System.String.IsNullOrEmpty(format)) Then
            ' format is a composite format string such as "{0:N2}", or a bare specifier such as
            ' "N2". The value's own culture is used, as in ToString().
            format = "{0:C}"
        ElseIf (format.IndexOf("{"c) < 0) Then
            format = "{0:" & format & "}"
        End If
        Return String.Format(Me.CultureInfo, format, Me.ValorSinRedondear)
    End Function

    ''' <summary>
    ''' Convierte el valor de la cantidad de dinero a su forma
    ''' equivalente de cadena indicando el formato indicado 
    ''' en el parámetro 
    ''' </summary>
    ''' <param name="format">Formato de tipo cadena de caracteres </param>
    ''' <param name="provider">Objeto, que puede ser de tipo 
    ''' CultureInfo o NumberFormatInfo</param>
    ''' <returns>La representación en forma de cadena del valor actual de
    ''' la estructura del dinero</returns>
    ''' <exception cref="System.FormatException">El 
    ''' formato de [format] no es reconocido.</exception>
    Public Overloads Function ToString( _
         ByVal format As String, _
         ByVal provider As IFormatProvider _
         ) As String Implements IFormattable.ToString
        If (System.String.IsNullOrEmpty(format)) Then
            format = "{0:C}"
        ElseIf (format.IndexOf("{"c) < 0) Then
            format = "{0:" & format & "}"
        End If
        ' Follows the same format rule as the overload above. A Nothing provider falls
        ' back to the thread's culture.
        Return String.Format(provider, format, Me.ValorSinRedondear)
    End Function

#End Region

#Region "Conversiones"

    ''
    '' Summary:
    ''     Returns the System.TypeCode for the value of this instance.
    ''
    '' Returns:
    ''     The enumerated constant that is the System.TypeCode for the class or value
    ''     type that implements this interface.
    ''
    Public Function GetTypeCode() As TypeCode Implements IConvertible.GetTypeCode
        ' TypeCode.Object makes Convert.ChangeType go through ToType instead of treating the value
        ' as a Decimal.
        Return TypeCode.Object
    End Function

    ''
    '' Summary:
    ''     Converts the value of the current instance to its equivalent Boolean value
    '' using
    ''     the specified culture-specific formatting information.
    ''
    '' Returns:
    ''     true if the value of the current instance is nonzero; otherwise, false.
    '' <param name="provider">
    ''    An object that supplies culture-specific formatting information about this instance.
    '' </param>
    Public Function ToBoolean(ByVal provider As System.IFormatProvider) As Boolean Implements IConvertible.ToBoolean

        Dim returnValue As Boolean = False

        ' Reads Valor, so 0.004 with two currency digits converts to False.
        If (Me.Valor <> Decimal.Zero) Then
            returnValue = True
        End If
        Return returnValue
    End Function

    Public Shared Function ToBoolean(ByVal d As Dinero) As Boolean
        Dim returnValue As Boolean = False

        If (d.Valor <> Decimal.Zero) Then
            returnValue = True
        End If
        Return returnValue
    End Function

    ''' <summary>
    ''' Convert.ToByte on a Dinero always throws, while CType(d, Byte) converts.
    ''' </summary>
    Public Function ToByte(ByVal provider As System.IFormatProvider) As Byte Implements IConvertible.ToByte
        'No esta soportado
        Throw New InvalidCastException("Conversión no permitida")
    End Function

    Public Shared Function ToByte(ByVal d As Dinero) As Byte
        'No esta soportado
        Throw New InvalidCastException("Conversión no permitida")
    End Function

    ''
    '' Summary:
    ''     La conversión a un carácter Unicode no está soportada.
    ''
    '' Exceptions:
    ''   System.InvalidCastException:
    ''     Siempre.
    ''
    Public Function ToChar(ByVal provider As System.IFormatProvider) As Char Implements IConvertible.ToChar

        Throw New InvalidCastException("Conversión no permitida")

    End Function

    Public Shared Function ToChar(ByVal d As Dinero) As Char

        Throw New InvalidCastException("Conversión no permitida")

    End Function

    Public Function ToDateTime(ByVal provider As System.IFormatProvider) As Date Implements IConvertible.ToDateTime
        Throw New InvalidCastException("Conversión no permitida")
    End Function

    Public Shared Function ToDateTime(ByVal d As Dinero) As Date
        Throw New InvalidCastException("Conversión no permitida")
    End Function

    ''
    '' Summary:
    ''     Converts the value of the current instance to its equivalent System.Decimal
    ''     value.
    ''
    '' Returns:
    ''     The System.Decimal value equivalent of the value of this instance.
    ''
    Public Function ToDecimal() As Decimal

        Dim returnValue As Decimal = Nothing


        Dim decimalEntero As Decimal = Nothing
        Dim decimalParteDecimal As Decimal = Nothing

        decimalEntero = Me.ValorParteEntera
        decimalParteDecimal = Me.ValorParteDecimal

        ' ValorParteDecimal is the fraction's size, so it takes the sign of the sum: -3 and 0.25
        ' rebuild -3.25, and 0 with a negative fraction rebuilds -0.5.
        If (Not Me.IsPositivo()) Then
            decimalParteDecimal = Decimal.Negate(decimalParteDecimal)
        End If

        returnValue = decimalEntero + decimalParteDecimal

        Return returnValue

    End Function

    Public Shared Function ToDecimal(ByVal d As Dinero) As Decimal
        Return d.ToDecimal()
    End Function

    Public Function ToDecimal(ByVal provider As System.IFormatProvider) As Decimal Implements IConvertible.ToDecimal
        ' Decimal's own IConvertible returns the same value, so this is the stored value and the
        ' provider does not change it.
        Return CType(Me.ValorSinRedondear, IConvertible).ToDecimal(provider)
    End Function

    ''Summary:
    ''     Converts the value of the current instance to its equivalent double-precision
    ''     floating-point number.
    ''
    '' Returns:
    ''     The double-precision floating-point number that is equivalent to the value of
    ''     this instance.
    ''
    '' Parameters:
    ''   provider:
    ''     An System.IFormatProvider interface implementation that supplies culture-specific
    ''     formatting information about this instance.
    ''
    Public Function ToDouble(ByVal provider As System.IFormatProvider) As Double Implements IConvertible.ToDouble
        Return CType(Me.ValorSinRedondear, IConvertible).ToDouble(provider)
    End Function

    Public Shared Function ToDouble(ByVal d As Dinero) As Double
        ' Double holds about 15 to 17 significant digits, so large sums lose their last decimals.
        Return Decimal.ToDouble(d.ToDecimal())
    End Function

    ''
    '' Summary:
    ''     Converts the value of the current instance to its equivalent 16-bit signed integer
    ''     using the specified culture-specific formatting information.
    ''
    '' Returns:
    ''     The 16-bit signed integer equivalent to the value of the current instance.
    ''
    '' Parameters:
    ''   provider:
    ''     An System.IFormatProvider interface implementation that supplies culture-specific
    ''     formatting information about this instance.
    ''
    '' Exceptions:
    ''   System.OverflowException:
    ''     The value of the current instance is less than System.Int16.MinValue or greater
    ''     than System.Int16.MaxValue.
    ''
    Public Function ToInt16(ByVal provider As System.IFormatProvider) As Int16 Implements IConvertible.ToInt16
        Return CType(Me.ValorSinRedondear, IConvertible).ToInt16(provider)
    End Function

    Public Shared Function ToInt16(ByVal d As Dinero) As Int16
        ' Truncates toward zero like ToInt32, and throws OverflowException outside the Int16
        ' range.
        Return Decimal.ToInt16(d.ToDecimal())
    End Function
    ''
    '' Summary:
    ''     Converts the value of the current instance to its equivalent 32-bit signed integer
    ''     using the specified culture-specific formatting information.
    ''
    '' Returns:
    ''     The 32-bit signed integer equivalent to the value of the current instance.
    ''
    '' Parameters:
    ''   provider:
    ''     An System.IFormatProvider interface implementation that supplies culture-specific
    ''     formatting information about this instance.
    ''
    '' Exceptions:
    ''   System.OverflowException:
    ''     The value of the current instance is less than System.Int32.MinValue or greater
    ''     than System.Int32.MaxValue.
    ''
    Public Function ToInt32(ByVal provider As System.IFormatProvider) As Int32 Implements IConvertible.ToInt32
        ' The IConvertible versions read the stored value and round to even: 2.7 gives 3 and 2.5
        ' gives 2. The shared ToInt32 truncates toward zero, so 2.7 gives 2. Both throw
        ' OverflowException out of range.
        Return CType(Me.ValorSinRedondear, IConvertible).ToInt32(provider)
    End Function

    Public Shared Function ToInt32(ByVal d As Dinero) As Int32
        ' Truncates toward zero, so -2.7 gives -2.
        Return Decimal.ToInt32(d.ToDecimal())
    End Function
    ''
    '' Summary:
    ''     Converts the value of the current instance to its equivalent 64-bit signed integer
    ''     using the specified culture-specific formatting information.
    ''
    '' Returns:
    ''     The 64-bit signed integer equivalent to the value of the current instance.
    ''
    '' Parameters:
    ''   provider:
    ''     An System.IFormatProvider interface implementation that supplies culture-specific
    ''     formatting information about this instance.
    ''
    '' Exceptions:
    ''   System.OverflowException:
    ''     The value of this instance is less than System.Int64.MinValue or greater than
    ''     System.Int64.MaxValue.
    ''
    Public Function ToInt64(ByVal provider As System.IFormatProvider) As Int64 Implements IConvertible.ToInt64
        Return CType(Me.ValorSinRedondear, IConvertible).ToInt64(provider)
    End Function

    Public Shared Function ToInt64(ByVal d As Dinero) As Int64
        ' Truncates toward zero.
        Return Decimal.ToInt64(d.ToDecimal())
    End Function

    Public Shared Function ToOACurrency(ByVal d As Dinero) As Int64
        ' OLE Automation currency is the value times 10000 as an Int64, keeping four decimals: 1.5
        ' gives 15000. Values beyond its range throw OverflowException.
        Return Decimal.ToOACurrency(d.ToDecimal())
    End Function

    ''
    '' Summary:
    ''     Converts the value of the current instance to its equivalent 8-bit signed integer
    ''     using the specified culture-specific formatting information.
    ''
    '' Returns:
    ''     The 8-bit signed integer equivalent to the value of the current instance.
    ''
    '' Parameters:
    ''   provider:
    ''     An System.IFormatProvider interface implementation that supplies culture-specific
    ''     formatting information about this instance.
    ''
    <CLSCompliant(False)> _
    Public Function ToSByte(ByVal provider As System.IFormatProvider) As SByte Implements IConvertible.ToSByte
        Return CType(Me.ValorSinRedondear, IConvertible).ToSByte(provider)
    End Function

    <CLSCompliant(False)> _
    Public Shared Function ToSByte(ByVal d As Dinero) As SByte
        Return Decimal.ToSByte(d.ToDecimal())
    End Function

    ''
    '' Summary:
    ''     Converts the value of the current instance to its equivalent single-precision
    ''     floating-point number.
    ''
    '' Returns:
    ''     The single-precision floating-point number that is equivalent to the value of
    ''     this instance.
    ''
    '' Parameters:
    ''   provider:
    ''     An System.IFormatProvider interface implementation that supplies culture-specific
    ''     formatting information about this instance.
    ''
    Public Function ToSingle(ByVal provider As System.IFormatProvider) As Single Implements IConvertible.ToSingle
        Return CType(Me.ValorSinRedondear, IConvertible).ToSingle(provider)
    End Function

    Public Shared Function ToSingle(ByVal d As Dinero) As Single
        Return Decimal.ToSingle(d.ToDecimal())
    End Function

    ''
    '' Summary:
    ''     Converts the value of the current instance to its equivalent string representation
    ''     using the specified culture-specific formatting information.
    ''
    '' Returns:
    ''     The string representation of the value of this instance as specified by provider.
    ''
    '' Parameters:
    ''   provider:
    ''     An System.IFormatProvider interface implementation that supplies culture-specific
    ''     formatting information about this instance.
    ''
    Public Overloads Function ToString(ByVal provider As System.IFormatProvider) As String Implements IConvertible.ToString
        ' Uses Decimal's general format, with no currency symbol and no rounding to the currency's
        ' digits. DigitosDecimalesCount counts decimals on this text.
        Return CType(Me.ValorSinRedondear, IConvertible).ToString(provider)
    End Function

    ''
    '' Summary:
    ''     Converts the value of the current instance to an object of a specified
    ''     type.
    ''
    '' Returns:
    ''     An System.Object instance of type conversionType whose value is equivalent to
    ''     the value of this instance.
    ''
    '' Parameters:
    ''   conversionType:
    ''     The System.Type to which the value of this instance is converted.
    ''
    ''   provider:
    ''     An System.IFormatProvider interface implementation that supplies culture-specific
    ''     formatting information about this instance.
    ''
    Private Function ToType(ByVal conversionType As System.Type, ByVal provider As System.IFormatProvider) As Object Implements IConvertible.ToType
        Return CType(Me.ValorSinRedondear, IConvertible).ToType(conversionType, provider)
    End Function

    <CLSCompliant(False)> _
    Public Function ToUInt16(ByVal provider As System.IFormatProvider) As UInt16 Implements IConvertible.ToUInt16
        Return CType(Me.ValorSinRedondear, IConvertible).ToUInt16(provider)
    End Function

    <CLSCompliant(False)> _
    Public Shared Function ToUInt16(ByVal d As Dinero) As UInt16
        Return Decimal.ToUInt16(d.ToDecimal())
    End Function

    <CLSCompliant(False)> _
    Public Function ToUInt32(ByVal provider As System.IFormatProvider) As UInt32 Implements IConvertible.ToUInt32
        Return CType(Me.ValorSinRedondear, IConvertible).ToUInt32(provider)
    End Function

    <CLSCompliant(False)> _
    Public Shared Function ToUInt32(ByVal d As Dinero) As UInt32
        Return Decimal.ToUInt32(d.ToDecimal())
    End Function

    <CLSCompliant(False)> _
    Public Function ToUInt64(ByVal provider As System.IFormatProvider) As UInt64 Implements IConvertible.ToUInt64
        Return CType(Me.ValorSinRedondear, IConvertible).ToUInt64(provider)
    End Function

    <CLSCompliant(False)> _
    Public Shared Function ToUInt64(ByVal d As Dinero) As UInt64
        Return Decimal.ToUInt64(d.ToDecimal())
    End Function

#End Region

#Region "Dispose / Finalize"
    ' Código añadido por esta clase para realizar DISPOSE
    Private _DISPOSE_Ejecutado As Boolean

    ''' <summary>
    ''' 10^9 is computed in Double and stored as Int32, where it fits because Int32 reaches about
    ''' 2.1e9. It is the scale of _ParteDecimal, so every stored or serialized fraction depends on
    ''' it.
    ''' </summary>
    Private Shared _UNO_SEGUIDO_NUEVE_CEROS As Int32 = CType(Math.Pow(10, 9), Int32)

    ''' <summary>
    ''' Se invoca directamente
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        Me.Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub


    ''' <summary>
    ''' When called from Dispose, this clears the culture and both parts, leaving a zero with no
    ''' culture. After that, the region and currency members throw NullReferenceException. Only the
    ''' copy that Dispose was called on is affected.
    ''' </summary>
    Private Sub Dispose(ByVal quienLlama As Boolean)

        If (Not Me._DISPOSE_Ejecutado) Then
            Try
                If (quienLlama) Then
                    If (Me._CultureInfo IsNot Nothing) Then
                        Me._CultureInfo = Nothing

                    End If
                    ' Limpio recursos, porque lo ha llamado el programador
                    ' que quiere limpiar todo, ya que lo ha pedido
                    Me._ParteEntera = 0
                    Me._ParteDecimal = 0
                End If

            Finally

                '-----------------------------------------
                ' Después se marca que ya se han liberado los recursos,
                ' por lo que en la siguiente llamada no se efectuará Dispose
                '-----------------------------------------

            End Try
        End If
        ' Set even when quienLlama is False, so a second call does nothing.
        Me._DISPOSE_Ejecutado = True
    End Sub

    ''' <summary>
    ''' Llama a Dispose si no se ha llamado antes
    ''' </summary>
    Protected Overrides Sub Finalize()
        Me.Dispose(False)
    End Sub

#End Region

End Structure
