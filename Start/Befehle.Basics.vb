Imports System.ComponentModel
Imports ALVEDOR.Basics.bnNETDBConnect
Imports ALVEDOR.Basics.bnNETGrdSrv

' Befehle für die Basics (bnNETDBConnect, bnNETDbConn, bnNETGrdSrv).
Partial Public Class Befehle

    <Description("Datenbanken [DBArt]: die Datenbankpfade aus bnContrl.ini")>
    Public Shared Function Datenbanken(args() As String) As Integer
        Using oDBConnect As New DBConnect
            ' Without a readable configuration the error goes to standard error and the command
            ' returns 1.
            If Not oDBConnect.Init(clsBnNETInit.AppPath, clsBnNETInit.LoginInfo, clsBnNETInit.EigeneGrundDaten) Then
                Console.Error.WriteLine("Keine bnContrl.ini in " & clsBnNETInit.AppPath)
                Return 1
            End If
            For Each nArt As DBArten In [Enum].GetValues(GetType(DBArten))
                ' Without an argument every DBArten value is printed; otherwise only the name
                ' matched case-insensitively. An unknown name prints nothing and still returns 0.
                If args.Length = 0 OrElse String.Equals(args(0), nArt.ToString, StringComparison.OrdinalIgnoreCase) Then
                    Console.WriteLine(nArt.ToString.PadRight(26) & oDBConnect.GetDBPfad(nArt))
                End If
            Next
        End Using
        Return 0
    End Function

    <Description("Grunddaten <Feld> [Wert]: ein Grunddatenfeld schreiben (mit Wert) und lesen")>
    Public Shared Function Grunddaten(args() As String) As Integer
        Using oGrdSrv As New clsBnNETGrdSrv
            Dim sMeldung As String = ""
            If Not oGrdSrv.Init(clsBnNETInit.AppPath, clsBnNETInit.LoginInfo, clsBnNETInit.EigeneGrundDaten, sMeldung) Then
                Console.Error.WriteLine(sMeldung)
                Return 1
            End If
            ' The field is written only when a value is given, and it is read back afterwards so
            ' the output shows the stored result; an unset field prints "(nicht gesetzt)".
            If args.Length > 1 Then oGrdSrv.Schreiben(args(0), enumFeldtyp.Alpha, args(1))
            Console.WriteLine(args(0) & " = " & oGrdSrv.Lesen(args(0), enumFeldtyp.Alpha, "(nicht gesetzt)"))
        End Using
        Return 0
    End Function

End Class
