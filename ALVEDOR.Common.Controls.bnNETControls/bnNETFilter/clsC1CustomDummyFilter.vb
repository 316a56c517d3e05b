' A C1FlexGrid column filter that lets every value through and offers no editor. It only carries a
' Ranges list of strings and reports the public bActive flag as IsActive.
Imports System.Collections.Generic

Namespace bnNETFilter
	Friend Class clsC1CustomDummyFilter
		Implements C1.Win.C1FlexGrid.IC1ColumnFilter

		Public Property Ranges As New List(Of String)
		Public bActive As Boolean = False

		Public Function Apply(value As Object) As Boolean Implements C1.Win.C1FlexGrid.IC1ColumnFilter.Apply
			Return True
		End Function

		Public Function GetEditor() As C1.Win.C1FlexGrid.IC1ColumnFilterEditor Implements C1.Win.C1FlexGrid.IC1ColumnFilter.GetEditor
			Return Nothing
		End Function

		Public ReadOnly Property IsActive As Boolean Implements C1.Win.C1FlexGrid.IC1ColumnFilter.IsActive
			Get
				Return bActive
			End Get
		End Property

		''' <summary>
		''' Reset leaves both Ranges and bActive unchanged.
		''' </summary>
		Public Sub Reset() Implements C1.Win.C1FlexGrid.IC1ColumnFilter.Reset
		End Sub
	End Class
End Namespace
