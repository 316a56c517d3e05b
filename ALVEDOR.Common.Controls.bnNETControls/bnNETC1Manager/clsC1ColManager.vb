Namespace bnNETC1Manager
''' <summary>
''' Verwaltet die Spalten eines C1FlexGrid: blendet Spalten ein und aus und meldet dies, damit
''' z.B. der bnNETFilterManager den Filter einer ausgeblendeten Spalte entfernt.
''' </summary>
Public Class clsC1ColManager
    ''' <summary>
    ''' Eine Spalte wurde ein- oder ausgeblendet.
    ''' </summary>
    Public Event SpalteSichtbarGeändert(ByVal Spaltenname As String, ByVal bSichtbar As Boolean)

    Private _C1FlexGrid As C1.Win.C1FlexGrid.C1FlexGrid

    Public Sub New(ByVal oC1FlexGrid As C1.Win.C1FlexGrid.C1FlexGrid)
        _C1FlexGrid = oC1FlexGrid
    End Sub

    ''' <summary>
    ''' Blendet die Spalte ein oder aus und meldet die Änderung.
    ''' </summary>
    Public Sub SpalteSichtbarSetzen(ByVal Spaltenname As String, ByVal bSichtbar As Boolean)
        If Not _C1FlexGrid.Cols.Contains(Spaltenname) Then Exit Sub
        _C1FlexGrid.Cols(Spaltenname).Visible = bSichtbar
        RaiseEvent SpalteSichtbarGeändert(Spaltenname, bSichtbar)
    End Sub
End Class
End Namespace
