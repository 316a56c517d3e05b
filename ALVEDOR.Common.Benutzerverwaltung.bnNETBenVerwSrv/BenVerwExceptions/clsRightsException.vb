' Exception type that carries a message and an optional inner exception.
Namespace BenVerwExceptions

    Public Class clsRightsException
        Inherits Exception

        Public Sub New()
            ' Chains to the message constructor with an empty message.
            MyClass.New(String.Empty)
        End Sub

        Public Sub New(ByVal Message As String)
            MyBase.New(Message)

        End Sub

        Public Sub New(ByVal Message As String, ByVal InnerException As Exception)
            MyBase.New(Message, InnerException)
        End Sub


    End Class

End Namespace
