Imports ALVEDOR.Common.Softwareschutz.bnNETLizenz.Contracts

''' <summary>
''' Lizenznehmer einer Mirage-Lizenz (auch der feste Lizenznehmer des Demomodus).
''' </summary>
Public Class MirageLizenznehmer
    Implements ILizenznehmer

    Public Property Firmenname As String Implements ILizenznehmer.Firmenname
    Public Property Name As String Implements ILizenznehmer.Name
    Public Property Strasse As String Implements ILizenznehmer.Strasse
    Public Property PLZ As String Implements ILizenznehmer.PLZ
    Public Property Ort As String Implements ILizenznehmer.Ort
    ''' <summary>
    ''' Laden never fills this field, so it stays Nothing on a holder read from the file.
    ''' SetzeLizenznehmer still joins it as the sixth "|" part, where Nothing becomes an empty part.
    ''' </summary>
    Public Property VaillantLizenzNummer As String Implements ILizenznehmer.VaillantLizenzNummer

End Class
