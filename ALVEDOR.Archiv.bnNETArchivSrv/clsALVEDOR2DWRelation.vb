' Holds one mapping entry: an integer index, a table-dot-field name, a flag, a lazily created
' string list, a separator text and a value. Wert hands back the stored text unchanged, except for
' the field "ArchivHeader.StrukturFix", where it turns a stored code into a document-type name.
Option Strict Off
Option Explicit On

Public Class clsALVEDOR2DWRelation
	Public Property dwindex As Integer
	Public Property ALVEDORTablenameDotFieldName As String
	Public Property bWeitere As Boolean
	Private _WeitereList As List(Of String) = Nothing
	Public ReadOnly Property WeitereList() As List(Of String)
		Get
			' The list is created on first read, so callers never receive Nothing and can add to
			' it directly.
			If _WeitereList Is Nothing Then
				_WeitereList = New List(Of String)
			End If
			Return _WeitereList
		End Get
	End Property
	Public Property TrennText As String = ""


	Private _Wert As String = ""
	Public Property Wert() As String
		Get
			' The translation happens only for this field. For example, a stored "-110" reads back
			' as "Rechnung", and any code not listed reads as "Sonstiges".
			If Me.ALVEDORTablenameDotFieldName = "ArchivHeader.StrukturFix" Then
				Select Case _Wert
					Case "-100" : Return "Angebot"
					Case "-110" : Return "Rechnung"
					Case "-120" : Return "Lieferschein"
					Case "-130" : Return "Gutschrift"
					Case "-135" : Return "Eingangsrechnung"
					Case "-140" : Return "Auftragsbestätigung"
					Case "-150" : Return "Montageauftrag"
					Case "-160" : Return "Leistungsverzeichnis"
					Case "-165" : Return "AnlageLeistungsverzeichnis"
					Case "-170" : Return "Mahnung"
					Case "-180" : Return "Bestellung"
					Case "-190" : Return "Wartungsvertrag"
					Case "-200" : Return "Kassenbeleg"
					Case "-220" : Return "Arbeitszeitberichte"
					Case Else : Return "Sonstiges"
				End Select
			Else
				Return _Wert
			End If
		End Get
		Set(ByVal value As String)
			' The raw code is stored as given, so for StrukturFix the getter never returns what
			' was set.
			_Wert = value
		End Set
	End Property

End Class
