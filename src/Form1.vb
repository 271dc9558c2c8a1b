' Runs a Windows Forms calculator. The two operand text boxes are parsed by ParseAndCheckInput
' into CF values and combined with the operator chosen in lbOperator. The operands and the result
' are written as text to tbResult and drawn as nested MathML fractions in a WebView2 control.
' Input may be a bracketed term list such as "[1; 2, (3)]", a single "p/q", a decimal, or the
' names e, pi, phi and Euler's/Gamma, which are replaced by stored term lists. The shared fields
' IsInfinite and posPeriodic carry state between parsing, DisplayMathJax and getMathML, so each
' caller sets or resets them before the next reader. A timer-driven test loop, enabled by IsATest,
' feeds seeded random input and checks each result against Double arithmetic.
Imports System.ComponentModel
Imports System.Globalization
Imports System.Numerics
Imports System.Text.RegularExpressions
Imports System.Runtime

Public Class Form1
    ''' <summary>
    ''' Formats test inputs with "." as the decimal separator, whatever the machine culture is.
    ''' </summary>
    Private us As New CultureInfo("en-US")
    ''' <summary>
    ''' Hold the last parsed operands and the last result, which DisplayMathJax reads again whenever
    ''' lbOpndsResult changes.
    ''' </summary>
    Private opA As CF
    Private opB As CF
    Private cfResult As CF = Nothing

    Private WithEvents testTimer As New Timer
    Private IsATest As Boolean = False
    ''' <summary>
    ''' IsInfinite marks an operand whose term list was cut off with dots. posPeriodic holds the
    ''' index of the term in parentheses, or -1 for none.
    ''' </summary>
    Public Shared IsInfinite As Boolean
    Public Shared posPeriodic As Integer = -1
    Public Shared e As String = "[2;1,2,1,1,4,1,1,6,1,1,8, ...]"
    Public Shared pi As String = "[3;7,15,1,292,1,1,1,2,1,3,1, ...]"
    ''' <summary>
    ''' ParseAndCheckInput substitutes phi and Eulers into operand text; their trailing ", ..."
    ''' makes that parse mark the operand infinite, and spaces and brackets are stripped there.
    ''' </summary>
    Public Shared phi As String = " [1;1,1,1,1,1,1,1,1,1,1,1, ...]"
    Public Shared Eulers As String = "[0,1,1,2,1,2,1,4,3,13,5,1,1,8,1,2,4,1,1,40, ..."
    Public Sub New()

        ' Dieser Aufruf ist für den Designer erforderlich.
        InitializeComponent()

        ' Fügen Sie Initialisierungen nach dem InitializeComponent()-Aufruf hinzu.
    End Sub

    Private Sub testTimer_Tick(sender As Object, e As EventArgs) Handles testTimer.Tick
        testTimer.Stop()

        ' Fixed seed 1 makes every test run use the same sequence of operands and operators.
        Dim rnd As New Random(1)
        Dim d As Double
        ' Steps A from -100 to 100 by 0.12, about 1,667 cases, each written in en-US so the parser
        ' sees a "." decimal point.
        For d = -100 To 100 Step 0.12
            tbA.Text = d.ToString(us)
            ' B is a fraction in [0,1), times a sign of (-1)^1 or (-1)^2, times 1..9, times
            ' 10^-50..10^49; e.g. 0.5 * -1 * 3 * 10^2 = -150.
            Dim v = rnd.NextDouble * ((-1) ^ rnd.Next(1, 3)) * rnd.Next(1, 10) * 10 ^ rnd.Next(-50, 50)
            lbOperator.SelectedIndex = rnd.Next(0, 4)
            tbB.Text = v.ToString(us)
            btnCalculate.PerformClick()
            ' Lets the form repaint and handle input between the otherwise blocking iterations.
            My.Application.DoEvents()
        Next
    End Sub

    ''' <summary>
    ''' Any exception from parsing, the arithmetic or the test check ends up as the message in
    ''' tbResult.
    ''' </summary>
    Private Sub BtnCalculate_Click(sender As Object, e As EventArgs) Handles btnCalculate.Click
        Try
            If lbOperator.SelectedIndex < 0 Then
                tbResult.Text = "Please, select an operator."
                ' Exit Try jumps past End Try, so nothing else in the handler runs.
                Exit Try
            End If

            Dim msg As String = ""
            ' The failure paths of ParseAndCheckInput never assign cf, so opA and opB keep their
            ' previous values when parsing fails.
            If Not ParseAndCheckInput(tbA.Text, msg, opA) Then
                tbResult.Text = msg
                Exit Sub
            End If

            If Not ParseAndCheckInput(tbB.Text, msg, opB) Then
                tbResult.Text = msg
                Exit Sub
            End If
            tbResult.Text = "operand A:" & vbCrLf
            Display(opA)
            tbResult.Text &= "operand B:" & vbCrLf
            Display(opB)

            Select Case lbOperator.SelectedItem
                Case "+"
                    cfResult = opA + opB
                Case "-"
                    cfResult = opA - opB
                Case "*"
                    cfResult = opA * opB
                Case "/"
                    cfResult = opA / opB
                Case Else
            End Select

            cfResult.removeZeros()
            tbResult.Text += "'A' " + lbOperator.SelectedItem + " 'B' result:" + vbCrLf
            Display(cfResult)

            ' Reset because the result case in DisplayMathJax does not set posPeriodic, while
            ' getMathML reads it.
            posPeriodic = -1
            DisplayMathJax()

            ' Recomputes the operation in Double and fails on a relative error above 1e-14. If the
            ' calculated result is zero, the ratio is NaN when both are zero (passes) and infinite
            ' otherwise (throws).
            If IsATest Then
                Dim dA, dB, dCalculated, d As Double
                dA = opA.ToDouble
                dB = opB.ToDouble
                dCalculated = cfResult.ToDouble
                Select Case lbOperator.SelectedItem
                    Case "+"
                        d = dA + dB
                    Case "-"
                        d = dA - dB
                    Case "*"
                        d = dA * dB
                    Case "/"
                        d = dA / dB
                End Select
                If Math.Abs((d - dCalculated) / dCalculated) > 0.00000000000001 Then
                    Throw New Exception("There was an error while executing.")
                End If
            End If
        Catch ex As Exception
            tbResult.Text = ex.Message
        End Try
    End Sub

    Sub Display(cf As CF)
        ' Puts each "="-separated form from cf.ToString on its own line, followed by a separator
        ' rule.
        tbResult.Text += cf.ToString.Replace("=", vbCrLf + "=") & vbCrLf
        tbResult.Text += "-------------------------------------" & vbCrLf
    End Sub

    Shared Function ParseAndCheckInput(s As String, ByRef message As String, ByRef cf As CF) As Boolean
        ' Anchored so that only a lone "e" is replaced; without ^ and $ the E in "Euler's" would
        ' also be rewritten. This list has no trailing dots, so e parses as finite.
        s = Regex.Replace(s, "(?i)^(\s*e\s*)$", "2, 1, 2, 1, 1, 4, 1, 1, 6, 1, 1, 8, 1, 1, 10, 1, 1, 12, 1, 1, 14, 1, 1, 16, 1, 1, 18, 1, 1, 20, 1, 1, 22, 1, 1, 24, 1, 1, 26, 1, 1, 28, 1, 1, 30, 1, 1, 32, 1, 1, 34, 1, 1, 36, 1, 1, 38, 1, 1, 40, 1, 1, 42, 1, 1, 44, 1, 1, 46, 1, 1, 48, 1, 1, 50, 1, 1, 52, 1, 1, 54, 1, 1, 56, 1, 1, 58, 1, 1, 60, 1, 1, 62, 1, 1, 64, 1, 1, 66")
        ' Unanchored, so any "pi" in the text is replaced; the trailing "..." later marks the
        ' operand infinite.
        s = Regex.Replace(s, "(?i)pi", "[3; 7, 15, 1, 292, 1, 1, 1, 2, 1, 3, 1, 14, 2, 1, 1, 2, 2, 2, 2, 1, 84, 2, 1, 1, 15, 3, 13, 1, 4, 2, 6, 6, 99, 1, 2, 2, 6, 3, 5, 1, 1, 6, 8, 1, 7, 1, 2, 3, 7, 1, 2, 1, 1, 12, 1, 1, 1, 3, 1, 1, 8, 1, 1, 2, 1, 6, 1, 1, 5, 2, 2, 3, 1, 2, 4, 4, 16, 1, 161, 45, 1, 22, 1, 2, 2, 1, 4, 1, 2, ... ]")
        s = Regex.Replace(s, "(?i)phi", phi)
        s = Regex.Replace(s, "(?i)Euler's[ a-zA-Z]*|Gamma", Eulers)

        ' Example: "[3; 7, 15, ... ]" becomes "3;7,15,..." here, "3,7,15,..." after the semicolon
        ' swap, and "3,7,15" after the dot removal, with IsInfinite set.
        s = s.Replace("[", "").Replace("]", "").Replace(" ", "")

        If s = "" Then
            message = "n/a: missing operand value."
            Return False
        End If
        Dim opds(1) As Rational
        Dim a() As String

        s = s.Replace(";", ",")
        ' Checked before the next line removes the comma-led dots, which would erase the evidence.
        IsInfinite = s.IndexOf("...") > -1
        s = Regex.Replace(s, ",\s*\.+\s*", "")

        a = Split(s, ",")
        ReDim opds(a.Length - 1)
        posPeriodic = -1
        For i = 0 To a.Length - 1
            ' Dots without a preceding comma, as in "2...", survive that removal. That term and
            ' all later ones are dropped, keeping opds(0) to opds(i-1), or none when i is 0.
            If InStr(a(i), "..") Then
                IsInfinite = True
                ReDim Preserve opds(i - 1)
                Exit For
            End If
            s = a(i)
            ' A term in parentheses marks where the period starts; if several have them the last
            ' wins, e.g. "1,2,(3)" gives posPeriodic 2.
            If InStr(s, "(") Then
                posPeriodic = i
            End If
            s = s.Replace("(", "").Replace(")", "")
            ' A fraction inside a list must have exactly one slash before Rational.ParseFraction
            ' gets it.
            If InStr(s, "/") And a.Length > 1 Then
                Dim m() = Split(s, "/")
                If m.Length <> 2 Then
                    message = "n/a. Could not parse: " & s
                    Return False
                End If
                opds(i) = Rational.ParseFraction(s)
            Else
                ' A lone "p/q" bypasses the term list: both parts are parsed as BigInteger and
                ' passed straight to the CF constructor, so IsInfinite and posPeriodic are not
                ' applied to it. Example: "43/45" gives New CF(43, 45).
                If InStr(s, "/") Then
                    Dim n() = Split(s, "/")
                    Dim m(1) As BigInteger
                    For j = 0 To 1
                        If Not BigInteger.TryParse(n(j), m(j)) Then
                            message = "n/a. Could not parse: " & n(j)
                            Return False
                        End If
                    Next
                    cf = New CF(m(0), m(1))
                    Return True
                End If
                opds(i) = Rational.ParseRational(s, Nothing)
            End If
            ' A Nothing from either parser is reported as a parse failure naming that term.
            If opds(i) Is Nothing Then
                message = "n/a. Could not parse: " & s
                Return False
            End If
        Next

        Dim list As New List(Of Rational)
        list.AddRange(opds)
        cf = New CF(list, posPeriodic)
        ' A period counts as infinite even when no dots were typed.
        cf.IsInfinite = IsInfinite OrElse posPeriodic > -1
        cf.StartPeriodicPosition = posPeriodic
        Return True
    End Function

    ''' <summary>
    ''' Example entries hold "A op B" with the operator between single spaces. The first such match
    ''' splits the text, its middle character selects the operator, and Calculate is clicked.
    ''' </summary>
    Private Sub cbExamples_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cbExamples.SelectedIndexChanged
        If cbExamples.SelectedIndex > -1 Then
            Dim s As String = cbExamples.Items(cbExamples.SelectedIndex)
            Dim opr As String = Regex.Match(s, " [-+*/] ").Value

            Dim a = Split(s, opr)
            tbA.Text = a(0)
            tbB.Text = a(1)
            opr = opr(1)
            Dim i As Integer
            For i = 0 To 3
                If lbOperator.Items(i) = opr Then
                    lbOperator.SelectedIndex = i
                    Exit For
                End If
            Next
            btnCalculate.PerformClick()
        End If
    End Sub


    ''' <summary>
    ''' Index 0, 1 or 2 of lbOpndsResult picks operand A, B or the result and copies its flags into
    ''' the shared fields that getMathML reads. The MathML is wrapped in a small HTML page loaded
    ''' into WebView21; exceptions are swallowed.
    ''' </summary>
    Sub DisplayMathJax()
        Try
            Dim n As Integer = lbOpndsResult.SelectedIndex
            Dim cf As CF = Nothing
            If n > -1 Then
                Dim s As String = ""
                Select Case n
                    Case 0
                        If opA Is Nothing Then Exit Sub
                        IsInfinite = opA.IsInfinite
                        posPeriodic = opA.StartPeriodicPosition
                        ' Only the text before the first "=" of ToString is rendered.
                        s = opA.ToString.Split("=").First
                        cf = opA
                    Case 1
                        If opB Is Nothing Then Exit Sub
                        IsInfinite = opB.IsInfinite
                        posPeriodic = opB.StartPeriodicPosition
                        s = opB.ToString.Split("=").First
                        cf = opB
                    Case 2
                        If cfResult Is Nothing Then Exit Sub
                        IsInfinite = cfResult.IsInfinite
                        s = cfResult.ToString.Split("=").First
                        cf = cfResult
                End Select
                s = s.Replace("[", "").Replace("]", "")
                Dim m As String = getMathML(s, cf)
                Dim htm As String

                htm = "<html><head>" + vbCrLf
                htm += "</head><body style='font-family:Verdana,Arial;height:85%;width:98%;border:0 0 0 0;padding: 0;'>" + vbCrLf
                htm += "<table style='border:0 0 0 0;padding:0;height:90%;width:90%;text-align:center;vertical-align: middle;'>"
                htm += "<tr><td><div style='font-size: 1.0em;'>" + vbCrLf
                htm += m & vbCrLf
                htm += "</div></td></tr></table></body></html>"

                WebView21.NavigateToString(htm)
            End If
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Turns "a0, a1, a2" into a0 + 1/(a1 + 1/(a2)) as nested mfrac elements, each denominator row
    ''' holding the next level. When a is given, its values become the terms and s2's values replace
    ''' the numerators 1.
    ''' </summary>
    Shared Function getMathML(s2 As String, cf As CF, Optional a() As Rational = Nothing)
        If InStr(s2, "...") Then
            IsInfinite = True
        End If
        ' s2 may come from any caller, so brackets, the semicolon and trailing dots are stripped
        ' again here.
        s2 = s2.Replace(";", ",").Replace("[", "").Replace("]", "")
        s2 = Regex.Replace(s2, ",\s*\.+", "")
        Dim opds() As String
        Dim opdsA(-1) As String
        If a IsNot Nothing Then
            ReDim opds(a.Length - 1)
            For i = 0 To a.Length - 1
                opds(i) = a(i).ToString
            Next
            opdsA = Split(s2, ",")
        Else
            opds = Split(s2, ",")
        End If

        Dim m As String
        m = "<math xmlns='http://www.w3.org/1998/Math/MathML' mode='display'>" & vbCrLf
        ' The Integer converts to Boolean with any nonzero value True, so the first term is red
        ' only when the period starts at index 0. This matches the loop, where terms from the
        ' period start on are red.
        If cf.StartPeriodicPosition Then
            m += "<mn style='color:blue'>" & opds(0) & "</mn>" & vbCrLf
        Else
            m += "<mn style='color:red'>" & opds(0) & "</mn>" & vbCrLf
        End If
        Try
            ' A single term with no period is drawn as just that number.
            If opds.Length = 1 AndAlso posPeriodic = -1 Then
                Exit Try
            End If
            m += "<mo>+</mo>" & vbCrLf
            Dim si = 0

            If cf.StartPeriodicPosition > -1 Then
                IsInfinite = True
            End If

            Dim i As Integer
            Dim z As Integer
            For i = 1 To opds.Length - 1 + si
                If i < opds.Length + si - IIf(si = 0, 1, 0) OrElse si = 0 OrElse a IsNot Nothing Then
                    ' Each iteration opens an mfrac and its denominator mrow; the loop after the
                    ' terms closes them.
                    m += "<mfrac>" & vbCrLf
                    If a Is Nothing Then
                        m += "<mn>1</mn>" & vbCrLf
                    Else
                        m += "<mn>" & opdsA(i - 1) & "</mn>" & vbCrLf
                    End If
                    m += "<mrow>" & vbCrLf
                End If
                z = i
                ' For the indices this loop reaches, z comes out equal to i; e.g. with 4 terms, a
                ' period from 1 and i = 3, z = 1 + (2 Mod 3) = 3.
                If (z >= opds.Length - 1) AndAlso (posPeriodic > -1) Then
                    z = posPeriodic + (i - posPeriodic) Mod (opds.Length - posPeriodic)
                End If

                If z >= opds.Length Then
                    Exit For
                End If


                ' From here on the period start comes from cf itself rather than from the value
                ' the caller stored.
                posPeriodic = cf.StartPeriodicPosition
                ' Terms before the period start are blue and those at or after it are red; with no
                ' period all are blue.
                If posPeriodic = -1 OrElse i < posPeriodic Then
                    m += "<mn style='color:blue'>" & opds(z) & "</mn>" & vbCrLf
                ElseIf i >= posPeriodic Then
                    m += "<mn style='color:red'>" & opds(z) & "</mn>" & vbCrLf
                Else
                    m += "<mn style='color:black'>" & opds(z) & "</mn>" & vbCrLf
                End If

                If i < si + opds.Length - 1 Then
                    m += "<mo>+</mo>" & vbCrLf
                End If
            Next
            ' After the loop i equals opds.Length, so this appends s2's value at index opds.Length
            ' - 1.
            If a IsNot Nothing Then
                m += "<mo>+</mo>" & vbCrLf
                m += "<mn>" & opdsA(i - 1) & "</mn>" & vbCrLf
            End If
            ' "+..." marks an unending expansion; with numerators given, only "..." is appended.
            If IsInfinite Then
                If a IsNot Nothing Then
                    m += "<mo>...</mo>" & vbCrLf
                Else
                    m += "<mo>+...</mo>" & vbCrLf
                End If
            End If

            ' Closes one mfrac per term after the first, matching the ones opened in the loop
            ' above.
            For i = 1 To opds.Length - 1
                m += "</mrow></mfrac>" & vbCrLf
            Next
            posPeriodic = -1
        Catch ex As Exception

        End Try
        ' The math element is closed even when the Try block stops partway.
        m += "</math>"
        Return m
    End Function

    ''' <summary>
    ''' Selecting A or B reparses the current text box, so the view reflects edits made since the
    ''' last Calculate. For the result (index 2) nothing is parsed and cf stays Nothing, so neither
    ''' operand is replaced.
    ''' </summary>
    Private Sub lbOpndsResult_SelectedIndexChanged(sender As Object, e As EventArgs) Handles lbOpndsResult.SelectedIndexChanged
        Try
            Dim n As Integer = lbOpndsResult.SelectedIndex
            Dim s = ""
            If n = 0 Then
                s = tbA.Text
            End If
            If n = 1 Then
                s = tbB.Text
            End If
            Dim msg As String = ""
            Dim cf As CF
            If n < 2 AndAlso Not ParseAndCheckInput(s, msg, cf) Then
                tbResult.Text = msg
                Exit Sub
            End If
            If n = 0 Then opA = cf
            If n = 1 Then opB = cf
            DisplayMathJax()
        Catch ex As Exception

        End Try
    End Sub

    Private Sub tbResult_MouseWheel(sender As Object, e As MouseEventArgs) Handles tbResult.MouseWheel
        ' Ctrl+wheel changes the font size by one point. It shrinks only while the size is above
        ' 1, so the size stays positive, as the Font constructor requires.
        If Control.ModifierKeys = Keys.Control Then
            If e.Delta > 0 Then
                tbResult.Font = New Font(tbResult.Font.FontFamily, tbResult.Font.Size + 1)
            ElseIf tbResult.Font.Size > 1 Then
                tbResult.Font = New Font(tbResult.Font.FontFamily, tbResult.Font.Size - 1)
            End If
        End If
    End Sub

    Private Sub WebView21_ZoomFactorChanged(sender As Object, e As EventArgs) Handles WebView21.ZoomFactorChanged
        ' The two sets below raise this event again; those changes are this handler's own.
        Static nudging As Boolean
        If nudging Then Exit Sub
        Dim d As Double
        Try
            ' Set before the two assignments and cleared in Finally, so a failing set cannot leave
            ' later zoom changes ignored.
            nudging = True
            d = WebView21.ZoomFactor
            ' Moving away by 0.001 and back leaves the final zoom at the value the user chose.
            WebView21.ZoomFactor = d + 0.001
            WebView21.ZoomFactor = d
        Catch ex As Exception

        Finally
            nudging = False
        End Try
    End Sub

    Private Sub lbOrientation_SelectedIndexChanged(sender As Object, e As EventArgs) Handles lbOrientation.SelectedIndexChanged
        If lbOrientation.SelectedIndex = 0 Then
            SplitContainer1.Orientation = Orientation.Vertical
        Else
            SplitContainer1.Orientation = Orientation.Horizontal
        End If
    End Sub
    Private Async Sub Form1_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' Awaits WebView2 initialization first, because setting the list selections below raises
        ' handlers that can reach NavigateToString.
        Await WebView21.EnsureCoreWebView2Async
        lbOperator.SelectedIndex = 0
        lbOpndsResult.SelectedIndex = 2
        lbOrientation.SelectedIndex = 0
        tbResult.Text = "Inputs for operands A and B may be:" &
                        vbCrLf &
                        vbCrLf +
                        " 1. a finite continued fraction [0; 1, 2] of integers" & vbCrLf +
                        " 2. a fraction like 43/45 " & vbCrLf +
                        " 3. or a decimal number as 0.9555555555555556" & vbCrLf &
                        vbCrLf &
                        " (Choose and see an example if you please) "
        ' Test mode runs the randomized loop once, 200 ms after load.
        If IsATest Then
            testTimer.Interval = 200
            testTimer.Start()
        End If
        Text &= " -- " + My.Application.Info.Version.ToString
    End Sub
End Class
