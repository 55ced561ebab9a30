''' <summary>
''' Stand-in for the Windows Script Control (MSScriptControl.ScriptControl, a COM component that
''' can't be had here). It holds only what WaveModify calls: Language, UseSafeSubset, Eval and
''' Error.Description. Eval evaluates numeric VBScript expressions itself: numbers, + - * / \ Mod ^,
''' unary minus, parentheses, the comparisons (True is -1) and the numeric functions Abs, Atn, Cos,
''' Exp, Fix, Int, Log, Round, Sgn, Sin, Sqr and Tan, in VBScript's precedence, without regard to
''' case. Anything it can't evaluate raises an error and leaves its text in Error.Description.
''' </summary>
Public Class ScriptControl
    Public Property Language As String
    Public Property UseSafeSubset As Boolean
    Public ReadOnly Property [Error] As New ScriptError

    Private Formel As String
    Private Pos As Integer

    Public Function Eval(ByVal Expression As String) As Object
        [Error].Description = ""
        Formel = Expression
        Pos = 0
        Try
            Dim Result As Double = Comparison()
            If Peek() <> "" Then Fail("Syntax error")
            If Double.IsNaN(Result) Or Double.IsInfinity(Result) Then Fail("Overflow")
            Return Result
        Catch ex As Exception
            [Error].Description = ex.Message
            Throw New System.Runtime.InteropServices.COMException(ex.Message)
        End Try
    End Function

    Private Sub Fail(ByVal Message As String)
        Throw New InvalidOperationException(Message)
    End Sub

    ' The next character after blanks, or "" at the end.
    Private Function Peek() As String
        Do While Pos < Formel.Length AndAlso Char.IsWhiteSpace(Formel(Pos))
            Pos += 1
        Loop
        If Pos < Formel.Length Then Return Formel(Pos) Else Return ""
    End Function

    Private Function Accept(ByVal Token As String) As Boolean
        Peek()
        If String.Compare(Mid(Formel, Pos + 1, Token.Length), Token, True) <> 0 Then Return False
        ' A word operator must not run on into a name, so "Mod" does not match "Modx".
        If Char.IsLetter(Token(0)) AndAlso Pos + Token.Length < Formel.Length AndAlso Char.IsLetterOrDigit(Formel(Pos + Token.Length)) Then Return False
        Pos += Token.Length
        Return True
    End Function

    ' Lowest level: = <> <= >= < >, each giving -1 for True and 0 for False.
    Private Function Comparison() As Double
        Dim Links As Double = Additive()
        Do
            If Accept("<>") Then
                Links = If(Links <> Additive(), -1, 0)
            ElseIf Accept("<=") Then
                Links = If(Links <= Additive(), -1, 0)
            ElseIf Accept(">=") Then
                Links = If(Links >= Additive(), -1, 0)
            ElseIf Accept("=") Then
                Links = If(Links = Additive(), -1, 0)
            ElseIf Accept("<") Then
                Links = If(Links < Additive(), -1, 0)
            ElseIf Accept(">") Then
                Links = If(Links > Additive(), -1, 0)
            Else
                Return Links
            End If
        Loop
    End Function

    Private Function Additive() As Double
        Dim Links As Double = Modulo()
        Do
            If Accept("+") Then
                Links += Modulo()
            ElseIf Accept("-") Then
                Links -= Modulo()
            Else
                Return Links
            End If
        Loop
    End Function

    ' Mod and \ round both operands to whole numbers first, as VBScript does.
    Private Function Modulo() As Double
        Dim Links As Double = IntDivision()
        Do While Accept("Mod")
            Dim Rechts As Double = Math.Round(IntDivision())
            If Rechts = 0 Then Fail("Division by zero")
            Links = Math.Round(Links) Mod Rechts
        Loop
        Return Links
    End Function

    Private Function IntDivision() As Double
        Dim Links As Double = Multiplicative()
        Do While Accept("\")
            Dim Rechts As Double = Math.Round(Multiplicative())
            If Rechts = 0 Then Fail("Division by zero")
            Links = Math.Truncate(Math.Round(Links) / Rechts)
        Loop
        Return Links
    End Function

    Private Function Multiplicative() As Double
        Dim Links As Double = Unary()
        Do
            If Accept("*") Then
                Links *= Unary()
            ElseIf Accept("/") Then
                Dim Rechts As Double = Unary()
                If Rechts = 0 Then Fail("Division by zero")
                Links /= Rechts
            Else
                Return Links
            End If
        Loop
    End Function

    ' Unary minus binds less tightly than ^, so -2^2 is -4.
    Private Function Unary() As Double
        If Accept("-") Then Return -Unary()
        If Accept("+") Then Return Unary()
        Return Power()
    End Function

    Private Function Power() As Double
        Dim Links As Double = Primary()
        Do While Accept("^")
            Links = Math.Pow(Links, Exponent())
        Loop
        Return Links
    End Function

    Private Function Exponent() As Double
        If Accept("-") Then Return -Exponent()
        If Accept("+") Then Return Exponent()
        Return Primary()
    End Function

    Private Function Primary() As Double
        Dim Zeichen As String = Peek()
        If Zeichen = "" Then Fail("Syntax error")
        If Accept("(") Then
            Dim Wert As Double = Comparison()
            If Not Accept(")") Then Fail("Expected ')'")
            Return Wert
        End If
        If Char.IsDigit(Zeichen) Or Zeichen = "." Then Return Number()
        If Not Char.IsLetter(Zeichen) Then Fail("Syntax error")
        Dim Start As Integer = Pos
        Do While Pos < Formel.Length AndAlso Char.IsLetterOrDigit(Formel(Pos))
            Pos += 1
        Loop
        Dim Name As String = Formel.Substring(Start, Pos - Start).ToLowerInvariant()
        If Name = "true" Then Return -1
        If Name = "false" Then Return 0
        If Not Accept("(") Then Fail("Variable is undefined: '" & Name & "'")
        Dim X As Double = Comparison()
        If Not Accept(")") Then Fail("Expected ')'")
        Select Case Name
            Case "abs" : Return Math.Abs(X)
            Case "atn" : Return Math.Atan(X)
            Case "cos" : Return Math.Cos(X)
            Case "exp" : Return Math.Exp(X)
            Case "fix" : Return Math.Truncate(X)
            Case "int" : Return Math.Floor(X)
            Case "round" : Return Math.Round(X)
            Case "sgn" : Return Math.Sign(X)
            Case "sin" : Return Math.Sin(X)
            Case "tan" : Return Math.Tan(X)
            Case "log"
                If X <= 0 Then Fail("Invalid procedure call or argument")
                Return Math.Log(X)
            Case "sqr"
                If X < 0 Then Fail("Invalid procedure call or argument")
                Return Math.Sqrt(X)
        End Select
        Fail("Type mismatch: '" & Name & "'")
        Return 0
    End Function

    ' Digits with an optional decimal point and exponent, such as 12, .5, 3.25 or 1.5E-05.
    Private Function Number() As Double
        Dim Start As Integer = Pos
        Do While Pos < Formel.Length AndAlso (Char.IsDigit(Formel(Pos)) Or Formel(Pos) = "."c)
            Pos += 1
        Loop
        If Pos < Formel.Length AndAlso Char.ToUpperInvariant(Formel(Pos)) = "E"c Then
            Dim Merke As Integer = Pos
            Pos += 1
            If Pos < Formel.Length AndAlso (Formel(Pos) = "+"c Or Formel(Pos) = "-"c) Then Pos += 1
            If Pos < Formel.Length AndAlso Char.IsDigit(Formel(Pos)) Then
                Do While Pos < Formel.Length AndAlso Char.IsDigit(Formel(Pos))
                    Pos += 1
                Loop
            Else
                Pos = Merke
            End If
        End If
        Dim Wert As Double
        If Not Double.TryParse(Formel.Substring(Start, Pos - Start), Globalization.NumberStyles.Float, Globalization.CultureInfo.InvariantCulture, Wert) Then Fail("Syntax error")
        Return Wert
    End Function
End Class

''' <summary>
''' The Error object of the stand-in: the description of the last failed Eval.
''' </summary>
Public Class ScriptError
    Public Property Description As String = ""
End Class
