Imports System.Runtime.InteropServices
Imports System.IO
Imports System.Text

Imports ALVEDOR.Common.bnNETBasis
Imports ALVEDOR.Basics.bnNETBasis
Imports ALVEDOR.Basics.bnNETDBConnect
''' <summary>
''' Alle nicht exportierten Funktionen werden hier abgelegt um innerhalb des Connector jederzeit zur Verfügung zu stehen.
''' </summary>
''' <remarks></remarks>
''' 

Friend Class clsConnectorBasis
    ''' <summary>
    ''' Shared by all callers; once set to True it is never reset.
    ''' </summary>
    Private Shared _bLogingEnabled As Boolean = False

    ''' <summary>
    ''' Reads key Logging in section ALVEDOR of bncontrl.ini. True is cached for the process, so
    ''' switching logging off needs a restart. False is not cached, so every call rereads the file
    ''' until logging turns on.
    ''' </summary>
    Friend Shared ReadOnly Property LogingEnabled As Boolean
        Get
            If _bLogingEnabled = False Then

                ' Only exactly "1" enables logging; a missing key or file yields the default "0".
                ' AppPath is joined without a separator, so it must end in one.
                If IniRead("ALVEDOR", "Logging", "0", clsBnNETInit.AppPath & "bncontrl.ini") = "1" Then
                    _bLogingEnabled = True
                Else
                    _bLogingEnabled = False
                End If
                Return _bLogingEnabled

            Else
                Return _bLogingEnabled
            End If

        End Get
    End Property

    ''' <summary> 
    ''' Basis Ini Read
    ''' </summary> 
    ''' <param name="sSection"></param> 
    ''' <param name="sKey"></param> 
    ''' <param name="sDefault"></param> 
    ''' <param name="sFileName"></param> 
    ''' <returns>String mit dem von Windows ausgelesenen Wert bzw. dem Default Wert</returns> 
    ''' 
    Private Shared Function IniRead(ByVal sSection As String, ByVal sKey As String, ByVal sDefault As String, ByVal sFileName As String) As String
        ' The buffer holds 255 characters; GetPrivateProfileString cuts longer values to fit,
        ' including the terminating null.
        Dim s1 As StringBuilder = New StringBuilder(255)
        Call GetPrivateProfileString(sSection, sKey, sDefault, s1, s1.Capacity, sFileName)

        Return s1.ToString()
    End Function

    Private Declare Ansi Function GetPrivateProfileString Lib "kernel32.dll" Alias "GetPrivateProfileStringA" (ByVal lpApplicationName As String, ByVal lpKeyName As String, ByVal lpDefault As String, _
        ByVal lpReturnedString As StringBuilder, ByVal nSize As Integer, ByVal lpFileName As String) As Integer

    ''' <summary>
    ''' Kopiert alle Eigenschaften eines Objektes auf das nächste
    ''' </summary>
    ''' <param name="oInput">Objekt welches kopiert werden soll</param>
    ''' <param name="oOutput">Objekt auf welches kopiert werden soll</param>
    ''' <returns>Gibt True bei Erfolg zurück</returns>
    ''' <remarks></remarks>
    Public Shared Function HardCopyObject(ByRef oInput As Object, ByRef oOutput As Object)
        '--ALGORITHM--------------------------------------------------------------------------------------------
        '(1) Cycle thru the INPUT object properties
        '(2) Cycle thru the OUTPUT object properties
        '------------------------------------------------------------------------------------------------(1)-(2)
        '(3) If the property name matches in both INPUT and OUTPUT, then copy the property
        '-------------------------------------------------------------------------------------------------------

        Dim oInfoPropertiesInput() As System.Reflection.PropertyInfo = oInput.GetType.GetProperties(Reflection.BindingFlags.Instance Or _
             Reflection.BindingFlags.Public Or _
             Reflection.BindingFlags.NonPublic)
        ' Copies instance members, public and non-public, matched by name only; the types need not
        ' be related. Both arguments must be non-Nothing, since GetType is called on each. Errors
        ' from SetValue, such as an unfitting value type, propagate; otherwise the result is
        ' always True.
        Dim oInfoPropertiesOutput() As System.Reflection.PropertyInfo = oOutput.GetType.GetProperties(Reflection.BindingFlags.Instance Or _
                                                                     Reflection.BindingFlags.Public Or _
                                                                     Reflection.BindingFlags.NonPublic)
        Dim j As Integer = oInfoPropertiesOutput.Length
        Dim i As Integer = 0
        Dim i0 As Integer = 0

        For Each oInfoPropertyInput As System.Reflection.PropertyInfo In oInfoPropertiesInput
            ' Circular search: starting at i0 and wrapping with Mod j, each output property is
            ' tried once. With j = 4 and i0 = 2 the indices are 2, 3, 0, 1. If both types list
            ' members in the same order, the first try hits. With j = 0 the range is empty, so Mod
            ' never divides by zero.
            For i = i0 To j + i0 - 1 'icopy = 0 wenn nicht richtige Index
                Dim iCopy As Integer = i \ j ' = 1 wenn nich richtige Index
                ' A property is copied only when the source is readable, the target readable and
                ' writable, and the names are equal.
                If oInfoPropertyInput.CanRead And oInfoPropertiesOutput(i Mod j).CanRead And oInfoPropertiesOutput(i Mod j).CanWrite And oInfoPropertyInput.Name = oInfoPropertiesOutput(i Mod j).Name Then
                    oInfoPropertiesOutput(i Mod j).SetValue(oOutput, oInfoPropertyInput.GetValue(oInput, Nothing), Nothing)
                    ' The first name match wins; later output properties with the same name are
                    ' not written.
                    Exit For
                End If
            Next
            ' The start position advances with the input index, whether or not a match was found.
            i0 += 1
        Next

        Dim oFields() As System.Reflection.FieldInfo = oInput.GetType.GetFields(Reflection.BindingFlags.Instance Or _
           Reflection.BindingFlags.Public Or _
           Reflection.BindingFlags.NonPublic)


        Dim oInfoFieldsOutput() As System.Reflection.FieldInfo = oOutput.GetType.GetFields(Reflection.BindingFlags.Instance Or _
                                                                 Reflection.BindingFlags.Public Or _
                                                                 Reflection.BindingFlags.NonPublic)

        j = oInfoFieldsOutput.Length

        i = 0
        i0 = 0
        ' Fields are copied after properties and matched by name alone, so private fields behind
        ' properties are written again with the source values.
        For Each oInfoField As System.Reflection.FieldInfo In oFields
            For i = i0 To j + i0 - 1
                Dim iCopy As Integer = i \ j

                If oInfoField.Name = oInfoFieldsOutput(i Mod j).Name Then
                    Dim oWert As Object = oInfoField.GetValue(oInput)
                    ' An enum field takes the value by its number (the two sides have enums of their own).
                    If oInfoFieldsOutput(i Mod j).FieldType.IsEnum Then oWert = [Enum].ToObject(oInfoFieldsOutput(i Mod j).FieldType, oWert)
                    oInfoFieldsOutput(i Mod j).SetValue(oOutput, oWert)
                    Exit For
                End If
            Next

            i0 += 1

        Next

        Return True
    End Function

    ''' <summary>
    ''' Kopiert alle Eigenschaften eines Objektes auf das nächste
    ''' </summary>
    ''' <param name="oInput">Objekt welches kopiert werden soll</param>
    ''' <param name="oOutput">Objekt auf welches kopiert werden soll</param>
    ''' <returns>Gibt True bei Erfolg zurück</returns>
    ''' <remarks></remarks>
    Public Shared Function CopyObject(ByRef oInput As Object, ByRef oOutput As Object)
        '--ALGORITHM--------------------------------------------------------------------------------------------
        '(1) Cycle thru the INPUT object properties
        '(2) Cycle thru the OUTPUT object properties
        '------------------------------------------------------------------------------------------------(1)-(2)
        '(3) If the property name matches in both INPUT and OUTPUT, then copy the property
        '-------------------------------------------------------------------------------------------------------

        Dim oInfoPropertiesInput() As System.Reflection.PropertyInfo = oInput.GetType.GetProperties(Reflection.BindingFlags.Instance Or _
             Reflection.BindingFlags.Public Or _
             Reflection.BindingFlags.NonPublic)
        ' Properties are copied as in HardCopyObject, but source fields go into target properties
        ' of the same name, not into target fields.
        Dim oInfoPropertiesOutput() As System.Reflection.PropertyInfo = oOutput.GetType.GetProperties(Reflection.BindingFlags.Instance Or _
                                                                     Reflection.BindingFlags.Public Or _
                                                                     Reflection.BindingFlags.NonPublic)
        Dim j As Integer = oInfoPropertiesOutput.Length
        Dim i As Integer = 0
        Dim i0 As Integer = 0

        For Each oInfoPropertyInput As System.Reflection.PropertyInfo In oInfoPropertiesInput
            For i = i0 To j + i0 - 1
                Dim iCopy As Integer = i \ j
                If oInfoPropertyInput.CanRead And oInfoPropertiesOutput(i Mod j).CanRead And oInfoPropertiesOutput(i Mod j).CanWrite And oInfoPropertyInput.Name = oInfoPropertiesOutput(i Mod j).Name Then
                    oInfoPropertiesOutput(i Mod j).SetValue(oOutput, oInfoPropertyInput.GetValue(oInput, Nothing), Nothing)
                    Exit For
                End If
            Next
            i0 += 1
        Next

        Dim oFields() As System.Reflection.FieldInfo = oInput.GetType.GetFields(Reflection.BindingFlags.Instance Or _
           Reflection.BindingFlags.Public Or _
           Reflection.BindingFlags.NonPublic)


        Dim oInfoPropertiesTarget() As System.Reflection.PropertyInfo = oOutput.GetType.GetProperties(Reflection.BindingFlags.Instance Or _
                                                                 Reflection.BindingFlags.Public Or _
                                                                 Reflection.BindingFlags.NonPublic)

        j = oInfoPropertiesTarget.Length


        i = 0
        i0 = 0

        For Each oInfoField As System.Reflection.FieldInfo In oFields
            For i = i0 To j + i0 - 1
                Dim iCopy As Integer = i \ j
                If oInfoField.Name = oInfoPropertiesTarget(i Mod j).Name Then
                    oInfoPropertiesTarget(i Mod j).SetValue(oOutput, oInfoField.GetValue(oInput), Nothing)
                    ' Together with the increment below, the next search starts two past the
                    ' match: a hit at i = 3 sets i0 to 5.
                    i0 = i + 1
                    Exit For
                End If
            Next
            i0 += 1
        Next

        Return True
    End Function

    ''' <summary>
    ''' Nothing is inserted between the parts, so BNWINLOCAL_PATH must end with a backslash.
    ''' </summary>
    Public Shared Function getBinPath() As String
        Return clsBnNETRessources.BNWINLOCAL_PATH & "bin\"
    End Function

    ''' <summary>
    ''' Schreibt in der Funktion einen Eintrag in eine Datei.
    ''' </summary>
    ''' <param name="sFunctionName">Name der Funktion</param>
    ''' <param name="sParameters">Übergaben der Funktion als String</param>
    ''' <remarks></remarks>
    Public Shared Sub LogFunction(ByRef sFunctionName As String, ByRef sParameters As String)
        ' The switch is checked first, so with logging off no stack trace is built and the
        ' database is not touched.
        If LogingEnabled = True Then
            Dim st As New System.Diagnostics.StackTrace(True)
            Dim sLines As New List(Of String)

            sLines.Add(String.Format("Log: Method: {0} , Parameters: {1}", sFunctionName, sParameters))
            ' Frame 0 is LogFunction, frame 1 the method that logs, frame 2 its caller; both of
            ' the latter are needed.
            If st.FrameCount > 2 Then
                WriteIntoDB(st.GetFrame(1).GetMethod.ToString, st.GetFrame(1).GetMethod.DeclaringType.FullName, st.GetFrame(2).GetMethod.ToString, st.GetFrame(2).GetMethod.DeclaringType.FullName)
            End If

        End If
    End Sub

    ''' <summary>
    ''' Hängt an jedes genannte Ereignis des Modulobjekts den Weiterleiter "_" & Ereignisname des
    ''' Connectors, wie initObject es für die selbst erzeugten Objekte tut. Für ein Objekt, das dem
    ''' umhüllenden Konstruktor übergeben wird.
    ''' </summary>
    Public Shared Sub EreignisseVerbinden(ByVal oModul As Object, ByVal oTypeModul As Type, ByVal oConnector As Object, ByVal ParamArray sEreignisse() As String)
        For Each sEreignis As String In sEreignisse
            Dim oEventInfo As System.Reflection.EventInfo = oTypeModul.GetEvent(sEreignis)
            oEventInfo.AddEventHandler(oModul, [Delegate].CreateDelegate(oEventInfo.EventHandlerType, oConnector, "_" & sEreignis))
        Next
    End Sub

    Public Shared Sub AppendToLogFile(ByRef sLine As List(Of String))
        ' AppendText creates the file but not the folder; if C:\tmp\Log is absent, it throws.
        Dim sw As StreamWriter = File.AppendText("C:\tmp\Log\Logfile.txt")
        For Each sx As String In sLine
            sw.WriteLine(sx)

        Next
        sw.Flush()
        sw.Close()
    End Sub

    Private Shared Sub WriteIntoDB(ByVal sConnectorFunction As String, ByVal sConnectorType As String, ByVal sCallingFunction As String, ByVal sCallingType As String)
        Dim sSQL As String
        Dim sDBPath As String
        Dim oDB As Basics.bnNETDbConn.clsConnDB
        Dim oRS As Basics.bnNETDbConn.clsConnRS 'holds the recordset

        ' This connection only resolves the standard database path; it is disposed before the log
        ' database is opened.
        Using oDBC As New Basics.bnNETDBConnect.DBConnect
            oDBC.Init(clsBnNETInit.AppPath, clsBnNETInit.LoginInfo, clsBnNETInit.EigeneGrundDaten)
            sDBPath = oDBC.GetDBPfad(DBConnect.DBArten.Standard)
        End Using

        oRS = Nothing
        oDB = Nothing

        Try
            oDB = New Basics.bnNETDbConn.clsConnDB
            oRS = New Basics.bnNETDbConn.clsConnRS

            Try
                oDB.OpenDatabase(sDBPath)
            Catch ex As Exception
                Throw
            End Try

            oRS.Database = oDB

            sSQL = "SELECT * "
            sSQL &= " FROM [ConnectorLog]"
            ' Single quotes are doubled so names that contain them stay inside the SQL literals.
            sSQL &= "   where ConnectorFunction='" & Replace(sConnectorFunction, "'", "''") & "' and ConnectorType='" & Replace(sConnectorType, "'", "''") & "' and CallingFunction= '" & Replace(sCallingFunction, "'", "''") & "' and CallingType='" & Replace(sCallingType, "'", "''") & "'"

            oRS.SQL(sSQL, "ConnetorLog")

            ' There is one row for each distinct combination of the four names. The first call
            ' inserts Count 1 and the current time; later calls add one to Count, and Timestamp
            ' keeps the first time.
            If oRS.EOF = True Then
                oRS.AddNew()
                oRS.Field("ConnectorFunction") = sConnectorFunction
                oRS.Field("ConnectorType") = sConnectorType
                oRS.Field("CallingFunction") = sCallingFunction
                oRS.Field("CallingType") = sCallingType
                oRS.Field("Timestamp") = Now
                oRS.Field("Count") = 1
            Else
                oRS.Field("Count") = ccint(oRS.Field("Count")) + 1
            End If
            oRS.Update()

        Catch ex As Exception
            ' Rethrown after Finally closes the recordset and database, so a failed write reaches
            ' the caller of LogFunction.
            Throw
        Finally
            If Not oRS Is Nothing Then
                oRS.Dispose()
            End If
            If Not oDB Is Nothing Then
                oDB.CloseDatabase()
                oDB.Dispose()
            End If
        End Try

    End Sub

    ''' <summary>
    ''' DBNull and Nothing both give 0; other values go through CInt, which throws if they cannot
    ''' convert.
    ''' </summary>
    Public Shared Function ccint(ByVal o As Object) As Integer
        If o Is System.DBNull.Value Then
            Return 0
        Else
            Return CInt(o)
        End If
    End Function

End Class
