''' <summary>
''' An exact fraction Numerator / Denominator of two BigIntegers, kept in lowest terms with a
''' positive denominator.
''' </summary>
Public Class Rational
    Implements IComparable(Of Rational)

    Public Enum Base
        [Decimal]
    End Enum

    Public ReadOnly Numerator As BigInteger
    Public ReadOnly Denominator As BigInteger

    Public Sub New(n As BigInteger, d As BigInteger)
        If d.IsZero Then Throw New DivideByZeroException
        Dim g = BigInteger.GreatestCommonDivisor(n, d) * d.Sign
        Numerator = n / g
        Denominator = d / g
    End Sub

    ''' <summary>
    ''' Reads an integer or a decimal exactly, with optional sign and exponent, as "-8.1E+49".
    ''' Without a culture, G10.us gives the decimal separator. Returns Nothing for text that is
    ''' no number.
    ''' </summary>
    Public Shared Function ParseRational(s As String, culture As CultureInfo) As Rational
        If culture Is Nothing Then culture = G10.us
        Dim m = Regex.Match(s, "^([-+]?\d*)(?:" & Regex.Escape(culture.NumberFormat.NumberDecimalSeparator) &
                               "(\d*))?(?:[eE]([-+]?\d+))?$")
        If Not m.Success OrElse Not Regex.IsMatch(m.Groups(1).Value & m.Groups(2).Value, "\d") Then
            Return Nothing
        End If
        Dim n = BigInteger.Parse(m.Groups(1).Value & m.Groups(2).Value, CultureInfo.InvariantCulture)
        Dim exponent = If(m.Groups(3).Success, CInt(m.Groups(3).Value), 0) - m.Groups(2).Length
        If exponent < 0 Then Return New Rational(n, BigInteger.Pow(10, -exponent))
        Return New Rational(n * BigInteger.Pow(10, exponent), 1)
    End Function

    ''' <summary>
    ''' Reads "p/q"; Nothing when a part is no number or q is 0.
    ''' </summary>
    Public Shared Function ParseFraction(s As String) As Rational
        Dim parts = Split(s, "/")
        Dim p = ParseRational(parts(0), Nothing)
        Dim q = ParseRational(parts(1), Nothing)
        If p Is Nothing OrElse q Is Nothing OrElse q.Numerator.IsZero Then Return Nothing
        Return p / q
    End Function

    Public Shared Operator +(a As Rational, b As Rational) As Rational
        Return New Rational(a.Numerator * b.Denominator + b.Numerator * a.Denominator, a.Denominator * b.Denominator)
    End Operator

    Public Shared Operator -(a As Rational, b As Rational) As Rational
        Return New Rational(a.Numerator * b.Denominator - b.Numerator * a.Denominator, a.Denominator * b.Denominator)
    End Operator

    Public Shared Operator *(a As Rational, b As Rational) As Rational
        Return New Rational(a.Numerator * b.Numerator, a.Denominator * b.Denominator)
    End Operator

    Public Shared Operator /(a As Rational, b As Rational) As Rational
        Return New Rational(a.Numerator * b.Denominator, a.Denominator * b.Numerator)
    End Operator

    Public Function CompareTo(other As Rational) As Integer Implements IComparable(Of Rational).CompareTo
        Return (Numerator * other.Denominator).CompareTo(other.Numerator * Denominator)
    End Function

    ''' <summary>
    ''' The greatest integer not above the value; -2.5 gives -3.
    ''' </summary>
    Public Function Floor() As Rational
        Return New Rational(BigInteger.Divide(Numerator - If(Numerator.Sign < 0, Denominator - 1, BigInteger.Zero), Denominator), 1)
    End Function

    Public Function ToDouble() As Double
        Return CDbl(Numerator) / CDbl(Denominator)
    End Function

    Public Overrides Function ToString() As String
        Return If(Denominator.IsOne, Numerator.ToString, Numerator.ToString & "/" & Denominator.ToString)
    End Function
End Class
