Imports System.Windows.Forms

#If BNNETBASICS Then
Partial Public Class clsBnNETUserRights
#Else
<Obsolete("bnNETBasics.dll benutzen", True)> _
Friend Class clsBnNETUserRights
#End If
    '----------------------------------------------------------------------------------------------------------------------------------
	'	Klassenmodul:		clsBnNETUserRights
	'
	'	Funktion:			Objektorientierte Basisklasse für das Koordinieren, Lesen, und Zuweisen von Benutzerrechten
	'
	'	Beschreibung:		Liest die Benutzerrechte des aktuellen Benutzers aus und stellt sie zur Verfügung.
	'----------------------------------------------------------------------------------------------------------------------------------

#Region " Public Constants "
	Enum EnuUserRights
		None = 0
		Read = 1
		Write = 2
		All = 3
	End Enum
#End Region

#Region " Public Methods "
    Public Shared Function Init(ByVal oInit As clsBnNETInit) As Boolean
        Return Init(oInit, "")
    End Function
    Public Shared Function Init(ByVal oInit As clsBnNETInit, ByRef sParam As String) As Boolean
        m_oInit = oInit
        Return True
    End Function
    Public Shared Function Init(ByVal sAppPath As String, ByVal sLoginInfo As String, ByVal bEigeneGrundDaten As Boolean) As Boolean
        Return Init(sAppPath, sLoginInfo, bEigeneGrundDaten, "")
    End Function
    Public Shared Function Init(ByVal sAppPath As String, ByVal sLoginInfo As String, ByVal bEigeneGrundDaten As Boolean, ByRef sParam As String) As Boolean
        m_oInit = New clsBnNETInit(sAppPath, sLoginInfo, bEigeneGrundDaten, sParam)
        Return True
    End Function

    Public Shared Sub Dispose()
        m_oInit = Nothing
    End Sub

    Public Shared Function GetUserRights(ByVal nProgrammTeil As Integer) As EnuUserRights
        Dim sBnwinLocalPath As String = ""

        Dim sLoggingText As String = ""
        Try
            If clsBnNETInit.BenutzerID = "ADMIN" Or clsBnNETInit.BenutzerID = "" Then
                Return EnuUserRights.All
            End If

            sLoggingText = "bnwinlocal\bin Pfad ermitteln"
            sBnwinLocalPath = clsBnNETRessources.BNWINLOCAL_PATH & "bin\"

            sLoggingText = "Assembly laden"
            Dim oAssembly As System.Reflection.Assembly = System.Reflection.Assembly.LoadFrom(sBnwinLocalPath & "bnNETBenVerwSrv.dll")

            sLoggingText = "Type der Assembly ermitteln"
            Dim oServiceClassType As System.Type = oAssembly.GetType("ALVEDOR.Common.Benutzerverwaltung.bnNETBenVerwSrv.clsBenSrv")

            sLoggingText = "Instanz erstellen"
            Dim oServiceClass As Object = oAssembly.CreateInstance("ALVEDOR.Common.Benutzerverwaltung.bnNETBenVerwSrv.clsBenSrv")

            sLoggingText = "Init aufrufen"
            Dim types(2) As Type
            types.SetValue(GetType(String), 0)
            types.SetValue(GetType(String), 1)
            types.SetValue(GetType(Boolean), 2)
            Dim oMethodInfo As System.Reflection.MethodInfo = oServiceClassType.GetMethod("Init", types)
            Dim objectArray(2) As Object
            objectArray.SetValue(clsBnNETInit.AppPath, 0)
            objectArray.SetValue(clsBnNETInit.LoginInfo, 1)
            objectArray.SetValue(clsBnNETInit.EigeneGrundDaten, 2)
            Dim objReturn As Object = oMethodInfo.Invoke(oServiceClass, objectArray)

            sLoggingText = "Methode getUserRigt aufrufen"
            oMethodInfo = oServiceClassType.GetMethod("getUserRight")
            ReDim objectArray(1)
            objectArray.SetValue(clsBnNETInit.BenutzerID, 0)
            objectArray.SetValue(nProgrammTeil, 1)
            objReturn = oMethodInfo.Invoke(oServiceClass, objectArray)

            sLoggingText = "Rückgabewert in enum konvertieren"
            Dim nTmp As Integer = CType(objReturn, Integer)
            If nTmp = 0 Then
                Return EnuUserRights.None
            ElseIf nTmp = 10 Then
                Return EnuUserRights.Read
            ElseIf nTmp = 20 Then
                Return EnuUserRights.Write
            ElseIf nTmp = 30 Then
                Return EnuUserRights.All
            ElseIf nTmp = 40 Then
                'Begutachtungsrecht
                Return EnuUserRights.All
            ElseIf nTmp = 90 Then
                Return EnuUserRights.All
            Else
                Return EnuUserRights.None
            End If

        Catch ex As Exception
            clsBnNETErrorLog.ErrorLog(ex, "Benutzerrechte", "Fehler beim Ermitteln der Benutzerrechte!" & vbCrLf & "Bei: " & sLoggingText & vbCrLf & _
                                        "bnwinlocal-Pfad = '" & sBnwinLocalPath & "'", MessageBoxIcon.Hand)
            Return EnuUserRights.None
        End Try
    End Function
    Public Shared Function GetAdressEinschraenkung() As String
        Dim sBnwinLocalPath As String = ""
        Dim sLoggingText As String = ""
        Try
            If clsBnNETInit.BenutzerID = "ADMIN" Or clsBnNETInit.BenutzerID = "" Then
                Return ""
            End If

            sLoggingText = "bnwinlocal\bin Pfad ermitteln"
            sBnwinLocalPath = clsBnNETRessources.BNWINLOCAL_PATH & "bin\"

            sLoggingText = "Assembly laden"
            Dim oAssembly As System.Reflection.Assembly = System.Reflection.Assembly.LoadFrom(sBnwinLocalPath & "bnNETBenVerwSrv.dll")

            sLoggingText = "Typ der Assembly ermitteln"
            Dim oServiceClassType As System.Type = oAssembly.GetType("ALVEDOR.Common.Benutzerverwaltung.bnNETBenVerwSrv.clsBenSrv")


            sLoggingText = "Instanz erstellen"
            Dim oServiceClass As Object = oAssembly.CreateInstance("ALVEDOR.Common.Benutzerverwaltung.bnNETBenVerwSrv.clsBenSrv")

            sLoggingText = "Init aufrufen"
            Dim types(2) As Type
            types.SetValue(GetType(String), 0)
            types.SetValue(GetType(String), 1)
            types.SetValue(GetType(Boolean), 2)
            Dim oMethodInfo As System.Reflection.MethodInfo = oServiceClassType.GetMethod("Init", types)
            Dim objectArray(2) As Object
            objectArray.SetValue(clsBnNETInit.AppPath, 0)
            objectArray.SetValue(clsBnNETInit.LoginInfo, 1)
            objectArray.SetValue(clsBnNETInit.EigeneGrundDaten, 2)
            Dim objReturn As Object = oMethodInfo.Invoke(oServiceClass, objectArray)

            sLoggingText = "Methode getUserInfo aufrufen"
            ReDim types(0)
            types.SetValue(GetType(String), 0)
            oMethodInfo = oServiceClassType.GetMethod("getUserInfo", types)
            ReDim objectArray(0)
            objectArray.SetValue(clsBnNETInit.BenutzerID, 0)
            objReturn = oMethodInfo.Invoke(oServiceClass, objectArray)

            Dim oType As System.Type = objReturn.GetType()
			sLoggingText = "Eigenschaft getWildCards_Adressen ermitteln"
            Dim oPropertyInfo As System.Reflection.PropertyInfo = oType.GetProperty("getWildCards_Adressen")

			sLoggingText = "Eigenschaft getWildCards_Adressen auslesen"
			Dim oPropertyReturn As Object = oPropertyInfo.GetValue(objReturn, Nothing)

			sLoggingText = "WildCards in ListOf konvertieren"
			Dim oListOf As List(Of String) = CType(oPropertyReturn, List(Of String))
			Dim sOut As String = ""
            Dim elem As String
            sLoggingText = "WildCards auslesen"
			For Each elem In oListOf
				If sOut = "" Then
					sOut = elem
				Else
					sOut &= "," & elem
				End If
			Next

			Return sOut

		Catch ex As Exception
			clsBnNETErrorLog.ErrorLog(ex, "Adresseinschränkungen auslesen", "Fehler beim Auslesen der Adresseinschränkungen!" & vbCrLf & "Bei: " & sLoggingText & vbCrLf & _
										"bnwinlocal-Pfad = '" & sBnwinLocalPath & "'", MessageBoxIcon.Hand)
			Throw
		End Try
	End Function
