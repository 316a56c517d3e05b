''' <summary>
''' Die Art der Datenbank einer Abfrage, als nModus an clsConnRS.SQL übergeben. Außer 1 (NULL als
''' Leerwert) liefern alle Arten NULL als DBNull.
''' </summary>
Public Enum eDatabaseTyp
    e_ArchivDB = 2
End Enum
