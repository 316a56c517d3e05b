''' <summary>
''' Simple record of a process's ID, name, running flag and session; ToString gives ID, name and
''' session ID separated by tabs.
''' </summary>
Friend Class ProzessInfo

	Public Property ID As Integer

	Public Property Name As String

	Public Property Laufend As Boolean

	Public Property SessionId As Integer


	Public Overrides Function ToString() As String
		Return ID.ToString & vbTab & Name & vbTab & SessionId
	End Function

End Class
