' Plain record of one e-mail contact; KontaktID starts at -1.
Option Strict On
Option Explicit On

	
	Public Class clsArchivEmailKontakt
		Public KontaktID As Integer = -1
		Public eMail As String = ""
		Public KontaktName As String = ""
		Public AdrNrGes As String = ""
	End Class
