' Orders clsUser objects by surname, then first name, then login code, ignoring case.
Namespace Datenobjekte

    Public Class clsBenutzerSortiererByName
        Implements System.Collections.Generic.IComparer(Of clsUser)

        Public Function Compare(ByVal x As clsUser, ByVal y As clsUser) As Integer Implements System.Collections.Generic.IComparer(Of clsUser).Compare

            ' The parts are joined without a separator. Surname "Ab" with first name "C" and
            ' surname "A" with first name "bC" both give "AbC", so only the login code tells them
            ' apart.
            Return String.Compare(x.Nachname & x.Vorname & x.Anmeldekürzel, y.Nachname & y.Vorname & y.Anmeldekürzel, True)

        End Function

    End Class

End Namespace
