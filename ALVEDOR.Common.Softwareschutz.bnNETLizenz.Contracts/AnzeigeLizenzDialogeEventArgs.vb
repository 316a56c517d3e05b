''' <summary>
''' Event data naming the dialog to show (StandardAnzeige unless set) and the outcome.
''' </summary>
Public Class AnzeigeLizenzDialogeEventArgs
    Public Property ZuZeigenderDialog As EnumAnzeigeStatus = EnumAnzeigeStatus.StandardAnzeige
    Public Property WeiteresVorgehen As EnumEndeStatus
End Class
