Namespace mathLibrary

    ''' <summary>
    ''' The evaluator that mainForm computes with.
    ''' </summary>
    Public Interface DoMath
        Sub initiate_class()
        Sub AddCode(ByVal code As String)
        Function Evaluate(ByVal expression As String) As Double
    End Interface

    ''' <summary>
    ''' Computes expressions of numbers, variables, + - * / ^, unary minus, parentheses and
    ''' System.Math's functions and constants, with Visual Basic's precedence. What it can't read
    ''' throws a FormatException.
    ''' </summary>
    Public Class DoMathClass
        Implements DoMath

        ''' <summary>
        ''' The same pattern drives the tokenizer and AddCode's name check, so any name that can be
        ''' assigned is also read back as one name token.
        ''' </summary>
        Private Const NamePattern As String = "[A-Za-z_]\w*"
        ''' <summary>
        ''' Each match skips leading spaces and then takes one token. Numbers are tried before
        ''' names, so "1e5" is a single number, while "e5" on its own is a name. Any other single
        ''' non-space character becomes a symbol.
        ''' </summary>
        Private Shared ReadOnly tokenPattern As New Text.RegularExpressions.Regex(
            "\s*(?:(?<number>(?:\d+\.?\d*|\.\d+)(?:[eE][+-]?\d+)?)|(?<name>" & NamePattern & ")|(?<symbol>\S))")
        ' Variable names are case-insensitive, as in Visual Basic.
        Private ReadOnly variables As New Dictionary(Of String, Double)(StringComparer.OrdinalIgnoreCase)
        ''' <summary>
        ''' The parse state is reset by every Evaluate call. Position indexes the next unread token,
        ''' and only Accept and ReadOperand advance it.
        ''' </summary>
        Private tokens As List(Of Text.RegularExpressions.Match)
        Private position As Integer

        Public Sub initiate_class() Implements DoMath.initiate_class
            variables.Clear()
        End Sub

        ''' <summary>
        ''' Runs each line of the form name = expression, storing the variable's value.
        ''' </summary>
        Public Sub AddCode(ByVal code As String) Implements DoMath.AddCode
            ' Splitting on both CR and LF and dropping empty entries means CRLF, a lone LF and
            ' blank lines all work.
            For Each line As String In code.Split(New Char() {ControlChars.Cr, ControlChars.Lf}, StringSplitOptions.RemoveEmptyEntries)
                ' With a limit of 2, only the first '=' splits the line. In "a = b = 1" the right
                ' side "b = 1" is evaluated, and its '=' is a symbol that throws.
                Dim parts() As String = line.Split(New Char() {"="c}, 2)
                Dim name As String = parts(0).Trim()
                If parts.Length < 2 OrElse Not Text.RegularExpressions.Regex.IsMatch(name, "^" & NamePattern & "$") Then
                    Throw New FormatException("Expected name = expression: " & line)
                End If
                ' The value is evaluated before it is stored, so a line can use variables from
                ' earlier lines. If a line throws, the lines before it stay stored.
                variables(name) = Evaluate(parts(1))
            Next
        End Sub

        Public Function Evaluate(ByVal expression As String) As Double Implements DoMath.Evaluate
            ' For an empty expression there are no tokens, so ReadOperand throws "Unexpected end
            ' of expression".
            tokens = tokenPattern.Matches(expression).Cast(Of Text.RegularExpressions.Match)().ToList()
            position = 0
            Dim value As Double = ReadSum()
            ' Any token left over is an error, so "1 2" throws at the 2 instead of returning 1.
            If position < tokens.Count Then Throw Unexpected()
            Return value
        End Function

        Private Function ReadSum() As Double
            Dim value As Double = ReadProduct()
            ' The loop folds left to right, so 7-2-1 is (7-2)-1 = 4.
            Do
                If Accept("+") Then
                    value += ReadProduct()
                ElseIf Accept("-") Then
                    value -= ReadProduct()
                Else
                    Return value
                End If
            Loop
        End Function

        Private Function ReadProduct() As Double
            Dim value As Double = ReadNegation()
            Do
                If Accept("*") Then
                    value *= ReadNegation()
                ElseIf Accept("/") Then
                    ' Double division does not throw, so 1/0 gives Infinity and 0/0 gives NaN.
                    value /= ReadNegation()
                Else
                    Return value
                End If
            Loop
        End Function

        ' Unary minus binds less tightly than ^, so -2^2 is -4.
        Private Function ReadNegation() As Double
            ' The recursion handles repeated signs. For "3--2", ReadSum takes the first '-', then
            ' this method reads -2, giving 3-(-2) = 5.
            If Accept("-") Then Return -ReadNegation()
            If Accept("+") Then Return ReadNegation()
            Return ReadPower()
        End Function

        ' ^ works from left to right, and its right operand may be negated, as in 2^-1.
        Private Function ReadPower() As Double
            Dim value As Double = ReadOperand()
            While Accept("^")
                ' Only one '-' is allowed before an exponent because the exponent is read by
                ' ReadOperand, so 2^--1 throws.
                Dim negative As Boolean = Accept("-")
                Dim exponent As Double = ReadOperand()
                value = Math.Pow(value, If(negative, -exponent, exponent))
            End While
            Return value
        End Function

        Private Function ReadOperand() As Double
            If position >= tokens.Count Then Throw Unexpected()
            ' The token is captured before Accept, because Accept advances the position past "(".
            Dim token As Text.RegularExpressions.Match = tokens(position)
            If Accept("(") Then
                Dim value As Double = ReadSum()
                If Not Accept(")") Then Throw Unexpected()
                Return value
            ElseIf token.Groups("number").Success Then
                position += 1
                Return Double.Parse(token.Groups("number").Value, Globalization.NumberStyles.Float, Globalization.CultureInfo.InvariantCulture)
            ElseIf token.Groups("name").Success Then
                position += 1
                Dim name As String = token.Groups("name").Value
                ' A name followed by "(" is always a function call, even if a variable has that
                ' name.
                If Accept("(") Then Return CallMath(name, ReadArguments())
                ' Variables are checked before System.Math fields, so a variable named pi hides
                ' Math.PI.
                If variables.ContainsKey(name) Then Return variables(name)
                ' IgnoreCase lets "pi" find Math.PI and "e" find Math.E.
                Dim constant As Reflection.FieldInfo = GetType(Math).GetField(name, Reflection.BindingFlags.Public Or Reflection.BindingFlags.Static Or Reflection.BindingFlags.IgnoreCase)
                If constant Is Nothing Then Throw New FormatException("Unknown name: " & name)
                Return Convert.ToDouble(constant.GetValue(Nothing))
            End If
            Throw Unexpected()
        End Function

        ' Reads the arguments after the opening parenthesis, up to and including the closing one.
        Private Function ReadArguments() As List(Of Object)
            Dim arguments As New List(Of Object)
            ' An empty list lets zero-argument calls like "f()" reach CallMath, which then looks
            ' for a method with no parameters.
            If Accept(")") Then Return arguments
            Do
                arguments.Add(ReadSum())
            Loop While Accept(",")
            If Not Accept(")") Then Throw Unexpected()
            Return arguments
        End Function

        ' Calls the System.Math function of that name that takes this many Double arguments.
        Private Function CallMath(ByVal name As String, ByVal arguments As List(Of Object)) As Double
            ' The first method with the same name (ignoring case), the same argument count and
            ' only Double parameters is used. Overloads taking other types are skipped, so sqrt(1,
            ' 2) finds nothing and throws.
            For Each method As Reflection.MethodInfo In GetType(Math).GetMethods()
                Dim parameters() As Reflection.ParameterInfo = method.GetParameters()
                If String.Equals(method.Name, name, StringComparison.OrdinalIgnoreCase) AndAlso parameters.Length = arguments.Count AndAlso
                        parameters.All(Function(p) p.ParameterType Is GetType(Double)) Then
                    Return Convert.ToDouble(method.Invoke(Nothing, arguments.ToArray()))
                End If
            Next
            Throw New FormatException("Unknown function: " & name & " with " & arguments.Count & " argument(s)")
        End Function

        Private Function Accept(ByVal symbol As String) As Boolean
            ' Number and name tokens have an empty symbol group, so they never match a symbol
            ' here.
            If position < tokens.Count AndAlso tokens(position).Groups("symbol").Value = symbol Then
                position += 1
                Return True
            End If
            Return False
        End Function

        Private Function Unexpected() As FormatException
            If position >= tokens.Count Then Return New FormatException("Unexpected end of expression")
            ' The match text includes the leading spaces, so it is trimmed before it goes into the
            ' message.
            Return New FormatException("Unexpected '" & tokens(position).Value.Trim() & "'")
        End Function

    End Class

End Namespace
