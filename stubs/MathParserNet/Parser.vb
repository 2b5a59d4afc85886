' Stand-in for the MathParserNet library (not served by any registry): only the members that
' xwKeyBoard's calculator key calls. The arithmetic is evaluated by System.Data's expression engine.
Namespace MathParserNet

    Public Enum SimplificationReturnType
        Float = 0
        [Integer] = 1
    End Enum

    Public Class SimplificationReturnValue
        Public Property ReturnType As SimplificationReturnType
        Public Property DoubleValue As Double
        Public Property IntValue As Integer
    End Class

    Public Class Parser
        ''' <summary>Evaluates an arithmetic expression (+ - * / %, parentheses, decimals).</summary>
        Public Function Simplify(ByVal expression As String) As SimplificationReturnValue
            If String.IsNullOrWhiteSpace(expression) Then Throw New ArgumentException("The expression is empty.")
            Dim result As Object
            Using dt As New DataTable
                result = dt.Compute(expression, "")
            End Using
            If result Is Nothing OrElse IsDBNull(result) Then Throw New ArgumentException("The expression has no value.")
            Dim ret As New SimplificationReturnValue
            If TypeOf result Is Integer OrElse TypeOf result Is Long OrElse TypeOf result Is Short Then
                ret.ReturnType = SimplificationReturnType.Integer
                ret.IntValue = CInt(result)
                ret.DoubleValue = CDbl(result)
            Else
                ret.ReturnType = SimplificationReturnType.Float
                ret.DoubleValue = Convert.ToDouble(result, Globalization.CultureInfo.InvariantCulture)
            End If
            Return ret
        End Function
    End Class

End Namespace
