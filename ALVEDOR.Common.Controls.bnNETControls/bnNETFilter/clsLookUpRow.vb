' Holds one lookup row: an integer value, a text and an active flag.
Namespace bnNETFilter
Friend Class clsLookUpRow
    Public value As Integer
    Public [text] As String
    Public active As Boolean

End Class
End Namespace
