' Stand-in for Eval3, the outside expression-evaluator library (not to be had here): the interface of
' functions the program hands to the evaluator, EvalVariable, and an evaluator of numbers,
' + - * / ^, parentheses and unary minus with the usual precedence.
Option Strict On
Option Explicit On

Imports System.Globalization

Namespace Global.Eval3

    Public Interface iEvalFunctions
        Sub SetAskString(ByRef p_Command As String, ByRef p_Value As Object)
        Sub SetVarString(ByRef p_Command As String, ByRef p_Value As Object)
        Sub GetAskString(ByRef p_Command As String, ByRef p_Value As Object)
        Sub GetVarString(ByRef p_Command As String, ByRef p_Value As Object)
        Sub GetVar(ByRef p_Command As String, ByRef p_Value As Object)
        Sub SetVar(ByRef p_Command As String, ByRef p_Value As Object)
        Sub IncVar(ByRef p_Command As String, ByRef p_Value As Object)
        Sub DecVar(ByRef p_Command As String, ByRef p_Value As Object)
        Sub MultVar(ByRef p_Command As String, ByRef p_Value As Object)
        Sub DivVar(ByRef p_Command As String, ByRef p_Value As Object)
        Sub SetAskGlobString(ByRef p_Command As String, ByRef p_Value As Object)
        Sub SetGlobVarString(ByRef p_Command As String, ByRef p_Value As Object)
        Sub GetAskGlobString(ByRef p_Command As String, ByRef p_Value As Object)
        Sub GetGlobVarString(ByRef p_Command As String, ByRef p_Value As Object)
        Sub GetGlobVar(ByRef p_Command As String, ByRef p_Value As Object)
        Sub SetGlobVar(ByRef p_Command As String, ByRef p_Value As Object)
        Sub IncGlobVar(ByRef p_Command As String, ByRef p_Value As Object)
        Sub DecGlobVar(ByRef p_Command As String, ByRef p_Value As Object)
        Sub mkrGetWindowPos(ByRef p_Command As String, ByRef PixelX As Integer, ByRef PixelY As Integer, ByRef PixelX2 As Integer, ByRef PixelY2 As Integer)
        Sub mkrGetCursorPos(ByRef p_Command As String, ByRef PixelX As Integer, ByRef PixelY As Integer)
    End Interface

    ' Only declared by the program (fields A and B of frmMain).
    Public Class EvalVariable
    End Class

    ''' <summary>Evaluates an arithmetic expression; throws FormatException on a syntax error.</summary>
    Public Class Evaluator
        Private mText As String
        Private mPos As Integer

        Public Function Eval(ByVal p_Expression As String) As Double
            mText = p_Expression.Replace(" ", "")
            mPos = 0
            Dim result As Double = ParseSum()
            If mPos < mText.Length Then Throw New FormatException("Unexpected '" & mText(mPos) & "'")
            Return result
        End Function

        Private Function Peek() As Char
            If mPos < mText.Length Then Return mText(mPos)
            Return ChrW(0)
        End Function

        Private Function ParseSum() As Double
            Dim value As Double = ParseProduct()
            Do While Peek() = "+"c OrElse Peek() = "-"c
                mPos += 1
                If mText(mPos - 1) = "+"c Then value += ParseProduct() Else value -= ParseProduct()
            Loop
            Return value
        End Function

        Private Function ParseProduct() As Double
            Dim value As Double = ParseUnary()
            Do While Peek() = "*"c OrElse Peek() = "/"c
                mPos += 1
                If mText(mPos - 1) = "*"c Then value *= ParseUnary() Else value /= ParseUnary()
            Loop
            Return value
        End Function

        Private Function ParseUnary() As Double
            If Peek() = "-"c Then mPos += 1 : Return -ParseUnary()
            If Peek() = "+"c Then mPos += 1 : Return ParseUnary()
            Return ParsePower()
        End Function

        ' ^ binds tighter than unary minus and is right-associative: -2^2 = -4, 2^3^2 = 512
        Private Function ParsePower() As Double
            Dim value As Double = ParseAtom()
            If Peek() = "^"c Then
                mPos += 1
                Return Math.Pow(value, ParseUnary())
            End If
            Return value
        End Function

        Private Function ParseAtom() As Double
            If Peek() = "("c Then
                mPos += 1
                Dim value As Double = ParseSum()
                If Peek() <> ")"c Then Throw New FormatException("Missing ')'")
                mPos += 1
                Return value
            End If
            Dim start As Integer = mPos
            Do While Char.IsDigit(Peek()) OrElse Peek() = "."c
                mPos += 1
            Loop
            If start = mPos Then Throw New FormatException("Number expected at " & (start + 1))
            Return Double.Parse(mText.Substring(start, mPos - start), CultureInfo.InvariantCulture)
        End Function
    End Class

End Namespace
