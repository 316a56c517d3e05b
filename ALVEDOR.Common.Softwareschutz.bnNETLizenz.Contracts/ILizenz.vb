Public Interface ILizenz

    ReadOnly Property Connector As ILizenzConnector
    Property Lizenznehmer As ILizenznehmer
    ''' <summary>
    ''' The serial number is also available in serialised form as a string.
    ''' </summary>
    ReadOnly Property Seriennummer As Long
    ReadOnly Property SeriennummerSerialisiert As String
    ReadOnly Property SoftwareschutzArtSerialisiert As String
    ReadOnly Property LizenzStatus As EnumLizenzStatus
    ReadOnly Property GesamtzahlBenutzer As Integer
    ''' <summary>
    ''' Liefert die gültigen Module im Programm zurück.
    ''' </summary>
    ReadOnly Property GültigeModule As List(Of IModul)
    ''' <summary>
    ''' Liefert die aufrufbaren Module im Programm.
    ''' </summary>
    ReadOnly Property ProgramModule As List(Of IModul)
    Property Updatenummer As Integer
    ''' <summary>
    ''' Nothing means no runtime date is set.
    ''' </summary>
    Property Laufzeit As Nullable(Of Date)
    ''' <summary>
    ''' A flags value: test single violations with And, not with =.
    ''' </summary>
    ReadOnly Property KopierschutzStatus As EnumKopierschutzStatus
    ''' <summary>
    ''' Die Lizenzinformation des alten Schlüssels als XML (Safenet); sonst leer.
    ''' </summary>
    Property LegacyInfo As String

    ''' <summary>
    ''' Looks up the module entry for one EnumModulliste value.
    ''' </summary>
    Function LiefereModulInfo(modID As EnumModulliste) As IModul

End Interface
