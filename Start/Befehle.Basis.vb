Imports System.ComponentModel

' Befehle für 013 (ALVEDOR.Common.bnNETBasis).
Partial Public Class Befehle

    <Description("Anmeldung: Firma und Benutzer aus LoginInfo [""Firma<Tab>Benutzer""]")>
    Public Shared Function Anmeldung(args() As String) As Integer
        If args.Length > 0 Then
            clsBnNETInit.ResetLoginInfo()
            clsBnNETInit.LoginInfo = args(0).Replace("\t", vbTab)
        End If
        Console.WriteLine("AppPath:    " & clsBnNETInit.AppPath)
        Console.WriteLine("FirmenID:   " & clsBnNETInit.FirmenID)
        Console.WriteLine("BenutzerID: " & clsBnNETInit.BenutzerID)
        Return 0
    End Function

    <Description("Verschluesseln <Text>: Text verschlüsseln und wieder entschlüsseln")>
    Public Shared Function Verschluesseln(args() As String) As Integer
        Dim sGeheim As String = Security.encryptString(args(0))
        Console.WriteLine("verschlüsselt: " & sGeheim)
        Console.WriteLine("entschlüsselt: " & Security.decryptString(sGeheim))
        Return 0
    End Function

    <Description("Kalenderwoche [Datum]: Kalenderwoche eines Datums")>
    Public Shared Function Kalenderwoche(args() As String) As Integer
        Dim dDatum As DateTime = If(args.Length > 0, DateTime.Parse(args(0)), DateTime.Today)
        Console.WriteLine("KW " & clsBnNETRessources.getKW(dDatum))
        Return 0
    End Function

End Class
