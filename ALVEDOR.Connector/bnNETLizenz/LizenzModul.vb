' Carries one licence module's identifier, name, optional expiry date, total licence count and
' validity flag as plain data.
Namespace bnNETLizenz
''' <summary>
''' Klasse für ein eizelnes Lizenzmodul
''' </summary>
Public Class LizenzModul

#Region "Properties"
    Private _gueltig As Boolean

    Public Property Ablaufdatum As System.Nullable(Of Date)
    Public Property GesamtzahlLizenzen As Integer
    ''' <summary>
    ''' Any caller can read validity, but only code in the same assembly can set it.
    ''' </summary>
    Public Property Gültig As Boolean
        Get
            Return _gueltig
        End Get
        Friend Set(value As Boolean)
            _gueltig = value
        End Set
    End Property
    Public Property ID As EnumModulliste
    Public Property Name As String
#End Region

End Class
End Namespace
