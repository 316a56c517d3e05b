Option Explicit On
Option Infer Off
Option Strict On

''' <summary>
''' Definiert Recht-Abstufungen in (Zahlen)
''' </summary>
''' <remarks></remarks>
Public Enum enumRechte
    Keine = 0       'Kein bestimmtes Recht
    Lesen = 10      'Recht zum Lesen
    Schreiben = 20  'Recht zum Schreiben
    Löschen = 30    'Recht zum Löschen
    Admin = 40      'Administrator (Menü, usw.)
    KWPINTERN = 90  'Nur für interne Zwecke
End Enum
