Imports System.ComponentModel
Imports System.IO
Imports System.Reflection

''' <summary>
''' Der Start: setzt clsBnNETInit aus data\, prüft die Lizenz und führt den Befehl aus, den die
''' Befehlszeile nennt. Jeder Teil legt seine Befehle in einer eigenen Datei Befehle.&lt;Teil&gt;.vb ab
''' (Partial Class Befehle, je Befehl eine Shared Function mit Description).
''' </summary>
Public Module Start

    ''' <summary>
    ''' Ordner mit bnContrl.ini und den Datenbanken (ALVEDOR_DATA, sonst data\ im Projektordner), stets absolut:
    ''' Mono findet AppPath &amp; "\Datei" (etwa bnNETMCust.lic) nur unter einem absoluten Pfad.
    ''' </summary>
    Public ReadOnly Property DatenPfad As String
        Get
            Dim sPfad As String = Environment.GetEnvironmentVariable("ALVEDOR_DATA")
            If String.IsNullOrEmpty(sPfad) Then
                sPfad = Path.GetFullPath(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "..", "..", "..", "data"))
            Else
                sPfad = Path.GetFullPath(sPfad)
            End If
            If Not sPfad.EndsWith(Path.DirectorySeparatorChar) Then sPfad &= Path.DirectorySeparatorChar
            Return sPfad
        End Get
    End Property

    Public Function Main(ByVal args() As String) As Integer
        Dim sLogin As String = Environment.GetEnvironmentVariable("ALVEDOR_LOGIN")
        If String.IsNullOrEmpty(sLogin) Then sLogin = "Firma" & vbTab & "ADMIN"
        Common.bnNETBasis.clsBnNETInit.AppPath = DatenPfad
        Common.bnNETBasis.clsBnNETInit.LoginInfo = sLogin
        Common.bnNETBasis.clsBnNETInit.EigeneGrundDaten = False

        Dim befehle = GetType(Befehle).GetMethods(BindingFlags.Public Or BindingFlags.Static) _
                      .Where(Function(m) m.GetCustomAttribute(Of DescriptionAttribute)() IsNot Nothing) _
                      .OrderBy(Function(m) m.Name).ToList()
        If args.Length = 0 Then
            Console.WriteLine("Start <Befehl> [Argumente]")
            For Each m In befehle
                Console.WriteLine("  " & m.Name.ToLower.PadRight(28) & m.GetCustomAttribute(Of DescriptionAttribute)().Description)
            Next
            Return 0
        End If

        Dim befehl = befehle.FirstOrDefault(Function(m) String.Equals(m.Name, args(0), StringComparison.OrdinalIgnoreCase))
        If befehl Is Nothing Then
            Console.Error.WriteLine("Unbekannter Befehl: " & args(0))
            Return 2
        End If
        ' Die Lizenzprüfung läuft vor jedem Befehl; verweigert sie die Lizenz, endet der Start.
        If Not Lizenzpruefung.Pruefen() Then Return 3
        Try
            Return CInt(befehl.Invoke(Nothing, New Object() {args.Skip(1).ToArray()}))
        Catch ex As TargetInvocationException
            ' Die Ursache dazu, wo ein Teil den Fehler in seinen eigenen verpackt (z. B. 002: die Anweisung und darin die verletzte Regel).
            Console.Error.WriteLine("Fehler: " & ex.InnerException.Message & If(ex.InnerException.InnerException Is Nothing, "", " (" & ex.InnerException.InnerException.Message & ")"))
            Return 1
        Finally
            Lizenzpruefung.Beenden()
        End Try
    End Function

End Module

''' <summary>Die Befehle des Starts; jeder Teil ergänzt sie in einer Datei Befehle.&lt;Teil&gt;.vb.</summary>
Partial Public Class Befehle
End Class
