Imports System.ComponentModel

' Befehle für 013 (ALVEDOR.Common.bnNETBasis).
Partial Public Class Befehle

    ''' <summary>
    ''' Prints the current login state. With an argument, the login info is reset and then replaced
    ''' by that argument. A typed backslash-t becomes a real tab, so "F01\tADMIN" gives the firm and
    ''' user separated by a tab. Without an argument, only the current values are printed.
    ''' </summary>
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
        ' This is a round trip: the second line equals the input only if encryption and decryption
        ' match. A text argument is required, because args(0) is indexed without a check.
        Dim sGeheim As String = Security.encryptString(args(0))
        Console.WriteLine("verschlüsselt: " & sGeheim)
        Console.WriteLine("entschlüsselt: " & Security.decryptString(sGeheim))
        Return 0
    End Function

    <Description("Kalenderwoche [Datum]: Kalenderwoche eines Datums")>
    Public Shared Function Kalenderwoche(args() As String) As Integer
        ' Without an argument, today's date is used. DateTime.Parse reads the argument by the
        ' current culture's date format, and an unreadable date throws before anything is printed.
        Dim dDatum As DateTime = If(args.Length > 0, DateTime.Parse(args(0)), DateTime.Today)
        Console.WriteLine("KW " & clsBnNETRessources.getKW(dDatum))
        Return 0
    End Function

    <Description("Benutzerrechte <RechteID>: Recht des angemeldeten Benutzers über clsBnNETUserRights (lädt bin\bnNETBenVerwSrv.dll) und seine Adresseinschränkung")>
    Public Shared Function Benutzerrechte(args() As String) As Integer
        ' The rights ID goes through CInt, so a non-numeric argument throws before any output. The
        ' returned level is printed by its enum name.
        Console.WriteLine(clsBnNETInit.BenutzerID & ", Recht " & args(0) & ": " & clsBnNETUserRights.GetUserRights(CInt(args(0))).ToString)
        Console.WriteLine("Adresseinschränkung: '" & clsBnNETUserRights.GetAdressEinschraenkung() & "'")
        Return 0
    End Function

    <Description("Fehlerprotokoll <Meldung> [anzeigen]: einen Fehler protokollieren (log\Start.log); still, oder mit dem Fehlerfenster")>
    Public Shared Function Fehlerprotokoll(args() As String) As Integer
        ' Only a second argument "anzeigen", in any case, shows the error window; anything else
        ' logs silently.
        Dim bAnzeigen As Boolean = args.Length > 1 AndAlso args(1).ToLower = "anzeigen"
        ' Silent mode has to be set before ErrorLog runs, because ErrorLog decides on it whether
        ' to show the window.
        clsBnNETErrorLog.SilentMode = Not bAnzeigen
        Try
            ' The exception is thrown and caught, rather than just constructed, so it carries a
            ' stack trace when it reaches the error log.
            Throw New InvalidOperationException(args(0))
        Catch ex As Exception
            clsBnNETErrorLog.ErrorLog(ex, "Fehlerprotokoll", args(0), MessageBoxIcon.Error)
        End Try
        ' Only the text before the first line feed of the silent message is printed.
        If Not bAnzeigen Then Console.WriteLine("still gemeldet: " & clsBnNETErrorLog.SilentErrorMessage("").Split(ChrW(10))(0))
        ' Silent mode is switched off again whatever the argument was, so later logging in the
        ' same process shows its window again.
        clsBnNETErrorLog.SilentMode = False
        Console.WriteLine("Protokoll: " & clsBnNETRessources.BNWINLOCAL_PATH & "log\Start.log")
        Return 0
    End Function

    ' Die folgenden Befehle rufen 013s Klassen, die als Obsolete("bnNETBasics.dll benutzen", True) markiert
    ' sind und nur in 013 stehen; das Obsolete-Attribut des Befehls lässt den Aufruf zu.

    <Obsolete("bnNETBasics.dll benutzen", True)>
    <Description("Registry [LM] <Programmschlüssel> <Name> [Wert]: Wert in der Registry speichern und lesen (LM: verschlüsselt unter HKLM)")>
    Public Shared Function Registry(args() As String) As Integer
        ' "LM" in first place, in any case, selects the machine-wide store. It is then dropped so
        ' the indices mean the same in both modes: args(0) is the program key, args(1) the name
        ' and args(2) an optional value.
        Dim bLM As Boolean = args(0).ToUpper = "LM"
        If bLM Then args = args.Skip(1).ToArray()
        Dim sWert As String = ""
        ' A value is stored only when given. The read-back below runs in every case, so the output
        ' shows what actually comes back.
        If args.Length > 2 Then
            If bLM Then
                Console.WriteLine("gespeichert: " & clsBnNETRegistry.ValueToRegistryLocalMachine(args(2), args(0), args(1), True))
                ' This reads the HKLM entry directly, without the class, to print the stored form
                ' next to the readable one.
                Console.WriteLine("roh:         " & CStr(Microsoft.Win32.Registry.LocalMachine.OpenSubKey(clsBnNETRegistry.KEY_BNWIN & args(0)).GetValue(args(1))))
            Else
                Console.WriteLine("gespeichert: " & clsBnNETRegistry.ValueToRegistry(args(2), args(0), args(1)))
            End If
        End If
        If bLM Then
            ' The value read comes back through sWert, which is printed below.
            clsBnNETRegistry.ValueFromRegistryLocalMachine1(sWert, args(0), args(1), True)
        Else
            clsBnNETRegistry.ValueFromRegistry(sWert, args(0), args(1))
        End If
        Console.WriteLine(args(1) & " = " & sWert)
        Return 0
    End Function

    <Obsolete("bnNETBasics.dll benutzen", True)>
    <Description("Formlayout [Links Oben Breite Höhe Spaltenbreite]: Lage, Größe, Listen- und Grid-Spalten eines Fensters speichern (mit Werten) und wiederherstellen")>
    Public Shared Function Formlayout(args() As String) As Integer
        ' Five arguments store a layout. The bounds are set, and both the list view's second
        ' column and the grid's "Name" column get the same width. "Name" is also moved to index 1,
        ' so after a restore the grid prints "Name, Kuerzel" instead of the built order "Kuerzel,
        ' Name".
        If args.Length >= 5 Then
            Using frm As Form = LayoutFenster()
                frm.SetBounds(CInt(args(0)), CInt(args(1)), CInt(args(2)), CInt(args(3)))
                CType(frm.Controls(0), ListView).Columns(1).Width = CInt(args(4))
                With CType(frm.Controls(1), C1.Win.C1FlexGrid.C1FlexGrid)
                    .Cols("Name").Width = CInt(args(4))
                    .Cols("Name").Move(1)
                End With
                Console.WriteLine("gespeichert:       " & clsBnNETRegistry.FormToRegistry(frm, clsBnNETRegistry.KEY_BASISTEST))
            End Using
        End If
        ' A fresh window with the defaults from LayoutFenster (column width 120, order Kuerzel,
        ' Name) is built, so any difference in the output comes from FormFromRegistry.
        Dim frmNeu As Form = LayoutFenster()
        Console.WriteLine("wiederhergestellt: " & clsBnNETRegistry.FormFromRegistry(frmNeu, clsBnNETRegistry.KEY_BASISTEST))
        Console.WriteLine("Lage, Größe:       " & frmNeu.Left & ";" & frmNeu.Top & ";" & frmNeu.Width & ";" & frmNeu.Height)
        Console.WriteLine("Spalte Name:       " & CType(frmNeu.Controls(0), ListView).Columns(1).Width)
        With CType(frmNeu.Controls(1), C1.Win.C1FlexGrid.C1FlexGrid)
            Console.WriteLine("Grid-Spalten:      " & .Cols(1).Name & ", " & .Cols(2).Name & "; Name " & .Cols("Name").Width)
        End With
        frmNeu.Dispose()
        Return 0
    End Function

    ''' <summary>
    ''' Builds the test window that Formlayout addresses by control index: 0 is the list view and 1
    ''' is the grid. A manual start position keeps the bounds that are set or restored. The grid has
    ''' three columns, of which only 1 and 2 are named.
    ''' </summary>
    Private Shared Function LayoutFenster() As Form
        Dim frm As New Form With {.Name = "frmLayout", .StartPosition = FormStartPosition.Manual}
        Dim lv As New ListView With {.Name = "lvListe", .View = View.Details}
        lv.Columns.Add("Kürzel", 60)
        lv.Columns.Add("Name", 120)
        frm.Controls.Add(lv)
        Dim fg As New C1.Win.C1FlexGrid.C1FlexGrid With {.Name = "fgListe"}
        fg.Cols.Count = 3
        fg.Cols(1).Name = "Kuerzel"
        fg.Cols(2).Name = "Name"
        frm.Controls.Add(fg)
        Return frm
    End Function

    <Obsolete("bnNETBasics.dll benutzen", True)>
    <Description("Programminfo: das Fenster mit den Angaben zum Start und seinen Assemblies")>
    Public Shared Function Programminfo(args() As String) As Integer
        ' The info window is shown for the assembly that contains these commands.
        Call New clsBnNETAssemblyInfo().ShowAssemblyInfo(GetType(Befehle).Assembly, "ALVEDOR")
        Return 0
    End Function

End Class
