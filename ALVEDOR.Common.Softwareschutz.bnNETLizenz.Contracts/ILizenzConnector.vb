''' <summary>
''' Implementations are IDisposable, so whoever owns the connector must dispose it.
''' </summary>
Public Interface ILizenzConnector

    Inherits IDisposable

    ReadOnly Property Lizenz As ILizenz

    Sub AktiviereLizenzschlüssel(Aktivierungsschlüssel As String)
    Sub ZeigeLizenzDialoge()
    ''' <summary>
    ''' Resets one module; ResetModule below takes no module argument.
    ''' </summary>
    Sub ResetModul(modul As EnumModulliste)
    Sub ResetModule()

    ''' <summary>
    ''' Hier wird die CAL-Nummer abgefragt
    ''' </summary>
    ''' <param name="Benutzername">Der Benutzername wird abgelegt</param>
    Sub LogOnUser(Benutzername As String)

    ''' <summary>
    ''' Hier wird die Calnummer freigegeben
    ''' </summary>
    ''' <param name="Benutzername">Der Benutzername wird gelöscht</param>
    Sub LogOffUser(Benutzername As String)

    ''' <summary>
    ''' The address change is passed in together with a code string.
    ''' </summary>
    Sub SetzeLizenznehmer(Lizenznehmer As ILizenznehmer, codeAdressÄnderung As String)

    Function PrüfeWeitereAnmeldungMöglich() As Boolean


    ''' <summary>
    ''' Handlers receive mutable args and can set ZuZeigenderDialog and WeiteresVorgehen.
    ''' </summary>
    Event ZeigeDialoge(sender As Object, e As AnzeigeLizenzDialogeEventArgs)
    Sub SchreibeUpdateNummer()

    ''' <summary>
    ''' Die Seriennummer als Prüfsumme, mit der der Lizenzserver Änderungen annimmt.
    ''' </summary>
    Function RehashLizenz() As String

    ''' <summary>
    ''' Die angemeldeten Benutzer (Benutzername+++PC); Schutzarten ohne Lizenzserver liefern eine leere Liste.
    ''' </summary>
    Function LiefereAngemeldeteBenutzer() As List(Of String)

    ''' <summary>
    ''' The exception itself is passed as the second argument, in place of EventArgs.
    ''' </summary>
    Event LizenzverbindungUnterbrochenEvent(sender As Object, e As Exception)
End Interface
