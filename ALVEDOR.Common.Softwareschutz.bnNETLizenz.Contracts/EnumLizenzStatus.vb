''' <summary>
''' OhneAktivierung is 0 and is the default. Fehlerhaft is 2.
''' </summary>
Public Enum EnumLizenzStatus
    ''' <summary>
    ''' Für Lizenzen muß keine Freischaltung beantragt werden
    ''' </summary>
    OhneAktivierung
    ''' <summary>
    ''' Für Lizenz muß ein Freischaltcode vom Hersteller angefordert werden
    ''' </summary>
    MitAktivierung
    ''' <summary>
    ''' In der Lizenzdatei sind Widersprüche enthalten. Es kann keine gültige Lizenz abgeleitet werden
    ''' </summary>
    Fehlerhaft
    ''' <summary>
    ''' Lizenz eines Hardwareschlüssels: ohne Freischaltung aktiv
    ''' </summary>
    Aktiv = OhneAktivierung
End Enum
