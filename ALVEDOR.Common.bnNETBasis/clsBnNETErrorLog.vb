Imports System.IO
Imports System.Threading
Imports System.Windows.Forms
Imports System.Reflection

Friend Class clsSilentModeError
    Public bSilentModeError As Boolean
    Public sSilentModeMessage As String
    Public Sub New()
        bSilentModeError = False
        sSilentModeMessage = ""
    End Sub
End Class

''' <summary>
''' Passing True makes any reference to this class a compile error, not just a warning.
''' </summary>
#If BNNETBASICS Then
Partial Public Class clsBnNETErrorLog
#Else
<Obsolete("bnNETBasics.dll benutzen", True)>
Friend Class clsBnNETErrorLog
#End If
    Private Const LOGS = "log"
    Private Shared m_oInit As clsBnNETInit
    Private Shared oSilentModeMethodsSignedUp As New Dictionary(Of String, clsSilentModeError) 'Liste mit allen Instanzen bzw Methoden, die die Fehler Message und SilentMode benutzen

    Public Shared Property SilentModeError(ByVal sToken As String) As Boolean
        Get
            If sToken.Length = 0 Then
                ' An empty token means the reading method's own key, built the same way as the
                ' SilentMode setter builds it.
                Dim st As New System.Diagnostics.StackTrace(True)
                Dim sf As System.Diagnostics.StackFrame = st.GetFrame(1)

                sToken = sToken & sf.GetMethod().ReflectedType.ToString() & "." & sf.GetMethod.ToString
            End If
            If oSilentModeMethodsSignedUp.ContainsKey(sToken) Then
                Return oSilentModeMethodsSignedUp.Item(sToken).bSilentModeError
            Else
                Return False
            End If
        End Get
        Set(ByVal value As Boolean)
            sToken = ""
            Dim st As New System.Diagnostics.StackTrace(True)

            ' The flag goes only to the innermost registered method on the stack; if none is
            ' registered, the value is dropped.
            For iFrame As Integer = 0 To st.FrameCount - 1 'max iFrame-1
                Dim sF As System.Diagnostics.StackFrame = st.GetFrame(iFrame)
                sToken = sF.GetMethod().ReflectedType.ToString() & "." & sF.GetMethod.ToString

                If oSilentModeMethodsSignedUp.ContainsKey(sToken) Then
                    oSilentModeMethodsSignedUp.Item(sToken).bSilentModeError = value
                    Return
                End If
            Next
        End Set
    End Property

    Public Shared Property SilentErrorMessage(ByVal sToken As String) As String
        Get
            If sToken.Length = 0 Then
                Dim st As New System.Diagnostics.StackTrace(True)
                ' With an empty token the key comes from the method reading the property, so
                ' it only finds an entry that this same method registered.
                Dim sf As System.Diagnostics.StackFrame = st.GetFrame(1)

                sToken = sf.GetMethod().ReflectedType.ToString() & "." & sf.GetMethod.ToString
            End If
            If oSilentModeMethodsSignedUp.ContainsKey(sToken) Then
                Return oSilentModeMethodsSignedUp.Item(sToken).sSilentModeMessage
            Else
                Return ""
            End If
        End Get
        Set(ByVal value As String)
            sToken = ""
            Dim st As New System.Diagnostics.StackTrace(True)

            ' Frame order runs from innermost outwards, so the message goes to the nearest
            ' registered method on the stack, even when several outer methods are also
            ' registered.
            For iFrame As Integer = 0 To st.FrameCount - 1 'max iFrame-1
                Dim sF As System.Diagnostics.StackFrame = st.GetFrame(iFrame)
                sToken = sF.GetMethod().ReflectedType.ToString() & "." & sF.GetMethod.ToString

                If oSilentModeMethodsSignedUp.ContainsKey(sToken) Then
                    ' Storing a message also raises the error flag, so callers can check
                    ' SilentModeError alone after the call returns.
                    oSilentModeMethodsSignedUp.Item(sToken).bSilentModeError = True
                    oSilentModeMethodsSignedUp.Item(sToken).sSilentModeMessage = value
                    Return
                End If
            Next
        End Set
    End Property

    Public Shared Property SilentMode() As Boolean
        Get
            If oSilentModeMethodsSignedUp.Count = 0 Then 'Abkürzung
                Return False
            Else
                Dim sToken As String = ""
                Dim st As New System.Diagnostics.StackTrace(True)

                ' Walks the whole call stack, so errors raised anywhere below a registered
                ' method count as silent, not just errors in the registered method itself.
                For iFrame As Integer = 0 To st.FrameCount - 1 'max iFrame-1
                    Dim sF As System.Diagnostics.StackFrame = st.GetFrame(iFrame)
                    sToken = sF.GetMethod().ReflectedType.ToString() & "." & sF.GetMethod.ToString

                    If oSilentModeMethodsSignedUp.ContainsKey(sToken) Then
                        Return True
                    End If
                Next

                Return False
            End If
        End Get
        Set(ByVal value As Boolean)
            Dim sToken As String = ""
            Dim st As New System.Diagnostics.StackTrace(True)
            Dim sf As System.Diagnostics.StackFrame = st.GetFrame(1)

            ' Frame 1 is the method that assigned SilentMode, so the registration is keyed to
            ' that exact caller's type and signature, and only that method can turn it off
            ' again.
            sToken = sf.GetMethod().ReflectedType.ToString() & "." & sf.GetMethod.ToString
            If value Then
                If Not oSilentModeMethodsSignedUp.ContainsKey(sToken) Then
                    oSilentModeMethodsSignedUp.Add(sToken, New clsSilentModeError)
                End If
            Else
                ' Removing the entry also discards any stored error flag and message, so read
                ' them before switching silent mode off.
                If oSilentModeMethodsSignedUp.ContainsKey(sToken) Then
                    oSilentModeMethodsSignedUp.Remove(sToken)
                End If
            End If
        End Set
    End Property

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
        'darf nicht bei "new" aufgerufen werden, sonst Endlosschleife
        m_oInit = New clsBnNETInit(sAppPath, sLoginInfo, bEigeneGrundDaten, sParam)

        Return True
    End Function

    Public Shared Sub Dispose()
        ' Only the init object is cleared; silent-mode registrations in the shared dictionary
        ' stay.
        m_oInit = Nothing
    End Sub

    Public Shared Sub ErrorLog(ByVal oError As Exception, ByVal sCaption As String, Optional ByVal sMessage As String = "", Optional ByVal nMessageIcon As MessageBoxIcon = MessageBoxIcon.Error)

        Dim iTry As Integer
        Dim ioEx As IOException
        Dim sAppName As String = ""
        Dim asmOriginal As Assembly = System.Reflection.Assembly.GetEntryAssembly()
        Dim asm As Assembly = System.Reflection.Assembly.GetExecutingAssembly()
        Dim sAppVersion As String = ""

        Dim sAppLogPath As String
        Dim sFileName As String

        'Logverzeichnis anpassen
        sAppLogPath = clsBnNETRessources.BNWINLOCAL_PATH & LOGS & "\"

        If Not Directory.Exists(sAppLogPath) Then
            Directory.CreateDirectory(sAppLogPath)
        End If

        'Fehler in Datei schreiben
        'aufrufenden Assembly namen und version bestimmen
        If Not System.Reflection.Assembly.GetCallingAssembly Is Nothing Then
            ' The calling assembly is the one that invoked ErrorLog, so each calling assembly
            ' writes its own file, for example "App.log" in the log folder.
            sAppName = System.Reflection.Assembly.GetCallingAssembly().GetName().Name
            sAppVersion = System.Reflection.Assembly.GetCallingAssembly().GetName().Version.ToString
        Else
            If oError.Source = "" Then
                sAppName = "Default"
                sAppVersion = "unknown"
            Else
                sAppName = oError.Source
                sAppVersion = "unknown"
            End If
        End If

        'Logdateiname bestimmen 
        sFileName = sAppLogPath & sAppName & ".log"

        Dim sLogEntry As String = vbCrLf & "___________________________________________________________________________" & vbCrLf & vbCrLf
        sLogEntry = sLogEntry & Now() & " (" & clsBnNETInit.LoginInfo & ")" & vbTab & sAppName & " - Version: " & sAppVersion & vbCrLf & vbCrLf
        With oError
            sLogEntry = sLogEntry & sMessage & vbCrLf & .ToString & vbCrLf & vbCrLf & _
                        "Komponente:" & vbCrLf & .Source & vbCrLf & vbCrLf & _
                        "Prozedur:" & vbCrLf & Convert.ToString(.TargetSite) & vbCrLf & vbCrLf & _
                        "Aufrufliste:" & vbCrLf & .StackTrace
        End With

        ' Up to five attempts with 100 ms between them, about 400 ms of waiting in total, to
        ' ride out another process holding the file; after the fifth failure the entry is not
        ' written.
        For iTry = 1 To 5
            Try
                File.AppendAllText(sFileName, sLogEntry)
                ioEx = Nothing
                Exit For 'Ausstieg
            Catch oIOEx As IOException
                ioEx = oIOEx
                If iTry >= 5 Then Exit For
                Thread.Sleep(100)
            End Try
        Next iTry

        Dim sInnerException As String = ""

        If Not oError.InnerException Is Nothing Then
            sInnerException = oError.InnerException.GetType.FullName & ": " & oError.InnerException.Message
        End If

        ' The online report is sent before the silent-mode check, so silent errors are
        ' reported online as well.
        LogToWebService(oError.GetType.FullName & ": " & oError.Message, sInnerException, sAppName, oError.StackTrace, sAppVersion, oError.Source, Convert.ToString(oError.TargetSite))

        If SilentMode = True Then
            ' In silent mode the whole file entry is appended to the message and no dialog is
            ' shown.
            SilentErrorMessage("") = sMessage & "(Log : " & sLogEntry & ")"
            Return
        End If


        'Jetzt Form aufrufen
        Dim frmError As frmErrorMessage = New frmErrorMessage
        frmError.ErrorLog(oError, sCaption, sMessage, nMessageIcon, sLogEntry)
    End Sub

    Private Shared Sub LogToWebService(ByVal sErrorMessage As String, ByVal sErrorMessageInnerException As String, ByVal sProgrammTeil As String, ByVal sStackTrace As String, ByVal sAssemblyVersion As String, ByVal sKomponente As String, ByVal sProzedur As String)
        Dim sAppName As String
        Dim sSection As String
        Dim sSeriennummer As String
        Dim sSeriennummerType As String
        Dim sBnWinVersion As String
        Dim oErrorLog As de.alvedor_online.webservice.Service

        Try
            oErrorLog = New de.alvedor_online.webservice.Service
        Catch ex As Exception
            Exit Sub
        End Try

        'Proxy Settings aus default registry auslesen und doppelt für Textlog Web
        sAppName = "ALVEDOR Bauhandwerk 2000"
        sSection = "OnlineUpdate"
        Try
            ' GetSetting reads the VB per-user program settings, and these flags are stored as
            ' the text "Wahr".
            If GetSetting(sAppName, sSection, "UseProxyHTTP", "") = "Wahr" Then

                Dim proxyObject As System.Net.WebProxy
                Dim myCredential As System.Net.NetworkCredential


                ' When this flag is "Wahr", the keys without the HTTP suffix are used;
                ' otherwise the HTTP-specific keys are used.
                If GetSetting(sAppName, sSection, "ProxyHttpWieFtp", "") = "Wahr" Then

                    ' An empty or non-numeric port makes Integer.Parse throw; the empty Catch
                    ' below then leaves the service on its default proxy.
                    proxyObject = New System.Net.WebProxy(GetSetting(sAppName, sSection, "ProxyAddress", ""), Integer.Parse(GetSetting(sAppName, sSection, "ProxyPort", "")))

                    If GetSetting(sAppName, sSection, "UseProxyAuth", "") = "Wahr" Then
                        myCredential = New System.Net.NetworkCredential(GetSetting(sAppName, sSection, "ProxyUser", ""), GetSetting(sAppName, sSection, "ProxyPassword", ""), GetSetting(sAppName, sSection, "ProxyDomain", ""))
                        proxyObject.Credentials = myCredential

                    Else
                        proxyObject.Credentials = System.Net.CredentialCache.DefaultCredentials

                    End If
                    oErrorLog.Proxy = proxyObject
                Else
                    proxyObject = New System.Net.WebProxy(GetSetting(sAppName, sSection, "ProxyAddressHTTP", ""), Integer.Parse(GetSetting(sAppName, sSection, "ProxyPortHTTP", "")))

                    If GetSetting(sAppName, sSection, "UseProxyAuthHTTP", "") = "Wahr" Then
                        myCredential = New System.Net.NetworkCredential(GetSetting(sAppName, sSection, "ProxyUserHTTP", ""), GetSetting(sAppName, sSection, "ProxyPasswordHTTP", ""), GetSetting(sAppName, sSection, "ProxyDomainHTTP", ""))
                        proxyObject.Credentials = myCredential

                    Else
                        proxyObject.Credentials = System.Net.CredentialCache.DefaultCredentials

                    End If
                    oErrorLog.Proxy = proxyObject

                End If
            End If
        Catch

        End Try

        sAppName = "alvedor-bnWin.net"
        sSection = "Programm-Info"

        sSeriennummer = ""
        sSeriennummerType = ""
        sBnWinVersion = ""

        sSeriennummer = GetSetting(sAppName, sSection, "Seriennummer", "")
        sSeriennummerType = GetSetting(sAppName, sSection, "Seriennummertype", "")
        sBnWinVersion = GetSetting(sAppName, sSection, "Version", "")

        ' 3000 ms, which bounds how long the error path can block on the online call.
        oErrorLog.Timeout = 3000

        Try
            Dim productCode As de.alvedor_online.webservice.eProductCode

            If clsBnNETRessources.IS_SOLTERIA = True Then
                productCode = de.alvedor_online.webservice.eProductCode.winSOFT
            Else
                productCode = de.alvedor_online.webservice.eProductCode.bnWin
            End If

            Dim sMessage As String = sErrorMessage
            ' Only one inner level is sent, for example "System.IO.IOException: a --->
            ' System.UnauthorizedAccessException: b".
            If Not sErrorMessageInnerException = "" Then
                sMessage = sMessage & " ---> " & sErrorMessageInnerException
            End If

            ' Any failure here is swallowed, so online reporting never throws back into
            ' ErrorLog.
            oErrorLog.LogError2( _
                           "YOUR_API_KEY", _
                           sSeriennummer, _
                           productCode, _
                           sProgrammTeil, _
                           sMessage, _
                           sStackTrace, _
                           clsBnNETInit.LoginInfo, _
                           sBnWinVersion, _
                           sSeriennummerType, _
                           sKomponente, _
                           sProzedur, _
                           "", _
                           "", _
                           "")
        Catch
            'nix machen
        End Try
    End Sub

End Class
