''' <summary>Eine Adresse, bestimmt durch ihre Gesamt-Adressnummer (Firma + Adressnummer).</summary>
Public Class Adresse
    Public AdrNrGes As String = ""
    Public Name As String = ""
End Class

''' <summary>Mehrere Adressen, z. B. die Empfänger einer SMS.</summary>
Public Class Adressen
    Inherits System.Collections.Generic.List(Of Adresse)
End Class

''' <summary>Ein Ansprechpartner einer Adresse.</summary>
Public Class Kontakt
    Public AdrNrGes As String = ""
    Public Name As String = ""
    Public Telefon As String = ""
End Class

''' <summary>Mehrere Ansprechpartner.</summary>
Public Class Kontakte
    Inherits System.Collections.Generic.List(Of Kontakt)
End Class

''' <summary>Eine Zahlungskondition einer Adresse.</summary>
Public Class Kondition
    Public KonditionsNr As Integer
    Public Bezeichnung As String = ""
End Class
