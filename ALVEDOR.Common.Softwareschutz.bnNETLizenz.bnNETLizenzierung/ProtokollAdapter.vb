Imports ALVEDOR.Basics.bnNETBasis
Imports System.IO
Imports System.Runtime.InteropServices
Imports System.Text

''' <summary>
''' Reads and rewrites a whole file as UTF-8 characters, by default licences.licx under the local
''' bnWin path. Reading a missing file gives an empty string, and writing replaces any earlier
''' content.
''' </summary>
Friend Class ProtokollAdapter

	Private _protokollpfad As String

	Public Sub New(ByVal pfad As String)
		_protokollpfad = pfad
	End Sub

	Public Sub New()
		_protokollpfad = clsBnNETRessources.BNWINLOCAL_PATH
		If Not _protokollpfad.EndsWith("\") Then _protokollpfad &= "\"
		_protokollpfad &= "licences.licx"
	End Sub

	Friend Function GesamtesProtokollLesen() As String
		If Not File.Exists(_protokollpfad) Then Return String.Empty

		Dim byteliste As New List(Of Char)

		Using fsr As New FileStream(_protokollpfad, FileMode.Open)
			Using r As New BinaryReader(fsr, Encoding.UTF8)
				' Each ReadChar call decodes one UTF-8 character and moves the stream ahead by one
				' to four bytes, so the loop stops at the end of the file.
				While fsr.Position < fsr.Length
					byteliste.Add(r.ReadChar)
				End While
			End Using
		End Using

		Dim sb As New Text.StringBuilder
		For Each b As Char In byteliste
			sb.Append(b)
		Next

		Return sb.ToString
	End Function

	Friend Sub GesamtesProtokollSchreiben(ByVal protokoll As String)
		' FileMode.Create truncates an existing file, so the text passed in becomes the file's
		' entire content.
		Using fsr As New FileStream(_protokollpfad, FileMode.Create)
			Using w As New BinaryWriter(fsr, Encoding.UTF8)
				For Each Inhaltszeichen As Char In protokoll.ToCharArray
					w.Write(Inhaltszeichen)
				Next
				w.Flush()
				fsr.Flush()
			End Using
		End Using
	End Sub


End Class
