Imports ALVEDOR.Basics.bnNETDbConn
Imports ALVEDOR.Basics.bnNETDBConnect

''' <summary>
''' Der Adressserver: öffnet die Adressen der Firma (Tabelle AdrAdressen der Datenbank
''' DBArten.StammBasis) für die Adresslisten (Adressen).
''' </summary>
Public Class clsNETAdrSrv

    Friend Pfad As String = ""

    Public Function Init(ByVal sAppPath As String, ByVal sLoginInfo As String, ByVal bEigeneGrundDaten As Boolean, ByVal bNurLesen As Boolean) As Boolean
        Using oDBConnect As New DBConnect
            oDBConnect.Init(sAppPath, sLoginInfo, bEigeneGrundDaten)
            Pfad = oDBConnect.GetDBPfad(DBArten.StammBasis)
        End Using
        Return IO.File.Exists(Pfad)
    End Function

End Class
