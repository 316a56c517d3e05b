Imports ALVEDOR.Basics.bnNETBasis
Imports ALVEDOR.Common.Softwareschutz.bnNETLizenz.Contracts

''' <summary>
''' Writes the serial number and protection type to the per-user Visual Basic settings only when the
''' stored serial differs from the current one. Any exception is swallowed, so a registry failure
''' does not reach the caller.
''' </summary>
Friend Class Registry

	Private Const REGSETAPPNAME As String = "alvedor-bnWin.net"
	Private Const REGSETSECTION As String = "Programm-Info"

	Friend Shared Sub RegistryInfoSchreiben(ByVal lizenz As ILizenz)
			Try
				If Not String.Equals(GetSetting(REGSETAPPNAME, REGSETSECTION, "Seriennummer", ""), lizenz.Seriennummer.ToString, StringComparison.CurrentCultureIgnoreCase) Then
					SaveSetting(REGSETAPPNAME, REGSETSECTION, "Seriennummer", lizenz.SeriennummerSerialisiert)
					SaveSetting(REGSETAPPNAME, REGSETSECTION, "Seriennummertype", lizenz.SoftwareschutzArtSerialisiert)
				End If
			Catch
			End Try
		End Sub

End Class
