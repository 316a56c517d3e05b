' Implements ILizenznehmer with plain auto-properties and no logic, so a new instance holds
' Nothing in every licensee field until a caller assigns it.
Imports ALVEDOR.Common.Softwareschutz.bnNETLizenz.Contracts

Public Class AdresseLeer
    Implements ILizenznehmer

    Public Property Firmenname As String Implements ILizenznehmer.Firmenname
    Public Property Name As String Implements ILizenznehmer.Name
    Public Property Ort As String Implements ILizenznehmer.Ort
    Public Property PLZ As String Implements ILizenznehmer.PLZ
    Public Property Strasse As String Implements ILizenznehmer.Strasse
    Public Property VaillantLizenzNummer As String Implements ILizenznehmer.VaillantLizenzNummer
End Class
