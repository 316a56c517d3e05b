''' <summary>Ein Termin der Monteursteuerung.</summary>
Public Class clsTermin
    Public ID As Integer
    Public Vorgangsnummer As String = ""
    Public Betreff As String = ""
    Public TerminVon As Date
    Public TerminBis As Date
    Public Teilnehmer As String = ""
End Class

''' <summary>Ausgewähltes Personal (Monteure) der Monteursteuerung.</summary>
Public Class clsUsers
    Public Personalnummern As New System.Collections.Generic.List(Of String)
End Class
