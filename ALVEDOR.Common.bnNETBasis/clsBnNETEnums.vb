''' <summary>
''' Aufzählungen, die die Programmteile über die Schnittstellen austauschen.
''' </summary>
Public Class clsBnNETEnums

    ''' <summary>
    ''' Zugriff eines Archivstempels (ArchivStempel.Zugriff): für alle Benutzer oder nur für den
    ''' Benutzer, der ihn angelegt hat.
    ''' </summary>
    Public Enum EnumAPIArchivStempelZugriff
        bnArchivStempelPersoenl = 1
    End Enum

End Class
