''' <summary>
''' Exception the equation-of-state classes throw, carrying a resource message and sometimes an
''' inner DivideByZeroException.
''' </summary>
Public Class TelraRenException
    Inherits Exception

    Public Sub New()
    End Sub
    Public Sub New(ByVal msg As String)
        MyBase.new(msg)
    End Sub
    Public Sub New(ByVal msg As String, ByVal innerException As Exception)
        MyBase.new(msg, innerException)
    End Sub
End Class
