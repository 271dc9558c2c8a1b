''' <summary>
''' A continued fraction [a0; a1, a2, ...] of integer terms. A finite one is its exact value. An
''' infinite one holds its known terms, then an unknown tail greater than 1; from
''' StartPeriodicPosition on (-1 for none) its terms repeat forever.
''' </summary>
Public Class CF
    Private Shared ReadOnly One As New Rational(1, 1)
    Private ReadOnly terms As New List(Of Rational)
    Public Property IsInfinite As Boolean
    Public Property StartPeriodicPosition As Integer = -1

    Private Sub New()
    End Sub

    ''' <summary>
    ''' Euclid's expansion of numerator / denominator, with floor, so negatives work.
    ''' </summary>
    Public Sub New(numerator As BigInteger, denominator As BigInteger)
        Dim value As New Rational(numerator, denominator)
        Expand(value, value)
    End Sub

    ''' <summary>
    ''' Integer terms stay as typed; a list with a fraction or decimal among them is expanded
    ''' from its exact value a0 + 1/(a1 + 1/(a2 + ...)).
    ''' </summary>
    Public Sub New(list As List(Of Rational), startPosition As Integer)
        If list.All(Function(r) r.Denominator.IsOne) Then
            terms.AddRange(list)
        Else
            Dim value = Evaluate(list)
            Expand(value, value)
        End If
        StartPeriodicPosition = startPosition
    End Sub

    ''' <summary>
    ''' Appends the terms that every value between lo and hi shares. lo = hi gives the exact
    ''' expansion; otherwise the value lies strictly between them.
    ''' </summary>
    Private Sub Expand(lo As Rational, hi As Rational)
        Do
            Dim a = lo.Floor
            If hi.CompareTo(a + One) > 0 Then Exit Do
            terms.Add(a)
            lo -= a
            hi -= a
            If lo.Numerator.IsZero Then Exit Do
            Dim t = lo
            lo = One / hi
            hi = One / t
        Loop
    End Sub

    Private Shared Function Evaluate(list As List(Of Rational)) As Rational
        Dim value = list.Last
        For i = list.Count - 2 To 0 Step -1
            value = list(i) + One / value
        Next
        Return value
    End Function

    ''' <summary>
    ''' The known terms, with a period unrolled to 2 * G10.nDec terms.
    ''' </summary>
    Private Function Unrolled() As List(Of Rational)
        Dim list As New List(Of Rational)(terms)
        If StartPeriodicPosition > -1 Then
            Dim period = terms.Count - StartPeriodicPosition
            Do While list.Count < 2 * G10.nDec
                list.Add(list(list.Count - period))
            Loop
        End If
        Return list
    End Function

    ''' <summary>
    ''' The exact value, or for an infinite CF the two values its tail tends to: tail 1 and tail
    ''' infinity.
    ''' </summary>
    Private Function Bounds() As Rational()
        Dim list = Unrolled()
        Dim value = Evaluate(list)
        If Not IsInfinite Then Return {value}
        list(list.Count - 1) += One
        Return {value, Evaluate(list)}
    End Function

    ''' <summary>
    ''' The result holds the terms that every pair of operand values within their bounds gives.
    ''' </summary>
    Private Shared Function Combine(a As CF, b As CF, op As Func(Of Rational, Rational, Rational)) As CF
        Dim values = (From x In a.Bounds From y In b.Bounds Select op(x, y)).ToList
        Dim result As New CF With {.IsInfinite = a.IsInfinite OrElse b.IsInfinite}
        result.Expand(values.Min, values.Max)
        Return result
    End Function

    Public Shared Operator +(a As CF, b As CF) As CF
        Return Combine(a, b, Function(x, y) x + y)
    End Operator

    Public Shared Operator -(a As CF, b As CF) As CF
        Return Combine(a, b, Function(x, y) x - y)
    End Operator

    Public Shared Operator *(a As CF, b As CF) As CF
        Return Combine(a, b, Function(x, y) x * y)
    End Operator

    ''' <summary>
    ''' A divisor that is or may be 0 has 0 among its bounds and throws DivideByZeroException.
    ''' </summary>
    Public Shared Operator /(a As CF, b As CF) As CF
        Return Combine(a, b, Function(x, y) x / y)
    End Operator

    ''' <summary>
    ''' A zero term inside the list merges its neighbours: [a; 0, b, c] is [a + b; c].
    ''' </summary>
    Public Sub removeZeros()
        Dim i = 1
        Do While i < terms.Count - 1
            If terms(i).Numerator.IsZero Then
                terms(i - 1) += terms(i + 1)
                terms.RemoveRange(i, 2)
            Else
                i += 1
            End If
        Loop
    End Sub

    Public Function ToDouble() As Double
        Return Evaluate(Unrolled()).ToDouble
    End Function

    ''' <summary>
    ''' "[a0; a1, a2]" with ", ..." when infinite and the period in parentheses, then " = p/q"
    ''' when finite, then " = " the decimal value.
    ''' </summary>
    Public Overrides Function ToString() As String
        If terms.Count = 0 Then Return "[...]"
        Dim items = terms.Select(Function(t) t.ToString).ToList
        If StartPeriodicPosition > -1 Then
            items(StartPeriodicPosition) = "(" & items(StartPeriodicPosition)
            items(items.Count - 1) &= ")"
        ElseIf IsInfinite Then
            items.Add("...")
        End If
        Dim s = "[" & items(0)
        If items.Count > 1 Then s &= "; " & String.Join(", ", items.Skip(1))
        s &= "]"
        If Not IsInfinite Then s &= " = " & Evaluate(terms).ToString
        Return s & " = " & ToDouble().ToString("G" & G10.nDec, G10.us)
    End Function
End Class
