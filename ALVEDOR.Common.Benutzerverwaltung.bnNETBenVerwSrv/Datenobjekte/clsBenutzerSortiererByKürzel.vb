' Orders clsUser objects by their login code for generic sorting, such as List(Of clsUser).Sort.
Namespace Datenobjekte

    Public Class clsBenutzerSortiererByKürzel
        Implements System.Collections.Generic.IComparer(Of clsUser)

        Public Function Compare(ByVal x As clsUser, ByVal y As clsUser) As Integer Implements System.Collections.Generic.IComparer(Of clsUser).Compare

            ' The comparison ignores case, so "abc" and "ABC" compare as 0 and keep no fixed
            ' order.
            Return String.Compare(x.Anmeldekürzel, y.Anmeldekürzel, True)

        End Function

    End Class

End Namespace
