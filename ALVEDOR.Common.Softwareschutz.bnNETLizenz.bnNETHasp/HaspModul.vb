Imports ALVEDOR.Common.Softwareschutz.bnNETLizenz.Contracts

''' <summary>
''' Ein Modul eines Safenet-Schlüssels. Gültig mit mindestens einer Lizenz und ohne abgelaufenes Datum.
''' </summary>
Public Class HaspModul
    Implements IModul

    Public Property ID As EnumModulliste Implements IModul.ID
    Public Property Ablaufdatum As Date? Implements IModul.Ablaufdatum
    Public Property GesamtzahlLizenzen As Integer Implements IModul.GesamtzahlLizenzen
    Public Property Name As String Implements IModul.Name

    ''' <summary>
    ''' Die Features 101 bis 159 des Schlüssels stehen für die Modulbits 2 ^ 0 bis 2 ^ 58:
    ''' Feature 101 ist Bit &amp;H1, Feature 102 Bit &amp;H2 usw.
    ''' </summary>
    Public Sub modulIDAusIntegerParsen(featureID As Integer)
        ID = HaspLizenz.KonvertiereModulIDinEnum(1L << (featureID - 101))
        Name = ID.ToString
    End Sub

    Public Function Gültig() As Boolean Implements IModul.Gültig
        If GesamtzahlLizenzen <= 0 Then Return False
        Return Not Ablaufdatum.HasValue OrElse Ablaufdatum.Value.Date >= Date.Today
    End Function

    Public Overrides Function ToString() As String Implements IModul.ToString
        Return String.Format("{0} ({1} Lizenzen)", If(Name, ID.ToString), GesamtzahlLizenzen)
    End Function

End Class
