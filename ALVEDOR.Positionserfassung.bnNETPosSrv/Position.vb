''' <summary>Eine Position eines Vorgangs (Angebot, Auftrag, LV).</summary>
Public Class Position
    Public PosNr As String = ""
    Public Menge As Double
    Public Einheit As String = ""
    Public Langtext As String = ""
End Class

''' <summary>Eine reine Textposition eines Vorgangs.</summary>
Public Class TextPosition
    Public PosNr As String = ""
    Public Langtext As String = ""
End Class
