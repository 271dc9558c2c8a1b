<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' Each job as a person runs it in the window that the program opens.
''' </summary>
Public Class FormTests
    ''' <summary>
    ''' Each test gets its own shown Form1 and disposes it through its Using block; with parallel
    ''' runs turned off for the assembly, no two forms exist at once.
    ''' </summary>
    Private Function Started() As Form1
        Dim form As New Form1
        form.Show()
        Return form
    End Function

    ''' <summary>
    ''' The result text is whatever the Calculate click writes. An operatorIndex of -1 clears the
    ''' ListBox selection, so no operator is chosen; the message test relies on that.
    ''' </summary>
    Private Function Calculated(a As String, operatorIndex As Integer, b As String) As Form1
        Dim form = Started()
        form.tbA.Text = a
        form.lbOperator.SelectedIndex = operatorIndex
        form.tbB.Text = b
        form.btnCalculate.PerformClick()
        Return form
    End Function

    <Fact>
    Public Sub StartShowsHelpAndSelections()
        Using form = Started()
            Assert.StartsWith("Inputs for operands A and B may be:", form.tbResult.Text)
            Assert.Equal("+", form.lbOperator.SelectedItem)
            Assert.Equal("Result", form.lbOpndsResult.SelectedItem)
            Assert.Equal("Vertical", form.lbOrientation.SelectedItem)
        End Using
    End Sub

    <Fact>
    Public Sub HorizontalLaysThePanesOneAboveTheOther()
        Using form = Started()
            form.lbOrientation.SelectedIndex = 1
            Assert.Equal(Orientation.Horizontal, form.SplitContainer1.Orientation)
        End Using
    End Sub

    ''' <summary>
    ''' A evaluates to 43/30 and B to 2/3. For index 3, 43/30 ÷ 2/3 = 129/60 = 43/20 = 2 + 3/20, and
    ''' 20/3 = 6 + 2/3, 3/2 = 1 + 1/2 give [2; 6, 1, 2]. For index 0, 63/30 = 21/10 gives [2; 10].
    ''' </summary>
    <Theory>
    <InlineData(0, "'A' + 'B' result:", "[2; 10]", "= 21/10")>
    <InlineData(1, "'A' - 'B' result:", "[0; 1, 3, 3, 2]", "= 23/30")>
    <InlineData(2, "'A' * 'B' result:", "[0; 1, 21, 2]", "= 43/45")>
    <InlineData(3, "'A' / 'B' result:", "[2; 6, 1, 2]", "= 43/20")>
    Public Sub CalculateListsOperandsAndResult(operatorIndex As Integer, title As String, result As String, fraction As String)
        Using form = Calculated("[1;2,3,4]", operatorIndex, "[0;1,2]")
            ' Each output line ends with a space before the CRLF, so the expected pieces keep that
            ' trailing space.
            Assert.StartsWith(String.Join(vbCrLf, "operand A:", "[1; 2, 3, 4] ", "= 43/30 ", "= 1.43333333333333"), form.tbResult.Text)
            Assert.Contains(String.Join(vbCrLf, "operand B:", "[0; 1, 2] ", "= 2/3 "), form.tbResult.Text)
            Assert.Contains(String.Join(vbCrLf, title, result & " ", fraction & " "), form.tbResult.Text)
        End Using
    End Sub

    ''' <summary>
    ''' Assert.Equal means the message replaces the whole result text. In the last row, dividing by
    ''' [0] builds a Rational with denominator 1 * 0, whose DivideByZeroException carries the .NET
    ''' default message.
    ''' </summary>
    <Theory>
    <InlineData("", 0, "1", "n/a: missing operand value.")>
    <InlineData("1", 0, "x1", "n/a. Could not parse: x1")>
    <InlineData("1", -1, "1", "Please, select an operator.")>
    <InlineData("1", 3, "[0]", "Attempted to divide by zero.")>
    Public Sub MistakesShowTheirMessage(a As String, operatorIndex As Integer, b As String, message As String)
        Using form = Calculated(a, operatorIndex, b)
            Assert.Equal(message, form.tbResult.Text)
        End Using
    End Sub

    ''' <summary>
    ''' The markup is read back from Text because this WebView2 puts what NavigateToString gets into
    ''' Text. The sum's first term is 4, since about 1.732 + 3.1415 lies between 4 and 5. Index 0
    ''' redraws A with its period in red, and index 1 redraws B with "+..." for its tail.
    ''' </summary>
    <Fact>
    Public Sub ShowDrawsTheChosenCF()
        Using form = Calculated("[1,(1,2)]", 0, "[3;7,15, ...]")
            Assert.Contains("<mn style='color:blue'>4</mn>", form.WebView21.Text)
            form.lbOpndsResult.SelectedIndex = 0
            Assert.Contains("<mn style='color:blue'>1</mn>", form.WebView21.Text)
            Assert.Contains("<mn style='color:red'> (1</mn>", form.WebView21.Text)
            form.lbOpndsResult.SelectedIndex = 1
            Assert.Contains("<mn style='color:blue'> 15 </mn>", form.WebView21.Text)
            Assert.Contains("<mo>+...</mo>", form.WebView21.Text)
        End Using
    End Sub

    ''' <summary>
    ''' Task.Run sets the zoom on a pool thread, so ZoomFactorChanged is raised there. The 10-second
    ''' Wait turns a blocked set into a failure instead of a hang, and whatever handles the change
    ''' must leave 1.5 in place.
    ''' </summary>
    <Fact>
    Public Sub ZoomSettlesAtTheUsersZoom()
        Using form = Started()
            Dim zoomed = Task.Run(Sub() form.WebView21.ZoomFactor = 1.5)
            Assert.True(zoomed.Wait(10000))
            Assert.Equal(1.5, form.WebView21.ZoomFactor)
        End Using
    End Sub

    ''' <summary>
    ''' Index 3 gives the same subtraction as above, 23/30. Index 12 adds an exact 0, so its result
    ''' keeps the first operand's determined terms and the "...".
    ''' </summary>
    <Theory>
    <InlineData(3, "[1;2,3,4]", "-", "[0;1,2]", "[0; 1, 3, 3, 2]")>
    <InlineData(12, "Gamma", "+", "0", "[0; 1, 1, 2, 1, 2, 1, 4, 3, 13, 5, 1, 1, 8, 1, 2, 4, 1, 1, 40, ...]")>
    Public Sub ExampleFillsOperandsAndShowsResult(index As Integer, a As String, op As String, b As String, result As String)
        Using form = Started()
            form.cbExamples.SelectedIndex = index
            Assert.Equal({a, op, b}, {form.tbA.Text, form.lbOperator.SelectedItem, form.tbB.Text})
            Assert.Contains("result:" & vbCrLf & result, form.tbResult.Text)
        End Using
    End Sub
End Class
