''' <summary>
''' Fehlerobjekt der Basics: Text und Nummer eines Fehlers, den eine Komponente an ihren Aufrufer
''' zurückgibt. Die Teile importieren den Typ nur (003 clsBnNETAdress.vb).
''' </summary>
Public Class clsBnNETError
End Class
