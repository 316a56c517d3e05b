' Shared by the component stand-ins in stubs/components (the suite's component DLLs that are not in this
' repository): the plain work behind their calls. A Show call opens a plain window that lists the call's
' arguments, a Close or Dispose closes the windows of its component, any other call is written to the
' console with its arguments.
Imports System.Collections.Generic
Imports System.Drawing

Namespace Global.ALVEDOR.Komponenten

Friend Module Komponente

    Private ReadOnly m_Fenster As New Dictionary(Of Object, List(Of Form))

    ''' <summary>Init: the component takes the session state (clsBnNETInit) as it is.</summary>
    Friend Sub Init(ByVal oKomponente As Object)
        Aufruf(oKomponente, "Init")
    End Sub

    ''' <summary>Writes the call and its arguments (name, value, name, value, ...) to the console.</summary>
    Friend Sub Aufruf(ByVal oKomponente As Object, ByVal sName As String, ByVal ParamArray aWerte() As Object)
        Console.WriteLine("[" & oKomponente.GetType.Name & "] " & sName & "(" & Text(aWerte, ", ") & ")")
    End Sub

    ''' <summary>
    ''' Opens a plain window titled by the call that lists its arguments. Modal: returns True when the
    ''' window is closed with OK. Otherwise the window stays open and True is returned. oGeschlossen
    ''' runs when the window closes.
    ''' </summary>
    Friend Function Fenster(ByVal oKomponente As Object, ByVal sTitel As String, ByVal bModal As Boolean, ByVal oGeschlossen As Action, ByVal ParamArray aWerte() As Object) As Boolean
        Aufruf(oKomponente, sTitel, aWerte)
        Dim frm As New Form With {.Text = oKomponente.GetType.Name & " - " & sTitel, .Size = New Size(420, 300), .StartPosition = FormStartPosition.CenterScreen}
        Dim txt As New TextBox With {.Multiline = True, .ReadOnly = True, .Dock = DockStyle.Fill, .Text = Text(aWerte, vbCrLf)}
        Dim pnl As New FlowLayoutPanel With {.Dock = DockStyle.Bottom, .Height = 36, .FlowDirection = FlowDirection.RightToLeft}
        Dim btnAbbrechen As New Button With {.Name = "btnAbbrechen", .Text = "Abbrechen", .DialogResult = DialogResult.Cancel}
        Dim btnOk As New Button With {.Name = "btnOK", .Text = "OK", .DialogResult = DialogResult.OK}
        pnl.Controls.AddRange(New Control() {btnAbbrechen, btnOk})
        frm.Controls.Add(txt)
        frm.Controls.Add(pnl)
        frm.AcceptButton = btnOk
        frm.CancelButton = btnAbbrechen
        If Not m_Fenster.ContainsKey(oKomponente) Then m_Fenster(oKomponente) = New List(Of Form)
        m_Fenster(oKomponente).Add(frm)
        AddHandler frm.FormClosed, Sub()
                                       m_Fenster(oKomponente).Remove(frm)
                                       If oGeschlossen IsNot Nothing Then oGeschlossen()
                                   End Sub
        If bModal Then
            Return frm.ShowDialog() = DialogResult.OK
        End If
        frm.Show()
        Return True
    End Function

    ''' <summary>Closes the windows the component opened.</summary>
    Friend Sub Schliessen(ByVal oKomponente As Object)
        If Not m_Fenster.ContainsKey(oKomponente) Then Exit Sub
        For Each frm As Form In m_Fenster(oKomponente).ToArray
            frm.Close()
        Next
    End Sub

    Private Function Text(ByVal aWerte() As Object, ByVal sTrenner As String) As String
        Dim aTeile As New List(Of String)
        For i As Integer = 0 To aWerte.Length - 2 Step 2
            aTeile.Add(CStr(aWerte(i)) & "=" & Wert(aWerte(i + 1)))
        Next
        Return String.Join(sTrenner, aTeile)
    End Function

    Private Function Wert(ByVal oWert As Object) As String
        If oWert Is Nothing Then Return "Nothing"
        If TypeOf oWert Is Array Then
            Dim aTeile As New List(Of String)
            For Each o As Object In CType(oWert, Array)
                aTeile.Add(Wert(o))
            Next
            Return "{" & String.Join(", ", aTeile) & "}"
        End If
        Return oWert.ToString
    End Function

End Module

End Namespace
