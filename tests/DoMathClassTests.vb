''' <summary>
''' Tests DoMathClass only through its public members: operator precedence and associativity, unary
''' minus against ^, System.Math functions and constants called by name, number formats, variables
''' stored by AddCode and cleared by initiate_class, and the FormatException thrown for input it
''' cannot read. xUnit creates a new instance of the test class for each test, so the variables
''' stored in calc never carry over from one test to the next.
''' </summary>
Public Class DoMathClassTests

    Private ReadOnly calc As New comlinecal.mathLibrary.DoMathClass

    <Theory>
    <InlineData("2+3*4", 14)>
    <InlineData("(2+3)*4", 20)>
    <InlineData("7-2-1", 4)>
    <InlineData("12/2/3", 2)>
    <InlineData("2*3^2", 18)>
    <InlineData("2^3^2", 64)>
    Public Sub Operators_FollowVisualBasicPrecedence(ByVal expression As String, ByVal expected As Double)
        Assert.Equal(expected, calc.Evaluate(expression))
    End Sub

    <Theory>
    <InlineData("-2^2", -4)>
    <InlineData("2^-1", 0.5)>
    <InlineData("3--2", 5)>
    <InlineData("-(1+2)*2", -6)>
    Public Sub UnaryMinus_BindsBelowPower(ByVal expression As String, ByVal expected As Double)
        Assert.Equal(expected, calc.Evaluate(expression))
    End Sub

    <Theory>
    <InlineData("sqrt(16)", 4)>
    <InlineData("POW(2, 10)", 1024)>
    <InlineData("abs(-3)", 3)>
    <InlineData("pi", Math.PI)>
    Public Sub MathFunctionsAndConstants_AreCalledByName(ByVal expression As String, ByVal expected As Double)
        Assert.Equal(expected, calc.Evaluate(expression))
    End Sub

    <Theory>
    <InlineData("3.5", 3.5)>
    <InlineData(".5", 0.5)>
    <InlineData("1E+20", 1.0E+20)>
    <InlineData("1.5E-07", 0.00000015)>
    Public Sub Numbers_ReadAsTypedAndAsDoubleWritesThem(ByVal expression As String, ByVal expected As Double)
        Assert.Equal(expected, calc.Evaluate(expression))
    End Sub

    <Fact>
    Public Sub AddCode_StoresCaseInsensitiveVariablesUntilInitiateClass()
        calc.AddCode("x = 2" & vbCrLf & "Y = X*3")
        ' x is 2 and Y is 2*3 = 6, read back as "x+y" in the other case, giving 8.
        Assert.Equal(8, calc.Evaluate("x+y"))
        calc.initiate_class()
        Assert.Throws(Of FormatException)(Function() calc.Evaluate("x"))
    End Sub

    <Theory>
    <InlineData("")>
    <InlineData("2+")>
    <InlineData("(1+2")>
    <InlineData("1 2")>
    <InlineData("2 # 3")>
    <InlineData("nosuch")>
    <InlineData("nosuch(1)")>
    <InlineData("sqrt(1, 2)")>
    Public Sub Evaluate_ThrowsWhatItCannotRead(ByVal expression As String)
        ' "1 2" leaves a token unread, "#" is a symbol no rule accepts, and Math has no Sqrt that
        ' takes two Doubles.
        Assert.Throws(Of FormatException)(Function() calc.Evaluate(expression))
    End Sub

    <Theory>
    <InlineData("x")>
    <InlineData("2 = 3")>
    Public Sub AddCode_ThrowsOnALineThatIsNotAnAssignment(ByVal code As String)
        ' "x" has no '=', and in "2 = 3" the left side is not a name.
        Assert.Throws(Of FormatException)(Sub() calc.AddCode(code))
    End Sub

End Class
