''' <summary>
''' License exception whose Message returns the constructor text, kept in its own field rather than
''' passed to the base.
''' </summary>
Public Class LizenzAllgemeinException
    Inherits LizenzException
    Private _message As String
    Public Sub New(message As String)
        _message = message
    End Sub

    Public Overrides ReadOnly Property Message As String
        Get
            Return _message
        End Get
    End Property
End Class
