' Keeps per-entry completion flags in one registry string value named WordIsFinished under the
' current user's tmpArchivKommunikation key, with entries separated by "/" and each ending in ";0"
' or ";1". ReadEntries parses that value into a dictionary of clsWordRegistryEntry keyed by ID,
' keeping only entries dated today or yesterday. A caller can flip isSet on those entries and hand
' the dictionary to WriteEntries, which rebuilds and overwrites the whole value.
' IsOneEntryFinished only scans the raw string for a set flag. Each of the three methods creates
' the key first if it is missing.
Imports bnNETBasis.clsBnNETConst
Imports bnNETBasis.clsBnNETStructures
Imports bnNETBasis.clsBnNETIODB   ' ISaArt
Imports bnNETBenVerwSrv.clsbnNETBenVerwSrv
Imports bnNETAdrSrv.clsbnNETAdrSrv
Imports bnNETArchivSrv.clsbnNETArchivSrvAbleg
Imports bnNETArchivSrv.clsbnNETArchivSrvREV
Imports bnNETBasis.clsBnNETFTP
Imports ICSharpCode.SharpZipLib.Zip
Imports ICSharpCode.SharpZipLib.Core
Imports bnNETBasis
Imports Independentsoft.Msg
Imports alvedor.lucene
Imports System.Data
Imports System.Data.SQLite
Imports bnNETArchivSrv.clsbnNETArchivSrvScanner
Imports System.Security.Cryptography
Imports System.Runtime.InteropServices
Imports bnNETArchivSrv.clsbnNETArchivSrvOutlook
Imports bnNETArchivSrv.frmBasisErweiterungArchiv

Imports System.Drawing
Imports System.Drawing.Imaging
Imports bnNETArchivSrv.clsbnNETArchivSrvFTS

Partial Public Class clsbnNETArchivSrv
  Implements ALVEDOR.Common.bnNETBasis.clsBnNETInit.IBnInit
#Region "Sachen die mal raus müssen"
  Public Enum RevisionsSicherheitsTestErgebnis
    ArchivRevisionssicherUndOK
    ArchivRevisionssicherAberManipuliert
    NormalesArchiv
  End Enum

#End Region

End Class

