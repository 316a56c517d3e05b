Imports ALVEDOR.Common.Softwareschutz.bnNETLizenz.Contracts

''' <summary>
''' Ein Modul einer Mirage-Lizenz. Gültig ist es mit mindestens einer Lizenz und einem Ablaufdatum
''' von heute oder später (ohne Ablaufdatum unbegrenzt).
''' </summary>
Public Class MirageLizenzmodul
    Implements IModul

    Public Property ID As EnumModulliste Implements IModul.ID
    Public Property Ablaufdatum As Date? Implements IModul.Ablaufdatum
    Public Property GesamtzahlLizenzen As Integer Implements IModul.GesamtzahlLizenzen
    Public Property Name As String Implements IModul.Name

    Public Function Gültig() As Boolean Implements IModul.Gültig
        If GesamtzahlLizenzen <= 0 Then Return False
        Return Not Ablaufdatum.HasValue OrElse Ablaufdatum.Value.Date >= Date.Today
    End Function

    Public Overrides Function ToString() As String Implements IModul.ToString
        Return String.Format("{0} ({1} Lizenzen, bis {2})", If(Name, ID.ToString), GesamtzahlLizenzen, If(Ablaufdatum.HasValue, Ablaufdatum.Value.ToShortDateString, "unbegrenzt"))
    End Function

End Class
