''' <summary>
''' The rules that the jobs rest on: parsing, the terms an infinite operand determines,
''' removeZeros and division by zero.
''' </summary>
Public Class RuleTests
    ''' <summary>
    ''' A False return fails the test and shows the message that ParseAndCheckInput set.
    ''' </summary>
    Private Function Parsed(s As String) As CF
        Dim message As String = ""
        Dim cf As CF = Nothing
        Assert.True(Form1.ParseAndCheckInput(s, message, cf), message)
        Return cf
    End Function

    ''' <summary>
    ''' "[1; 2/3, 4]" holds a fraction, so it is evaluated first: 2/3 + 1/4 = 11/12, then 1 + 12/11
    ''' = 23/11 = [2; 11]. For -99.88 = -2497/25, the floor is -100 and 25/3 = 8 + 1/3.
    ''' </summary>
    <Theory>
    <InlineData("43/45", "[0; 1, 21, 2] = 43/45")>
    <InlineData("-99.88", "[-100; 8, 3] = -2497/25")>
    <InlineData("[1; 2/3, 4]", "[2; 11] = 23/11")>
    <InlineData("[1,(1,2)]", "[1; (1, 2)] = 1.73205080756888")>
    <InlineData("[3;7,15, ...]", "[3; 7, 15, ...] = 3.14150943396226")>
    <InlineData("e", "[2; 1, 2, 1, 1, 4, 1, 1, 6, ")>
    <InlineData("Phi", "[1; 1, 1, 1, 1, 1, 1, 1, 1, 1, 1, 1, ...] = 1.61805555555556")>
    Public Sub EachInputFormParses(s As String, text As String)
        Assert.StartsWith(text, Parsed(s).ToString)
    End Sub

    <Fact>
    Public Sub ParseRationalReadsSignsAndExponents()
        ' Fourteen fraction digits and exponent -45 give 10^-59 under the digits.
        Assert.Equal(New Rational(123456789012346, BigInteger.Pow(10, 59)).ToString, Rational.ParseRational("1.23456789012346E-45", Nothing).ToString)
        Assert.Equal("-81" & New String("0"c, 48), Rational.ParseRational("-8.1E+49", Nothing).ToString)
        Assert.Equal("617/500", Rational.ParseRational("1.234", Nothing).ToString)
        Assert.Null(Rational.ParseRational("1.2.3", Nothing))
        Assert.Null(Rational.ParseRational("-", Nothing))
        Assert.Null(Rational.ParseFraction("2/0"))
    End Sub

    ''' <summary>
    ''' For pi - pi, the bounds give differences straddling 0, so the first floor is -1 while the
    ''' maximum exceeds 0. The loop stops with no terms.
    ''' </summary>
    <Fact>
    Public Sub InfiniteOperandsGiveOnlyTheTermsTheyDetermine()
        Dim zero = Parsed("0")
        Assert.Equal(Parsed("pi").ToString, (Parsed("pi") + zero).ToString)
        Assert.StartsWith("[3; 6, 1, 5, 7, 1, 1, 4, 1, 38, 43, 1, 3, 2, 1, ...]", (Parsed("[1,(2)]") + Parsed("[1,(1,2)]")).ToString)
        Assert.StartsWith("[2; 8, 4, 8, 4, ", (Parsed("[1,(2)]") * Parsed("[1,2]")).ToString)
        Assert.StartsWith("[...]", (Parsed("pi") - Parsed("pi")).ToString)
    End Sub

    <Fact>
    Public Sub RemoveZerosMergesNeighbours()
        ' The loop starts at index 1, so the leading 0 stays, and 2 + 3 merge.
        Dim cf As New CF({0, 2, 0, 3, 4}.Select(Function(n) New Rational(n, 1)).ToList, -1)
        cf.removeZeros()
        Assert.StartsWith("[0; 5, 4]", cf.ToString)
    End Sub

    <Fact>
    Public Sub DivisionByZeroThrows()
        ' [0, ...] has bounds 0 and 1, and the 0 throws.
        Assert.Throws(Of DivideByZeroException)(Function() New CF(1, 0))
        Assert.Throws(Of DivideByZeroException)(Function() Parsed("1") / Parsed("[0, ...]"))
    End Sub
End Class
