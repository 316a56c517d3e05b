''' <summary>
''' Exception for a user abort. The parameterless constructor uses an empty message, and
''' MeldungAnzeigen stays True unless the two-argument constructor passes False or the property is
''' set later.
''' </summary>
Public Class UserAbortException
    Inherits Exception

    Public Sub New()
        Me.New(String.Empty)
    End Sub

    Public Sub New(ByVal message As String)
        Me.New(message, True)
    End Sub

    Public Sub New(ByVal message As String, ByVal meldungAnzeigen As Boolean)
        MyBase.New(message)
        Me.MeldungAnzeigen = meldungAnzeigen
    End Sub

    Public Overloads Property MeldungAnzeigen As Boolean = True
End Class
