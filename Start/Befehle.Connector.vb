Imports System.ComponentModel
Imports System.Linq.Expressions
Imports System.Reflection

' Befehle für 003 (ALVEDOR.Connector): je Connector-Klasse ein Befehl. Er legt die Klasse an, wie das
' Hauptprogramm es tut, initialisiert sie mit clsBnNETInit, ruft ihre Hauptaufrufe mit den Argumenten
' auf und zeigt, was zurückkommt und welche Ereignisse der Connector von der Komponente weitergibt.
Partial Public Class Befehle

    ''' <summary>Meldet jedes Ereignis des Connectors mit seinen Argumenten auf der Konsole.</summary>
    Private Shared Sub ZeigeEreignisse(ByVal oConnector As Object)
        Dim miEreignis As MethodInfo = GetType(Befehle).GetMethod("Ereignis", BindingFlags.NonPublic Or BindingFlags.Static)
        For Each ev As EventInfo In oConnector.GetType.GetEvents
            Dim aPar = ev.EventHandlerType.GetMethod("Invoke").GetParameters.Select(Function(p) Expression.Parameter(p.ParameterType, p.Name)).ToArray
            Dim aWerte = Expression.NewArrayInit(GetType(Object), aPar.Select(Function(p) CType(Expression.Convert(p, GetType(Object)), Expression)))
            Dim oAufruf = Expression.Call(miEreignis, Expression.Constant(ev.Name), aWerte)
            ev.AddEventHandler(oConnector, Expression.Lambda(ev.EventHandlerType, oAufruf, aPar).Compile)
        Next
    End Sub

    Private Shared Sub Ereignis(ByVal sName As String, ByVal aWerte() As Object)
        Console.WriteLine("Ereignis " & sName & "(" & String.Join(", ", aWerte.Select(AddressOf Wert)) & ")")
    End Sub

    Private Shared Sub Zeige(ByVal sAufruf As String, ByVal oErgebnis As Object)
        Console.WriteLine(sAufruf & " = " & Wert(oErgebnis))
    End Sub

    Private Shared Function Wert(ByVal o As Object) As String
        If o Is Nothing Then Return "Nothing"
        If TypeOf o Is String Then Return """" & CStr(o) & """"
        If TypeOf o Is Array Then Return "{" & String.Join(", ", CType(o, Array).Cast(Of Object).Select(AddressOf Wert)) & "}"
        Return o.ToString
    End Function

    Private Shared Function Arg(ByVal args() As String, ByVal i As Integer, ByVal sVorgabe As String) As String
        Return If(args.Length > i, args(i), sVorgabe)
    End Function

    <Description("Adressen [AdrNrGes]: Adressverwaltung öffnen, Adresse übernehmen, Konditionen, Datum (bnNETAdress)")>
    Public Shared Function Adressen(args() As String) As Integer
        Using o As New Connector.Adressverwaltung.bnNETAdress.clsBnNETAdress(clsBnNETInit.AppPath, clsBnNETInit.LoginInfo, clsBnNETInit.EigeneGrundDaten, False, "", False)
            ZeigeEreignisse(o)
            Zeige("AdressVerwaltung(False, AdrNrGes)", o.AdressVerwaltung(False, Arg(args, 0, "F01-10001")))
            Zeige("AdressUebernahme(AdrNrGes).AdrNrGes", o.AdressUebernahme(Arg(args, 0, "F01-10001")).AdrNrGes)
            Zeige("ShowKonditionen(3)", o.ShowKonditionen(3))
            Zeige("GetDate(#2026-12-24#)", o.GetDate(#12/24/2026#))
        End Using
        Return 0
    End Function

    <Description("Rechner <Ausdruck>: Ausdruck mit dem Rechner des Auftragsjournals berechnen (bnNETAuftragsJournal)")>
    Public Shared Function Rechner(args() As String) As Integer
        Using o As New Connector.Journale.Auftragsjournal.bnNETAuftragsjournal.Servers.clsRechner
            Zeige("Berechne(" & Arg(args, 0, "(120 + 30) * 1.19") & ")", o.Berechne(Arg(args, 0, "(120 + 30) * 1.19")))
        End Using
        Return 0
    End Function

End Class
