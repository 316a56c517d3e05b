' Bundles an archive, an item, a file and a file revision with a result flag and a message; state
' starts True.
Option Strict Off
Option Explicit On

Public Class clsArchivFileRevisionContainer
	Public objArchiv As ALVEDOR.Archiv.bnNETArchivSrv.clsArchiv
	Public objArchivItem As clsArchivItem
	Public objArchivFile As clsArchivFile
	Public objArchivFileRevision As clsArchivFileRevision
	Public state As Boolean = True
	Public sMessage As String = ""
End Class
