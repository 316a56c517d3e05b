Imports System.Windows.Forms
Imports ALVEDOR.Common.Softwareschutz.bnNETLizenz
Imports ALVEDOR.Common.Softwareschutz.bnNETLizenz.Contracts
Imports ALVEDOR.Common.Softwareschutz.bnNETLizenz.Dialoge

''' <summary>
''' Checks whether the license's stored update number is behind the configured version and, if so,
''' keeps showing an unlock-code dialog until an accepted code is entered. The version number is
''' always built by joining major and minor version as text. Accepting a code writes that number
''' back through the connector, which is what ends the loop in FordereUpgradeCode. The
''' DialogAnzeigen event tells the host which window should be in front.
''' </summary>
Friend Class Freischaltung
	Friend Event DialogAnzeigen(ByVal sender As Object, ByVal e As DialogAnzeigenEventArgs)

	Private _licParms As InitLizenzParams
	Private _lizenz As Contracts.ILizenz
	Private _connector As Contracts.ILizenzConnector

	Public Sub New(ByVal lizenzparameter As InitLizenzParams, ByVal connector As Contracts.ILizenzConnector)
		_licParms = lizenzparameter
		_connector = connector
		_lizenz = _connector.Lizenz
	End Sub

	''' <summary>
	''' In setup mode any difference counts, so a lower configured version also needs a code;
	''' otherwise only a higher one does. For example, version 7.2 gives 72: a stored 71 needs an
	''' upgrade in both modes, a stored 73 only in setup mode.
	''' </summary>
	Friend Function PrüfeUpgradeNötig() As Boolean
		Dim aktuelleUpdateNummer As Integer
		Dim ilicParmVersionsnummer As String
		Dim ilicParmUpdateNummer As Integer


		ilicParmVersionsnummer = (_licParms.Hauptversion.ToString & _licParms.Nebenversion.ToString)
		ilicParmUpdateNummer = Integer.Parse(ilicParmVersionsnummer)

		aktuelleUpdateNummer = _lizenz.Updatenummer

		If _licParms.SetupModus Then
			Return ilicParmUpdateNummer <> aktuelleUpdateNummer
		Else
			Return ilicParmUpdateNummer > aktuelleUpdateNummer
		End If
	End Function

	Friend Sub FordereUpgradeCode()
		Using Formular As New frmAnforderungFreischaltcode
			With Formular
				.SN = _lizenz.Seriennummer.ToString
				.UpdateNummer = (_licParms.Hauptversion.ToString & _licParms.Nebenversion.ToString)
			End With

			' The loop ends only after SetzeUpdateNummer has stored the current version number;
			' Cancel throws UserAbortException instead. The wrong-code label is made visible
			' before the code is checked, so it shows on each dialog after the first.
			While PrüfeUpgradeNötig()
				RaiseEvent DialogAnzeigen(Me, New DialogAnzeigenEventArgs(EnumVordergründigeAnzeige.SplashScreen))

				If Formular.ShowDialog() = DialogResult.Cancel Then Throw New UserAbortException(My.Resources.EingabeFreischaltcodeAbgebrochen)
				Formular.lblFalscherCode.Visible = True
				VerarbeiteFreischaltCode(Formular.Freischaltcode)
			End While

			RaiseEvent DialogAnzeigen(Me, New DialogAnzeigenEventArgs(EnumVordergründigeAnzeige.Anwendung))
		End Using
	End Sub

	''' <summary>
	''' A null or empty code is ignored and the loop asks again. A code matching the reset pattern
	''' resets the modules before the number is stored.
	''' </summary>
	Private Sub VerarbeiteFreischaltCode(ByVal code As String)
		If Not String.IsNullOrEmpty(code) Then
			If String.Equals(code, ErmittleGültigerFreischaltcode) Then
				SetzeUpdateNummer(code)
			ElseIf PrüfeCodeAufRücksetzCode(code) Then
				_lizenz.Connector.ResetModule()
				SetzeUpdateNummer(code)
			End If
		End If
	End Sub

	''' <summary>
	''' Only the joined versions "72", "71" and "70" have a factor; any other, such as 7.10 giving
	''' "710", throws. The code is the serial number divided by the version number, times the
	''' factor, with the fraction cut off.
	''' </summary>
	Private Function ErmittleGültigerFreischaltcode() As String
		Dim faktor As UInt32
		Dim versionscode As UInt32
		Dim code As Double

		Select Case (_licParms.Hauptversion.ToString & _licParms.Nebenversion.ToString())
			Case ("72")
				faktor = 2014
			Case ("71")
				faktor = 2013
			Case ("70")
				faktor = 2011
			Case Else
				Throw New InvalidOperationException("Keine Versionkontrolle vorhanden")
		End Select

		versionscode = CUInt(_licParms.Hauptversion.ToString & _licParms.Nebenversion.ToString)
		code = Fix(_lizenz.Seriennummer / versionscode * faktor)

		Return code.ToString
	End Function

	''' <summary>
	''' The pattern is not anchored, so a match anywhere inside the entered text is enough.
	''' </summary>
	Friend Shared Function PrüfeCodeAufRücksetzCode(ByVal code As String) As Boolean
		Return Text.RegularExpressions.Regex.IsMatch(code, "[MD]{1}201298[A-Za-z0-9]{2}")
	End Function

	''' <summary>
	''' Sets the joined version number on the license first, then has the connector persist it;
	''' PrüfeUpgradeNötig then compares against this value.
	''' </summary>
	Private Sub SetzeUpdateNummer(ByVal code As String)
		_lizenz.Updatenummer = CInt(_licParms.Hauptversion.ToString & _licParms.Nebenversion.ToString)
		_connector.SchreibeUpdateNummer()
	End Sub

End Class
