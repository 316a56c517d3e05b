Option Explicit On
Option Infer Off
Option Strict On

''' <summary>
''' Comparer zum Sortieren von Gruppen anhand ihres Namens
''' </summary>
''' <remarks></remarks>
Friend Class GruppenComparer
    Implements Generic.IComparer(Of Datenobjekte.clsGruppe)

    Public Function Compare(ByVal x As Datenobjekte.clsGruppe, ByVal y As Datenobjekte.clsGruppe) As Integer Implements System.Collections.Generic.IComparer(Of Datenobjekte.clsGruppe).Compare

        Return x.Name.CompareTo(y.Name)

    End Function

End Class
