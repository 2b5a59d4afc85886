''' <summary>
''' Delegate for a procedure that takes one untyped argument and returns nothing.
''' </summary>
Friend Delegate Sub FunctionCall(param As Object)
