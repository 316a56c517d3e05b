''' <summary>Die Programmteile, deren Rechte die Teile abfragen (GetUserRights, in 013 clsBnNETUserRights.vb).</summary>
Partial Public Class clsBnNETUserRights

    ''' <summary>Rechte-IDs der Programmteile (logRechte.RechteID).</summary>
    Public Enum enuRights
        Allg_Archiv = 700
        Allg_Archiv_Einstellungen = 701
        Allg_Archiv_Vorgangsbezogen = 702
        Allg_Archiv_Privat = 703
    End Enum

End Class