#Region "Archiv für einziges Word öffnen"
  Public Class clsWordRegistryEntry
    'Je Archiv und je Revision muss, wenn alles in clsdocmarker bestückt wurde, geguckt werden ob es erledigt ist
    'Die Info, ob es fertig ist, in die Registry Hive schreiben
    'Registry Hive: bnwin\tmpArchivKommunikation\WordIsFinished
    'Wird ein Key "WordIsFinished" ist, wird ein String nach dem Muster in die Registry geschrieben: "Archivheader_Revision;0/Archivheader_Revision;0"
    'Dieser String wird von MS Word beim Schließen ausgewertet und ausgeführt. Die einzelnen Archive, die sich in dem String befinden, werden (z.Zt. nur beim Überarbeiten) hochgeladen.
    Private Shared sKeyWaitForWordToSave As String = "Software\\ALVEDOR Informationssysteme GmbH\\bnwin\\tmpArchivKommunikation"
    Dim sSet As String = "0"
    ''' <summary>
    ''' Holds the raw entry text, a date of the form yyyy-MM-dd, then the identifying part, then ";"
    ''' and a one-character flag, as in "2016-06-13_70527_2_1;0"; isSet and ID both rely on this
    ''' layout and fail on strings that are too short.
    ''' </summary>
    Private sValue As String = ""

    Public Property isSet As Boolean
      Get
        ' Only the last character counts as the flag, so "…;1" is set and anything else is not.
        If sValue.EndsWith("1") Then
          Return True
        Else
          Return False
        End If
      End Get
      Set(value As Boolean)
        If value = True Then
          ' Swaps just the final character and keeps the rest, so the value must already hold at
          ' least one character.
          sValue = sValue.Substring(0, sValue.Length - 1) & "1"
        Else
          sValue = sValue.Substring(0, sValue.Length - 1) & "0"
        End If
      End Set
    End Property
    Public ReadOnly Property ID As String
      Get
        ' Drops the 10-character date in front and the 2-character ";x" suffix; for
        ' "2016-06-13_70527_2_1;0" (length 22) this is Substring(10, 10) = "_70527_2_1", leading
        ' underscore included.
        Return sValue.Substring(10, sValue.Length - 12)
      End Get
    End Property

    Public Property Value As String
      Get
        Return sValue
      End Get
      Set(value As String)
        sValue = value
      End Set
    End Property

    Public Sub New()
    End Sub
    Public Sub New(ByVal lArchivHeaderID As Long, ByVal lRevisionsNr As Long)
      'Muster "2016-06-13_70527_2_1;0"
      'Zurzeit nutzlos
      sValue = Now.ToString("yyy-MM-dd") & lArchivHeaderID.ToString & "_" & lRevisionsNr.ToString & ALVEDOR.Common.bnNETBasis.clsBnNETInit.FirmenID & ";0"
    End Sub
    Public Sub New(ByVal s As String)
      sValue = s
    End Sub

    Public Shared Function ReadEntries() As Dictionary(Of String, clsWordRegistryEntry)
      Dim sTemp(), sDay, sDayYesterday As String
      Dim oEntry As clsWordRegistryEntry

      Dim sWordIsFinished As String = ""
      Dim oDic As New Dictionary(Of String, clsWordRegistryEntry)

      ' The key is opened writable and is created first when missing, so the first call on a
      ' machine leaves an empty key behind.
      Dim key As Microsoft.Win32.RegistryKey = Microsoft.Win32.Registry.CurrentUser.OpenSubKey(sKeyWaitForWordToSave, True)
      If key Is Nothing Then
        Using oNewKey As Microsoft.Win32.RegistryKey = Microsoft.Win32.Registry.CurrentUser.CreateSubKey(sKeyWaitForWordToSave)
        End Using
        key = Microsoft.Win32.Registry.CurrentUser.OpenSubKey(sKeyWaitForWordToSave, True)
      End If

      If Not key Is Nothing Then
        Try
          sWordIsFinished = key.GetValue("WordIsFinished", "")
        Finally
          key.Close()
        End Try
        ' An empty or absent value yields an empty dictionary; if the key still can't be opened,
        ' the empty string splits into one blank item that matches no date, with the same result.
        If sWordIsFinished.Length = 0 Then
          Return oDic
        End If
      End If

      sTemp = sWordIsFinished.Split("/")
      sDay = Now.ToString("yyy-MM-dd")
      sDayYesterday = Now.AddDays(-1).ToString("yyy-MM-dd")

      For i As Integer = 0 To sTemp.Length - 1
        ' Entries older than yesterday are skipped here; a dictionary from this method that is
        ' later passed to WriteEntries drops them from the registry.
        If sTemp(i).StartsWith(sDay) Or sTemp(i).StartsWith(sDayYesterday) Then
          oEntry = New clsWordRegistryEntry(sTemp(i))
          ' Dictionary.Add throws when two kept entries share the same ID.
          oDic.Add(oEntry.ID, oEntry)
        End If
      Next

      Return oDic
    End Function

    Public Shared Function IsOneEntryFinished() As Boolean
      Dim sWordIsFinished As String = ""
      Dim oDic As New Dictionary(Of String, clsWordRegistryEntry)
      Dim key As Microsoft.Win32.RegistryKey = Nothing

      Try
        key = Microsoft.Win32.Registry.CurrentUser.OpenSubKey(sKeyWaitForWordToSave, True)
        If key Is Nothing Then
          Using oNewKey As Microsoft.Win32.RegistryKey = Microsoft.Win32.Registry.CurrentUser.CreateSubKey(sKeyWaitForWordToSave)
          End Using
          key = Microsoft.Win32.Registry.CurrentUser.OpenSubKey(sKeyWaitForWordToSave, True)
        End If

        If Not key Is Nothing Then
          sWordIsFinished = key.GetValue("WordIsFinished", "")
          ' Index 0 is excluded, but a flag can never be there because every entry starts with a
          ' date.
          If sWordIsFinished.IndexOf(";1") > 0 Then
            Return True
          End If
        End If
        ' Any exception is swallowed, and the function then returns False, the Boolean default.
        Return False
      Catch ex As Exception
      Finally
        If Not key Is Nothing Then
          key.Close()
        End If
      End Try

    End Function

    Public Shared Function WriteEntries(ByRef oDic As Dictionary(Of String, clsWordRegistryEntry)) As Boolean
      Dim sWordIsFinished As String
      Dim key As Microsoft.Win32.RegistryKey = Nothing

      Try

        sWordIsFinished = ""
        ' Entries are joined in the dictionary's enumeration order; the result replaces the whole
        ' stored value, so an empty dictionary clears it.
        For Each oE As KeyValuePair(Of String, clsWordRegistryEntry) In oDic
          If sWordIsFinished.Length = 0 Then
            sWordIsFinished = oE.Value.Value
          Else
            sWordIsFinished &= "/" & oE.Value.Value
          End If
        Next

        key = Microsoft.Win32.Registry.CurrentUser.OpenSubKey(sKeyWaitForWordToSave, True)
          If key Is Nothing Then
            Using oNewKey As Microsoft.Win32.RegistryKey = Microsoft.Win32.Registry.CurrentUser.CreateSubKey(sKeyWaitForWordToSave)
            End Using
            key = Microsoft.Win32.Registry.CurrentUser.OpenSubKey(sKeyWaitForWordToSave, True)
          End If
          If Not key Is Nothing Then
            key.SetValue("WordIsFinished", sWordIsFinished)
            ' Reaching this line is the only path to True; a failed open or an exception returns
            ' False.
            Return True
          End If

      Catch ex As Exception
      Finally
        If Not key Is Nothing Then
          key.Close()
        End If
      End Try
    End Function

  End Class

#End Region
