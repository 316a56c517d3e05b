Imports System.Windows.Forms

' 013s Registry-Klasse und Infofenster sind Obsolete(..., True); die Testklasse ist es darum auch.
<Obsolete("bnNETBasics.dll benutzen", True)>
Public Class clsBnNETRegistryTests

    <Fact>
    Public Sub Wert_in_der_Registry_speichern_und_lesen()
        Dim sWert As String = ""
        ' ValueToRegistry and ValueFromRegistry return True on success and pass the value back
        ' through sWert.
        Assert.True(clsBnNETRegistry.ValueToRegistry("blau", clsBnNETRegistry.KEY_BASISTEST, "Farbe"))
        Assert.True(clsBnNETRegistry.ValueFromRegistry(sWert, clsBnNETRegistry.KEY_BASISTEST, "Farbe"))
        Assert.Equal("blau", sWert)

        ' Unter HKLM steht der Wert verschlüsselt und kommt entschlüsselt zurück.
        Assert.True(clsBnNETRegistry.ValueToRegistryLocalMachine("geheim", clsBnNETRegistry.KEY_BASISTEST, "Kennwort", True))
        ' The raw value is read directly through Microsoft.Win32 under KEY_BNWIN & KEY_BASISTEST,
        ' bypassing the class.
        Dim sRoh As String = CStr(Microsoft.Win32.Registry.LocalMachine.OpenSubKey(clsBnNETRegistry.KEY_BNWIN & clsBnNETRegistry.KEY_BASISTEST).GetValue("Kennwort"))
        ' Comparing with a fresh encryptString call requires the same input to encrypt to the same
        ' string each time.
        Assert.Equal(Security.encryptString("geheim"), sRoh)
        Assert.True(clsBnNETRegistry.ValueFromRegistryLocalMachine1(sWert, clsBnNETRegistry.KEY_BASISTEST, "Kennwort", True))
        Assert.Equal("geheim", sWert)
        ' Ein Wert, der sich nicht verschlüsseln lässt, ist ein Fehler und überschreibt nichts.
        Assert.False(clsBnNETRegistry.ValueToRegistryLocalMachine(Nothing, clsBnNETRegistry.KEY_BASISTEST, "Kennwort", True))
        Assert.True(clsBnNETRegistry.ValueFromRegistryLocalMachine1(sWert, clsBnNETRegistry.KEY_BASISTEST, "Kennwort", True))
        Assert.Equal("geheim", sWert)
    End Sub

    <Fact>
    Public Sub Fensterlage_Listen_und_Gridspalten_kommen_zurueck()
        ' Fenster builds the same layout each time. Index 0 is the ListView and index 1 the grid.
        Using frm As Form = Fenster()
            frm.SetBounds(30, 40, 500, 300)
            CType(frm.Controls(0), ListView).Columns(1).Width = 77
            CType(frm.Controls(1), C1.Win.C1FlexGrid.C1FlexGrid).Cols("B").Width = 66
            ' Move(1) puts B at position 1, so the saved order becomes B, A.
            CType(frm.Controls(1), C1.Win.C1FlexGrid.C1FlexGrid).Cols("B").Move(1)
            Assert.True(clsBnNETRegistry.FormToRegistry(frm, clsBnNETRegistry.KEY_BASISTEST))
        End Using
        ' A new form from Fenster starts at the defaults, so every value checked below must come
        ' from the registry.
        Dim frmNeu As Form = Fenster()
        Assert.True(clsBnNETRegistry.FormFromRegistry(frmNeu, clsBnNETRegistry.KEY_BASISTEST))
        Assert.Equal(New Drawing.Rectangle(30, 40, 500, 300), frmNeu.Bounds)
        Assert.Equal(77, CType(frmNeu.Controls(0), ListView).Columns(1).Width)
        With CType(frmNeu.Controls(1), C1.Win.C1FlexGrid.C1FlexGrid)
            ' Column 0 of the grid is its fixed column, so 1 and 2 are the data columns.
            Assert.Equal({"B", "A"}, {.Cols(1).Name, .Cols(2).Name})
            Assert.Equal(66, .Cols("B").Width)
        End With
        frmNeu.Dispose()
    End Sub

    Private Shared Function Fenster() As Form
        Dim frm As New Form With {.Name = "frmTestLayout", .StartPosition = FormStartPosition.Manual}
        Dim lv As New ListView With {.Name = "lvListe", .View = View.Details}
        lv.Columns.Add("A", 50)
        lv.Columns.Add("B", 60)
        frm.Controls.Add(lv)
        Dim fg As New C1.Win.C1FlexGrid.C1FlexGrid With {.Name = "fgListe"}
        ' Three columns: the fixed one plus A and B.
        fg.Cols.Count = 3
        fg.Cols(1).Name = "A"
        fg.Cols(2).Name = "B"
        frm.Controls.Add(fg)
        Return frm
    End Function

    <Fact>
    Public Sub Programminfo_listet_die_referenzierten_Dateien()
        Dim lstDateien As New List(Of String)
        Dim tmr As New Timer With {.Interval = 200}
        ' ShowAssemblyInfo opens a modal window. This tick collects the Datei column and closes
        ' it.
        AddHandler tmr.Tick, Sub()
                                 For Each frm As Form In Application.OpenForms
                                     If frm.Name = "frmAssembyInfo" Then
                                         tmr.Stop()
                                         Dim grd = CType(frm.Controls.Find("C1fgAssemblies", True)(0), C1.Win.C1FlexGrid.C1FlexGrid)
                                         ' Row 0 is the header row, so reading starts at 1.
                                         For iZeile As Integer = 1 To grd.Rows.Count - 1
                                             lstDateien.Add(CStr(grd.GetData(iZeile, grd.Cols("Datei").Index)))
                                         Next
                                         frm.Close()
                                         Exit For
                                     End If
                                 Next
                             End Sub
        tmr.Start()
        Call New clsBnNETAssemblyInfo().ShowAssemblyInfo(GetType(clsBnNETRegistryTests).Assembly)
        tmr.Dispose()
        ' Entries are assembly names without extension.
        Assert.Contains("bnNETBasis", lstDateien)
        Assert.Contains("xunit.core", lstDateien)
    End Sub

End Class
