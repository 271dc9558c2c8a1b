' Shared mutable settings that every caller reads and writes in common, starting with the en-US
' culture, 15 digits and the Decimal base.
Imports Rational.Functx
Imports Rational.Constants

Public Class G10
    Public Shared us As New System.Globalization.CultureInfo("en-US")
    Public Shared nDec As Integer = 15
    Public Shared sImg As String = "i"
    Public Shared frac As Boolean = True
    Public Shared eng As Boolean = True
    Public Shared bCancel As Boolean = False
    Public Shared currentBase As Rational.Base = Rational.Base.Decimal
    ''' <summary>
    ''' The golden ratio, (1 + √5) / 2, as a Double.
    ''' </summary>
    Public Shared phi As Double = 1.618033988749895
End Class
