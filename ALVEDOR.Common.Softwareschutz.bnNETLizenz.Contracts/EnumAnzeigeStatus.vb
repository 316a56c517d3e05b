''' <summary>
''' Demo is 0, so an unset status means Demo. The other members follow as 1 to 4.
''' </summary>
Public Enum EnumAnzeigeStatus
    ''' <summary>
    ''' Alle Funktionen sind gesperrt. Im Dialog kann eine Lizenz aktivert werden.
    ''' </summary>
    Demo = 0
    ''' <summary>
    ''' Wird nur für allgemeine Lizenz gefrdert. Im Dialog kann eine Lizenz aktivert werden.
    ''' </summary>
    AktivierungNötig
    ''' <summary>
    ''' Es sind viele Funktionen einsetzbar. Im Dialog kann ein Update angezeigt werden.
    ''' </summary>
    StandardAnzeige
    ''' <summary>
    ''' Es sind viele Funktionen einsetzbar. Der Dialog zeigt nur Serienummer, Updatenummer keine Links zu Dialogen.
    ''' </summary>
    StandardAnzeigeOhneUmzug
    ''' <summary>
    ''' Anforderung eines Addressupdates
    ''' </summary>
    AdresseingabeDongel

    ''' <summary>
    ''' Die Namen, unter denen Dialoge (Dialoge), Lizenzierung und bnNETHasp dieselben Anzeigen anfordern.
    ''' </summary>
    AnzeigeDialogAktivierung = AktivierungNötig
    AnzeigeDialogStandard = StandardAnzeige
    AnzeigeDialogStandardOhneUmzug = StandardAnzeigeOhneUmzug
    AnzeigeAdressEingabeDongle = AdresseingabeDongel
    ''' <summary> Willkommen in der Demoversion: der Demo-Dialog
    ''' </summary>
    WillkommensMeldung = Demo
    ''' <summary> Lizenzanzeige mit Updates
    ''' </summary>
    UpGrades = StandardAnzeige
    ''' <summary> Die Laufzeit endet bald oder ist abgelaufen: der Dialog Lizenz ohne Aktivierung zeigt das Ablaufdatum
    ''' </summary>
    LaufzeitWarnung = AktivierungNötig
    ''' <summary> Der Lizenznehmer fehlt: Adresseingabe
    ''' </summary>
    LizenznehmerDialog = AdresseingabeDongel
End Enum
