Imports ALVEDOR.Common.bnNETBasis

''' <summary>Die Einheiten-Auswahl liest MengenEh: Haupteinheit und Nachkommastellen je Einheit.</summary>
<Collection("Fenster")>
Public Class bnNETUnitInputTests

    <Fact>
    Public Sub Einheit_liefert_Haupteinheit_und_Nachkommastellen()
        Dim sDaten As String = Testdaten.Pfad
        Using oForm As New Form, oEinheit As New bnNETUnitInput
            oForm.Controls.Add(oEinheit)
            Assert.True(oEinheit.Init(clsBnNETInit.AppPath, clsBnNETInit.LoginInfo, False))
            oEinheit.bnEinheit = "KG"
            Assert.Equal("kg", oEinheit.bnEinheit)
            Assert.Equal(3, oEinheit.bnNachkommastellen)
            oEinheit.bnEinheit = "Stk"
            Assert.Equal(0, oEinheit.bnNachkommastellen)
            ' Eine Einheit, die die Liste nicht kennt, bleibt als Text mit 2 Nachkommastellen.
            oEinheit.bnEinheit = "Sack"
            Assert.Equal("Sack", oEinheit.bnEinheit)
            Assert.Equal(2, oEinheit.bnNachkommastellen)
        End Using
    End Sub

End Class
