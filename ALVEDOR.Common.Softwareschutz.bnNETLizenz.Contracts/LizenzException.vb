''' <summary>
''' Abstract base of the license exceptions; each subclass must supply Message itself.
''' </summary>
Public MustInherit Class LizenzException
    Inherits Exception
    Public MustOverride Overrides ReadOnly Property Message As String
End Class
