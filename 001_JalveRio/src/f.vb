''' <summary>
''' A setting step with no arguments, run through Invoke.
''' </summary>
Public Delegate Sub f()