#End Region

#Region " Private Methods "
	' ----------------------------------------------------------------------------------------
	'	Function:		QueryUserRights
	'
	'	Description:	aktuelle Rechte abholen
	' ----------------------------------------------------------------------------------------
	<Obsolete("This method is deprecated, use XXXX instead.", True)> _
Private Shared Function QueryUserRights(ByVal sProgrammteil As String) As Boolean

		Dim nRetVal As Short
		Dim sSQL As String = ""

		Try

			If nRetVal Then
				clsBnNETErrorLog.ErrorLog(Err.GetException, m_sAppName, "Fehler beim Lesen der Benutzerrechte für den Programmteil '" & sProgrammteil & "'!", MessageBoxIcon.Exclamation)
				Return False
			End If

			Return True

		Catch ex As Exception
			clsBnNETErrorLog.ErrorLog(Err.GetException, m_sAppName, "Fehler beim Lesen der Benutzerrechte für den Programmteil '" & sProgrammteil & "'!", MessageBoxIcon.Exclamation)
			Return False
		End Try

	End Function
#End Region

#Region " Private instance declarations "
	Private Shared m_oInit As clsBnNETInit
	Private Shared m_sLogFile As String = "bnNETUserRights.log"
	Private Shared m_sAppName As String = "Benutzerverwaltung"
	Private UserTableOpen As Boolean
	Private strUserRights As String = Space(1000)
#End Region

End Class
