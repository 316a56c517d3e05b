''' <summary>
''' Anzeigen is 0 and is therefore the default.
''' </summary>
Public Enum EnumVordergründigeAnzeige
    Anzeigen
    Verstecken

    ''' <summary>
    ''' Vor einem Lizenzdialog tritt die Anwendung (Splash) zurück, danach wird sie wieder angezeigt.
    ''' </summary>
    MIRAGE_ABFRAGEN = Verstecken
    SplashScreen = Verstecken
    [DEFAULT] = Anzeigen
    Anwendung = Anzeigen
End Enum
