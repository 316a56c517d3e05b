Namespace bnNETFilter
	''' <summary>
	''' Pairs a filter field with its horizontal position and width in the bar.
	''' </summary>
	Friend Class clsGridFilterManagerFilter
		'Hier werden die Informationen eines Filters hinzugefügt
		Public Property oFeld As clsFilterManagerFeld
		Public Property iX As Integer = 0
		Public Property iWidth As Integer = 0
		Public bActiveBeforeSearch As Boolean = False
	End Class
End Namespace
