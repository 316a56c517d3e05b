' Moves archive files between disk, ZIP containers and SQL blob storage, and reads item lists from
' a legacy archive database into alt_clsArchivItem objects. On the way into SQL, zipDateiPackenSQL
' builds a temporary ZIP with the single-file zipDateiPacken, loads its bytes into a
' clsArchivDateiBlob and passes it to insertArchivDateiBlob. On the way out, getArchivDateiBlob
' fetches the stored bytes, and GetBlob or zipGetPathFromSQL write them back to a ZIP file, which
' the zipDateiEntpacken overloads then extract or resolve to a file path. The ZipPwd constant is
' shared by packing and unpacking: the revision-based methods apply it only when ZipLocked is set,
' while the two-argument zipDateiEntpacken always applies it. Errors are reported by message
' boxes, by ByRef message strings or through the error log, depending on the method.
Imports ALVEDOR.Basics.bnNETDbConn
Imports ALVEDOR.Common.bnNETBasis
Imports ALVEDOR.Common.bnNETBasis.clsDBTools
Imports ALVEDOR.Common.bnNETBasis.clsConvert
Imports System.Web.HttpUtility
Imports ICSharpCode.SharpZipLib.Zip
Imports System.IO
Imports ALVEDOR.Basics

Partial Public Class clsbnNETArchivSrv
    Implements ALVEDOR.Common.bnNETBasis.clsBnNETInit.IBnInit

    ''' <summary>
    ''' Password shared by zipDateiPacken, which sets it on the output stream, and by the extraction
    ''' overloads, which set it on FastZip; ZIPs encrypted with one value can only be opened here
    ''' while the same value is still in place.
    ''' </summary>
    Const ZipPwd As String = "ZIP_PASSWORD_PLACEHOLDER"

    'Liste der ALT- Archiv-Items, nach elementarem Ausleseverfahren
    Private Function getAltArchivItems(sPathAltArchiv As String, sQuery As String) As List(Of alt_clsArchivItem)

        'Ergebnis-Objekt-Liste
        Dim ItemList As New List(Of alt_clsArchivItem)
        Dim ZurueckGabeWert As Boolean = True

        Dim State As Short = 0

        Dim RO As Boolean = True
        Dim BenutzerID As String = ""
        Dim msg As String = ""

        ' Both objects sit in Using blocks, so they are disposed on success and after a caught
        ' exception alike.
        Using objAltArchivConnDB As New clsConnDB
            Using objConnArchivItemsRS As New clsConnRS

                Try

                    ' Only exceptions reach the Catch; the status values returned through State
                    ' and msg are not inspected here.
                    Call objAltArchivConnDB.OpenDatabase(sPathAltArchiv, State, RO, BenutzerID, msg)

                    With objConnArchivItemsRS
                        .Database = objAltArchivConnDB
                        .SQL(sQuery, "AltArchivItems", State, 0)

                    End With

                    ' An empty result skips the loop, so the method returns an empty list and
                    ' MoveFirst is only called when rows exist.
                    If objConnArchivItemsRS.RecordCount > 0 Then

                        objConnArchivItemsRS.MoveFirst()
                        Do While Not objConnArchivItemsRS.EOF

                            Dim objItem As New alt_clsArchivItem

                            ' Each column is copied only when it is not DBNull, so missing values
                            ' keep the defaults of alt_clsArchivItem. Integer.Parse throws on
                            ' non-numeric text, which ends the read in the Catch; items added
                            ' before that row stay in the list and are returned.
                            If Not objConnArchivItemsRS.Field("ID") Is System.DBNull.Value Then objItem.ID = Integer.Parse(objConnArchivItemsRS.Field("ID").ToString)
                            If Not objConnArchivItemsRS.Field("ArchivID") Is System.DBNull.Value Then objItem.ArchivID = Integer.Parse(objConnArchivItemsRS.Field("ArchivID").ToString)
                            If Not objConnArchivItemsRS.Field("Art") Is System.DBNull.Value Then objItem.Art = Integer.Parse(objConnArchivItemsRS.Field("Art").ToString)
                            If Not objConnArchivItemsRS.Field("Dateiname") Is System.DBNull.Value Then objItem.Dateiname = objConnArchivItemsRS.Field("Dateiname").ToString
                            If Not objConnArchivItemsRS.Field("ZipName") Is System.DBNull.Value Then objItem.ZipName = objConnArchivItemsRS.Field("ZipName").ToString
                            ' TryParse does not throw on bad date text; when parsing fails, Datum
                            ' is set to DateTime.MinValue.
                            If Not objConnArchivItemsRS.Field("Datum") Is System.DBNull.Value Then DateTime.TryParse(objConnArchivItemsRS.Field("Datum").ToString, objItem.Datum)
                            If Not objConnArchivItemsRS.Field("UserID") Is System.DBNull.Value Then objItem.UserID = objConnArchivItemsRS.Field("UserID").ToString
                            If Not objConnArchivItemsRS.Field("Betreff") Is System.DBNull.Value Then objItem.Betreff = objConnArchivItemsRS.Field("Betreff").ToString
                            If Not objConnArchivItemsRS.Field("VorgangsNr") Is System.DBNull.Value Then objItem.VorgangsNr = objConnArchivItemsRS.Field("VorgangsNr").ToString
                            If Not objConnArchivItemsRS.Field("BezugsNr") Is System.DBNull.Value Then objItem.BezugsNr = objConnArchivItemsRS.Field("BezugsNr").ToString
                            If Not objConnArchivItemsRS.Field("BezugsAdr") Is System.DBNull.Value Then objItem.BezugsAdr = objConnArchivItemsRS.Field("BezugsAdr").ToString
                            If Not objConnArchivItemsRS.Field("BezugsAdrId") Is System.DBNull.Value Then objItem.BezugsAdrId = Integer.Parse(objConnArchivItemsRS.Field("BezugsAdrId").ToString)
                            If Not objConnArchivItemsRS.Field("VorgangsAdr") Is System.DBNull.Value Then objItem.VorgangsAdr = objConnArchivItemsRS.Field("VorgangsAdr").ToString
                            If Not objConnArchivItemsRS.Field("Qualifikation") Is System.DBNull.Value Then objItem.Qualifikation = Integer.Parse(objConnArchivItemsRS.Field("Qualifikation").ToString)
                            If Not objConnArchivItemsRS.Field("Bemerkung") Is System.DBNull.Value Then objItem.Bemerkung = objConnArchivItemsRS.Field("Bemerkung").ToString
                            If Not objConnArchivItemsRS.Field("Attribut") Is System.DBNull.Value Then objItem.Attribut = objConnArchivItemsRS.Field("Attribut").ToString
                            If Not objConnArchivItemsRS.Field("Vorgang") Is System.DBNull.Value Then objItem.Vorgang = Integer.Parse(objConnArchivItemsRS.Field("Vorgang").ToString)
                            If Not objConnArchivItemsRS.Field("Dateiendung") Is System.DBNull.Value Then objItem.Dateiendung = objConnArchivItemsRS.Field("Dateiendung").ToString
                            If Not objConnArchivItemsRS.Field("AktivitaetenID") Is System.DBNull.Value Then objItem.AktivitaetenID = Integer.Parse(objConnArchivItemsRS.Field("AktivitaetenID").ToString)

                            ItemList.Add(objItem)

                            ' Advances one row per pass; the loop stops only when EOF is reached.
                            objConnArchivItemsRS.MoveNext(1)

                        Loop
                    End If
                Catch ex As Exception
                    ' After a failure the partly filled list is still returned, so callers can
                    ' tell it apart from a short result only through the error log entry.
                    ZurueckGabeWert = False
                    If objAltArchivConnDB.SQLOpend Then objAltArchivConnDB.CloseDatabase()

                    Call ALVEDOR.Basics.bnNETBasis.clsBnNETErrorLog.ErrorLog(ex, "bnNETArchivSrv", My.Resources.txtNachrichten.clsArchivSrvErr60, MessageBoxIcon.Error)

                End Try

            End Using
        End Using

        Return ItemList

    End Function

    ''' <summary>
    ''' Loads all items of one legacy archive, ordered by ascending ID; for iAltArchivID = 7 the
    ''' query ends in "WHERE Archiv.ArchivID = 7 ORDER BY Archiv.ID ASC".
    ''' </summary>
    Public Function getAltArchivItemsListe(sPathAltArchiv As String, iAltArchivID As Integer) As List(Of alt_clsArchivItem)
        Dim sQuery As String = "SELECT Archiv.* FROM Archiv WHERE Archiv.ArchivID = " & iAltArchivID.ToString & " ORDER BY Archiv.ID ASC"

        Return getAltArchivItems(sPathAltArchiv, sQuery)
    End Function

    ''' <summary>
    ''' Reads one ArchivDateiBlob row, including its file bytes, by primary key. Returns Nothing
    ''' both when no row matches and when any exception occurs, so callers cannot tell the two cases
    ''' apart.
    ''' </summary>
    Friend Function getArchivDateiBlob(idBlob As Integer, SQLConnectionString As String) As clsArchivDateiBlob

        Dim Architecture As String
        Architecture = GetOSArchitecture()

        Dim ArchivDateiBlobZurueck As New clsArchivDateiBlob

        Dim DBConnection As System.Data.SqlClient.SqlConnection = Nothing
        Dim DBCommand As System.Data.SqlClient.SqlCommand = Nothing
        Dim DBReader As System.Data.SqlClient.SqlDataReader = Nothing

        Dim sc As String

        sc = SQLConnectionString
        ' The column order here fixes the ordinals read below, from 0 = ID to 8 = ServerTime; with
        ' the filter on ID, at most one row comes back.
        Dim sSQL As String = "SELECT TOP 1 ID, fkArchivFilesRevision, fkArchive, Datei, DateiGuid, ErstelltVon, ErstelltAm, CheckHash, ServerTime " &
                        "FROM ArchivDateiBlob WHERE ID = " & idBlob.ToString &
                        " ORDER BY ID DESC"

        Try

            ' Appending "Connection Timeout=300" raises the connection's login timeout to 300
            ' seconds.
            DBConnection = New System.Data.SqlClient.SqlConnection(sc & ";Connection Timeout=300;")
            DBCommand = New System.Data.SqlClient.SqlCommand(sSQL, DBConnection)
            DBConnection.Open()
            DBReader = DBCommand.ExecuteReader()


            If DBReader.Read() Then
                ArchivDateiBlobZurueck.ID = DBReader.GetInt32(0)
                ArchivDateiBlobZurueck.fkArchivFilesRevision = DBReader.GetInt32(1)
                ArchivDateiBlobZurueck.fkArchive = DBReader.GetInt32(2)

                ' GetBytes with a Nothing buffer returns the field's total length, which sizes
                ' Datei; the second call then copies the bytes from offset 0. For a 2048-byte
                ' blob, Datei is resized to 2048 and filled in one call.
                Array.Resize(ArchivDateiBlobZurueck.Datei, CInt(DBReader.GetBytes(3, 0, Nothing, 0, Int32.MaxValue)))
                Call DBReader.GetBytes(3, 0, ArchivDateiBlobZurueck.Datei, 0, ArchivDateiBlobZurueck.Datei.Length)

                ArchivDateiBlobZurueck.DateiGuid = DBReader.GetGuid(4)
                ' GetString and GetDateTime throw on NULL columns, which sends the call into the
                ' Catch and makes it return Nothing.
                ArchivDateiBlobZurueck.ErstelltVon = DBReader.GetString(5)
                ArchivDateiBlobZurueck.ErstelltAm = DBReader.GetDateTime(6)
                ArchivDateiBlobZurueck.CheckHash = DBReader.GetString(7)
                ArchivDateiBlobZurueck.ServerTime = DBReader.GetDateTime(8)

                DBReader.Close()
                DBConnection.Close()
            Else
                ' kein Eintrag vorhanden 
                ArchivDateiBlobZurueck = Nothing
                DBReader.Close()
                DBConnection.Close()
                Return Nothing
            End If
            Return ArchivDateiBlobZurueck
        Catch ex As Exception
            ' Errors are swallowed; the reader and connection are closed only if they were
            ' created.
            ArchivDateiBlobZurueck = Nothing
            If DBReader IsNot Nothing Then DBReader.Close()
            If DBConnection IsNot Nothing Then DBConnection.Close()
            Return Nothing
        End Try
    End Function

    ''' <summary>
    ''' Writes the stored blob into a GUID-named ZIP inside sZipFilePath, extracts it there with the
    ''' two-argument zipDateiEntpacken, and deletes the temporary ZIP. Returns True only when
    ''' extraction succeeds.
    ''' </summary>
    Public Function GetBlob(sZipFilePath As String, idBlob As Integer, SQLConnectionString As String) As Boolean
        Dim ArchivDateiBlob As clsArchivDateiBlob
        Dim sTempFileName As String
        Dim fileZip As IO.FileStream
        Dim fi As IO.FileInfo

        ' An empty path is rejected with a message; a Nothing path throws on .Length.
        If sZipFilePath.Length = 0 Then
            MsgBox("Es wurde kein Verzeichnis angegeben")
            Return False
        End If

        ' The file names below are concatenated directly onto the path, so "C:\Out" becomes
        ' "C:\Out\".
        If sZipFilePath.Substring(sZipFilePath.Length - 1) <> "\" Then sZipFilePath &= "\"

        ' Laden der DB Daten inkl. Blob 
        ArchivDateiBlob = getArchivDateiBlob(idBlob, SQLConnectionString)
        If ArchivDateiBlob IsNot Nothing Then
            '  schreiben des ArchivDateBlob aus der DB in eine lokale Datei als Temp
            Try
                ' The new GUID gives each call a fresh file name inside the target folder.
                sTempFileName = sZipFilePath & Guid.NewGuid().ToString & ".zip"

                fi = New FileInfo(sTempFileName)
                ' An existing file only produces a warning; FileMode.Create below then truncates
                ' and overwrites it.
                If fi.Exists Then
                    Call MsgBox("File " & sZipFilePath & " exsistiert bereits. Vorgang wird abgebrochen.")
                End If
                fi = Nothing

                fileZip = New IO.FileStream(sTempFileName, IO.FileMode.Create, IO.FileAccess.Write)
                fileZip.Write(ArchivDateiBlob.Datei, 0, ArchivDateiBlob.Datei.Length)
                fileZip.Close()
                fileZip.Dispose()
                fileZip = Nothing

                ' Entpacken der ZIP Datei in des Zielverzeichnis
                If zipDateiEntpacken(sTempFileName, sZipFilePath) = True Then
                    ' A failed delete is reported but still returns True, because extraction
                    ' already succeeded.
                    Try
                        'löschen der temp. Datei 
                        File.Delete(sTempFileName)
                    Catch ex As Exception
                        Call MsgBox("Temporäre Zip-Datei konnte nicht gelöscht werden. " & ex.Message)
                    End Try
                    Return True
                Else
                    ' When extraction is refused or fails, the temporary ZIP is left in the target
                    ' folder.
                    Return False
                End If

            Catch ex As Exception
                Call MsgBox("Datei konnte nicht gelesen werden. " & ex.Message)
                Return False
            Finally
                ArchivDateiBlob = Nothing
            End Try

        End If
        ' Reached only when getArchivDateiBlob returned Nothing, since both branches of the Try
        ' return.
        Call MsgBox("Datei konnte nicht gelesen werden.")
        Return False

    End Function

    ''' <summary>
    ''' Before extracting anything, checks each entry's target path for an existing file and asks
    ''' whether to overwrite it; Cancel aborts with nothing extracted, and only after all checks
    ''' does FastZip extract the archive. An archive with no entries returns True without
    ''' extracting.
    ''' </summary>
    Friend Function zipDateiEntpacken(sFilePathQuelle As String, sPathZiel As String) As Boolean

        Dim ZurueckGabeWert As Boolean = True

        Dim sMessage As String = ""

        ' This constructor runs outside the Try, so a missing or unreadable ZIP throws to the
        ' caller; in GetBlob it lands in the outer Catch.
        Dim oZipFile As New ZipFile(sFilePathQuelle)

        'Nächste extrahierte File-Path, und dieser Vergleich wird zweimal durchlaufen.
        Dim sNextFileName As String = ""

        'Last extrahierte File-Path (1. INT-Wert zählt bei Subtraktion einzelner Zip-Dateien vom String ab.
        '  -  wird immer abgeschnitten und iteriert.
        Dim sLastFileName As String = ""

        Dim oFastZip As New FastZip()

        ' Set unconditionally here, unlike the revision-based overloads, which check ZipLocked.
        oFastZip.Password = ZipPwd

        'Aktuelle File-Path nach Suchkriterium, wegen Regex, erst innerhalb der Methode zusammensetzen.
        Dim sFilePath As String = ""

        'Checkbereich: errechnete Standard-File-Path besteht bereits als extrahierte Datei?
        Dim bFileExistsInside As Boolean = False

        'Checkbereich: Abbruch - keine Files extrahiert - Wenn Zip-Zip-File-Path Datei enthält
        Dim bFileExists As Boolean = False

        'Messagebox, nur einmal ausgeben: "Sie benötigen ein Zip-Passwort..."
        Dim BInMsgBox As Boolean = True

        If oZipFile.Count > 0 Then
            Dim i As Integer

            Try

                'Schleife durchläuft x-mal - immer Dateinamen einlesen, und hinzufügen.
                For i = 0 To oZipFile.Count - 1

                    'Standard-File-Path
                    sFilePath = sPathZiel & oZipFile.EntryByIndex(i).Name

                    ' The checked path is the target folder plus the entry's Name exactly as
                    ' stored in the ZIP.
                    bFileExistsInside = System.IO.File.Exists(sFilePath)

                    If bFileExistsInside = True Then
                        ' Only Cancel aborts; OK lets the loop continue, and the file is later
                        ' replaced during extraction.
                        Dim bResult As Boolean = MsgBox("Datei " & sFilePath & " exsistiert bereits. " & "Wollen Sie die Datei überschreiben?" & New String(CChar(" "), 5), MsgBoxStyle.OkCancel) = MsgBoxResult.Cancel
                        If bResult = True Then
                            oFastZip = Nothing
                            ' The "nothing extracted" notice appears only when the archive holds
                            ' more than one entry.
                            If oZipFile.Count > 1 Then MsgBox("Einlesen wird abgebrochen. Es wurden keine Dateien extrahiert.")
                            oZipFile.Close()
                            oZipFile = Nothing
                            Return False
                        End If
                    End If

                Next

                oFastZip.ExtractZip(sFilePathQuelle, sPathZiel, "")

            Catch ex As Exception
                ' An extraction error is shown in a message box and returns False; files written
                ' before the error remain.
                MsgBox("Fehler beim Auslesen der Zip Datei: " + ex.Message)
                oFastZip = Nothing
                oZipFile.Close()
                oZipFile = Nothing

                Return False
            End Try
        End If

        oZipFile.Close()
        oFastZip = Nothing
        oZipFile = Nothing

        Return True
    End Function

    ''' <summary>
    ''' Drops every character with code 8206 and turns each character that is invalid in file names
    ''' into "-".
    ''' </summary>
    Public Function Remove(Str As String) As String
        Dim builder As New System.Text.StringBuilder()
        For Each c As Char In Str
            Select Case System.Convert.ToInt32(c)
                Case 8206
                Case Else
                    builder.Append(c)
            End Select
        Next

        ' Splitting on invalid characters and joining with "-" replaces each one separately, so
        ' "a<>b" splits into "a", "", "b" and joins to "a--b". Running the result through again
        ' leaves it unchanged.
        Return String.Join("-", builder.ToString().Split(System.IO.Path.GetInvalidFileNameChars()))
    End Function

    ''' <summary>
    ''' Packs one source file as the single entry of a new ZIP and refuses to overwrite an existing
    ''' target. The target path is added to oTransactionFileList as soon as the file is created, so
    ''' it stays listed even if writing fails later.
    ''' </summary>
    Friend Function zipDateiPacken(sFilePathQuelle As String, sFilePathZiel As String, oArchivFileRevision As clsArchivFileRevision, ByRef sMessage As String, ByRef oTransactionFileList As List(Of String)) As Boolean

      Dim ZurueckGabeWert As Boolean = True

      Dim oInputFileInfo As New System.IO.FileInfo(sFilePathQuelle)
      Dim oOutputFileInfo As New System.IO.FileInfo(sFilePathZiel)

      ' Creates the target folder if it is missing, so the File.Create call below does not fail
      ' for a new folder.
      If Not oOutputFileInfo.Directory.Exists Then oOutputFileInfo.Directory.Create()

      ' An existing target returns False with a message, before anything is added to
      ' oTransactionFileList.
      If oOutputFileInfo.Exists Then
         sMessage = My.Resources.txtNachrichten.clsArchivSrvErr67 & " (Ziel-ZIP-Datei: '" & oOutputFileInfo.FullName & "')"
         ZurueckGabeWert = False
         Return ZurueckGabeWert
      End If

      ' File.Create runs outside the Try, so an error here throws to the caller instead of filling
      ' sMessage.
      Dim ZipOutputStream As New ZipOutputStream(System.IO.File.Create(oOutputFileInfo.FullName))

      oTransactionFileList.Add(oOutputFileInfo.FullName)

      Try
         ' Sets SharpZipLib's deflate level on its 0–9 scale, a middle setting between speed and
         ' size.
         ZipOutputStream.SetLevel(5)

         ' Encryption follows the revision's ZipLocked flag, the same condition the revision-based
         ' extraction methods use before setting the password.
         If oArchivFileRevision.ZipLocked Then
            ZipOutputStream.Password = ZipPwd
         End If

         Dim ZipFileStream As System.IO.FileStream = System.IO.File.OpenRead(oInputFileInfo.FullName)
         ' In VB the array bound is Length - 1, so the buffer holds exactly Length bytes; a 0-byte
         ' file gives an empty array.
         Dim ZipFileContent(ZipFileStream.Length - 1) As Byte

         ZipFileStream.Read(ZipFileContent, 0, ZipFileContent.Length)
            Dim sSQL As String = oInputFileInfo.Name

            sSQL = Remove(sSQL)
         ' The entry name is the sanitized file name with no folder part, so extraction places it
         ' directly in the target folder.
         Dim ZipEntry As New ZipEntry(Remove(sSQL))

         ZipEntry.DateTime = DateTime.Now
         ' Size is taken from the stream before it is closed on the next line.
         ZipEntry.Size = ZipFileStream.Length

         ZipFileStream.Close()
         ZipOutputStream.PutNextEntry(ZipEntry)
         ZipOutputStream.Write(ZipFileContent, 0, ZipFileContent.Length)
         ' Finish completes the archive; the Finally closes the output stream on every path,
         ' including the Return here, and ignores errors from Close.
         ZipOutputStream.Finish()

         Return ZurueckGabeWert
      Catch ex As Exception
         ' The exception text replaces sMessage. The partly written ZIP stays on disk and stays
         ' listed in oTransactionFileList.
         sMessage = ex.Message

         Return False
      Finally
         Try

            ZipOutputStream.Close()

         Catch ex As Exception
         End Try
      End Try

    End Function

    ''' <summary>
    ''' Packs several files into one new, unencrypted ZIP. A file that fails shows a message box and
    ''' sets the result to False, but the loop goes on, so the ZIP may hold only some of the files.
    ''' </summary>
    Public Function zipDateiPacken(sFilePathQuelleList As List(Of String), sFilePathZiel As String, ByRef sMessage As String) As Boolean

        Dim ZurueckGabeWert As Boolean = True

        Dim OutputFileInfo As New System.IO.FileInfo(sFilePathZiel)

        If Not OutputFileInfo.Directory.Exists Then OutputFileInfo.Directory.Create()

        If OutputFileInfo.Exists Then
            sMessage = My.Resources.txtNachrichten.clsArchivSrvErr67 & " (Ziel-ZIP-Datei: '" & OutputFileInfo.FullName & "')"
            ZurueckGabeWert = False
            Return ZurueckGabeWert
        End If

        Dim ZipOutputStream As New ZipOutputStream(System.IO.File.Create(OutputFileInfo.FullName))

        ZipOutputStream.SetLevel(5)

        For Each sFilePathQuelle As String In sFilePathQuelleList

            ' Empty entries in the list are skipped without affecting the result.
            If sFilePathQuelle <> "" Then
                Try
                    Dim InputFileInfo As System.IO.FileInfo

                    InputFileInfo = New System.IO.FileInfo(sFilePathQuelle)

                    Dim ZipFileStream As System.IO.FileStream = System.IO.File.OpenRead(InputFileInfo.FullName)
                    Dim ZipFileContent(ZipFileStream.Length - 1) As Byte

                    ZipFileStream.Read(ZipFileContent, 0, ZipFileContent.Length)

                    Dim ZipEntry As New ZipEntry(InputFileInfo.Name)

                    ZipEntry.DateTime = DateTime.Now
                    ZipEntry.Size = ZipFileStream.Length

                    ZipFileStream.Close()
                    ZipOutputStream.PutNextEntry(ZipEntry)
                    ZipOutputStream.Write(ZipFileContent, 0, ZipFileContent.Length)
                Catch ex As Exception
                    System.Windows.Forms.MessageBox.Show(My.Resources.txtNachrichten.clsArchivSrvErr61 & " " & ex.Message, My.Resources.txtNachrichten.clsArchivSrvErr62, MessageBoxButtons.OK, MessageBoxIcon.Error, MessageBoxDefaultButton.Button1)
                    ' One failed file makes the whole call return False, even though the remaining
                    ' files are still added.
                    ZurueckGabeWert = False
                End Try
            End If

        Next

        ' The archive is finished and closed even after per-file failures, so a ZIP file exists
        ' whenever the loop ends normally.
        ZipOutputStream.Finish()
        ZipOutputStream.Close()

        Return ZurueckGabeWert

    End Function

    ''' <summary>
    ''' Extracts the whole ZIP into sPathZiel and returns the path of the file to open. For a single
    ''' entry that is its own path, so sPathZiel "C:\T\" with entry "a.pdf" gives "C:\T\a.pdf"; for
    ''' several entries it is sPathZiel plus the revision's Dateiname. Returns "" for an empty
    ''' archive or a failed extraction.
    ''' </summary>
    Friend Function zipDateiEntpacken(sFilePathQuelle As String, sPathZiel As String, sFileZiel As String, oArchivFileRevision As clsArchivFileRevision, ByRef sMessage As String) As String

        Dim ZurueckGabeWert As Boolean = True
        Dim sZurueckGabeDateiName As String = ""
        ' Created outside the Try, so a ZIP that cannot be opened throws to the caller instead of
        ' being added to sMessage.
        Dim oZipFile As New ZipFile(sFilePathQuelle)

        'Nächste extrahierte File-Path, und dieser Vergleich wird zweimal durchlaufen.
        Dim sNextFileName As String = ""

        'Last extrahierte File-Path (1. INT-Wert zählt bei Subtraktion einzelner Zip-Dateien vom String ab.
        '  -  wird immer abgeschnitten und iteriert.
        Dim sLastFileName As String = ""

        Dim oFastZip As New FastZip()

        ' The password is set only for ZipLocked revisions, the same condition zipDateiPacken uses
        ' when packing.
        If oArchivFileRevision.ZipLocked Then
            oFastZip.Password = ZipPwd
        End If

        'Aktuelle File-Path nach Suchkriterium, wegen Regex, erst innerhalb der Methode zusammensetzen.
        Dim sFilePath As String = ""

        'Checkbereich: errechnete Standard-File-Path besteht bereits als extrahierte Datei?
        Dim bFileExistsInside As Boolean = False

        'Messagebox, nur einmal ausgeben: "Sie benötigen ein Zip-Passwort..."
        Dim BInMsgBox As Boolean = True

        If oZipFile.Count > 0 Then

            Try

                'Exrakten.
                oFastZip.ExtractZip(sFilePathQuelle, sPathZiel, "")

                'Tatsächliche Datei soll zurückgegeben werden.
                If oZipFile.Count = 1 Then
                    ' Building the return path only after ExtractZip succeeds means any extraction
                    ' error leaves the result as "".
                    sZurueckGabeDateiName = sPathZiel & oZipFile.EntryByIndex(0).Name
                ElseIf oZipFile.Count > 1 Then
                    sZurueckGabeDateiName = sPathZiel & oArchivFileRevision.Dateiname
                End If

            Catch ex As Exception
                ' Appends rather than replaces, with blank lines after it, so messages from
                ' several calls build up in one string.
                sMessage &= My.Resources.txtNachrichten.clsArchivSrvErr63 & " " & ex.Message & vbCrLf & vbCrLf
            End Try


        End If

        oFastZip = Nothing
        oZipFile.Close()
        oZipFile = Nothing

        Return sZurueckGabeDateiName

    End Function

    ''' <summary>
    ''' Resolves the same return path as the extracting overload but only reads the ZIP directory
    ''' and writes no files. A ZIP that cannot be opened is never reported through sMessage; it
    ''' always throws to the caller.
    ''' </summary>
    Friend Function zipDateiEntpackenGetPathOnly(sFilePathQuelle As String, sPathZiel As String, sFileZiel As String, oArchivFileRevision As clsArchivFileRevision, ByRef sMessage As String) As String

        Dim ZurueckGabeWert As Boolean = True
        Dim sZurueckGabeDateiName As String = ""
        Dim oZipFile As ZipFile = Nothing

        Try
            oZipFile = New ZipFile(sFilePathQuelle)

        Catch ex As Exception

            Dim oFinfo As New System.IO.FileInfo(sFilePathQuelle)
            ' A ZIP that cannot be opened is reported as empty, or as a creation error when larger
            ' than 3145728 = 3 * 1024 * 1024 bytes; otherwise its own error is passed on.
            ' FileInfo.Length throws if the file is missing.
            If oFinfo.Length = 0 Then
                Throw New Exception("Die Zip-Datei hat die Länge 0. ")
            ElseIf oFinfo.Length > 3145728 Then
                Throw New Exception("Fehler beim Erstellen der Zip Datei: " & " " & ex.Message)
            Else
                Throw
            End If
        End Try

        Dim oFastZip As New FastZip()

        If oArchivFileRevision.ZipLocked Then
            oFastZip.Password = ZipPwd
        End If

        ' An archive with no entries returns "", just like the extracting overload.
        If oZipFile.Count > 0 Then
            Try

                'Tatsächliche Datei soll zurückgegeben werden.
                If oZipFile.Count = 1 Then

                    Dim oEntry = oZipFile.EntryByIndex(0)
                    sZurueckGabeDateiName = sPathZiel & oEntry.Name

                ElseIf oZipFile.Count > 1 Then
                    ' With several entries the path cannot come from the ZIP, so it is built from
                    ' the revision's Dateiname.
                    sZurueckGabeDateiName = sPathZiel & oArchivFileRevision.Dateiname
                End If

            Catch ex As Exception
                sMessage &= My.Resources.txtNachrichten.clsArchivSrvErr63 & " " & ex.Message & vbCrLf & vbCrLf
            End Try

        End If

        oFastZip = Nothing
        oZipFile.Close()
        oZipFile = Nothing

        Return sZurueckGabeDateiName

    End Function
    ''' <summary>
    ''' Builds the on-disk ZIP path from archive and revision data. For a new entry, Pfad
    ''' "D:\Arch\", Name "Main" and ZipName "ABCDE123.zip" give "D:\Arch\Main\ABCDE\ABCDE123.zip".
    ''' Pfad must end with a separator, because parts are joined without one.
    ''' </summary>
    Public Function zipGetPath(ByRef objArchiv As clsArchiv, ByRef objArchivFileRevision As clsArchivFileRevision) As String
        Dim sPath As String

        sPath = objArchiv.Pfad
        sPath &= objArchiv.Name
        sPath &= "\"

        ' New entries are grouped in a subfolder named by the first five characters of ZipName; a
        ' ZipName shorter than five characters makes Substring throw.
        If objArchivFileRevision.Alt = False Then
            'Neuer Archiv Eintrag
            sPath &= objArchivFileRevision.ZipName.Substring(0, 5)
            sPath &= "\"
            sPath &= objArchivFileRevision.ZipName

        Else
            'alter Archiv Eintrag ab 6.x
            sPath &= objArchivFileRevision.AltURL
            ' For old entries AltURL is joined directly to ZipName, so it must end with a
            ' separator.
            sPath &= objArchivFileRevision.ZipName

        End If

        Return sPath
    End Function

    ''' <summary>
    ''' Makes sure the revision's ZIP exists at TEMP\bnNETArchiv\Temp\&lt;revision
    ''' ID&gt;\&lt;ZipName&gt; and returns that path. It writes the ZIP from the stored blob when
    ''' one is found; otherwise it runs bnNETExtractZip.exe and checks for the file. In the blob
    ''' branch state changes only on failure, so a successful write keeps the caller's value.
    ''' </summary>
    Friend Function zipGetPathFromSQL(ByRef objArchiv As clsArchiv, ByRef objArchivFileRevision As clsArchivFileRevision, ByRef state As Boolean, ByRef sMessage As String) As String

        Dim ArchivDateiBlob As clsArchivDateiBlob
        Dim ZipFile As String = ""

        ArchivDateiBlob = getArchivDateiBlob(objArchiv, objArchivFileRevision, state, sMessage)
        If Not ArchivDateiBlob Is Nothing Then
            ' 3 Teil bereitstellung einer Zip Datei mit Dateiname aus der DB im Temp Verzeichnis
            Try

                ' One subfolder per revision ID keeps ZIPs with the same ZipName from different
                ' revisions apart.
                If Not Directory.Exists(Path.GetTempPath() & "bnNETArchiv\Temp\" & objArchivFileRevision.ID.ToString) Then

                    Directory.CreateDirectory(Path.GetTempPath() & "bnNETArchiv\Temp\" & objArchivFileRevision.ID.ToString)

                End If

                ZipFile = Path.GetTempPath() & "bnNETArchiv\Temp\" & objArchivFileRevision.ID.ToString() & "\" & objArchivFileRevision.ZipName

                Dim fi As FileInfo = New FileInfo(ZipFile)
                If fi.Exists Then
                    ' A ZIP written within the last 60 seconds is reused as is. If it was written
                    ' at 10:00:00, a call at 10:00:45 returns it unchanged, while one at 10:01:05
                    ' overwrites it from the blob.
                    Dim sec As Integer = -60
                    If fi.LastWriteTime > DateTime.Now.AddSeconds(sec) Then
                        ' datei ist neuer als 60 sekunden nicht erneuern 
                        ArchivDateiBlob = Nothing
                        fi = Nothing
                        Return ZipFile
                    End If
                End If

                fi = Nothing

                ' FileMode.Create truncates an older copy before the blob bytes are written.
                Dim fileZip As FileStream = New FileStream(ZipFile, FileMode.Create, FileAccess.Write)
                fileZip.Write(ArchivDateiBlob.Datei, 0, ArchivDateiBlob.Datei.Length)
                fileZip.Close()
                fileZip.Dispose()
                fileZip = Nothing
            Catch ex As Exception
                ' On a write error the path is still returned, so callers must check state as well
                ' as the returned string.
                state = False
                sMessage &= "ZIP konnte nicht aus Objekt in Filestream geschrieben werden: " & vbCrLf & vbCrLf & ex.Message
            End Try

        Else
            ' 4 Teil wenn DB nichts liefert, Datei im Temp Verzeichnis, ggf vöieliche AltArchive Version 
            Try
                Dim SQLConnectionString As String = objArchiv.SQLConnectionString
                ' Each argument is wrapped in double quotes, so values with spaces reach the
                ' helper program as one argument each: connection string, archive ID, revision ID
                ' and ZipName.
                Dim sParam As String = """" & SQLConnectionString & """ """ & objArchiv.ID.ToString & """ """ & objArchivFileRevision.ID.ToString & """ """ & objArchivFileRevision.ZipName & """"

                Dim objProcessStartInfo As New Diagnostics.ProcessStartInfo
                Dim objProcess As Diagnostics.Process
                objProcessStartInfo.FileName = System.Windows.Forms.Application.StartupPath & "\bin\bnNETExtractZip.exe"
                ' Collapses a doubled bin folder when StartupPath already ends in bin:
                ' "C:\App\bin" gives "C:\App\bin\bin\bnNETExtractZip.exe", which becomes
                ' "C:\App\bin\bnNETExtractZip.exe".
                objProcessStartInfo.FileName = objProcessStartInfo.FileName.Replace("\bin\bin", "\bin")

                objProcessStartInfo.Arguments = sParam
                objProcessStartInfo.CreateNoWindow = True
                objProcessStartInfo.UseShellExecute = False
                objProcessStartInfo.WindowStyle = ProcessWindowStyle.Hidden

                objProcess = Diagnostics.Process.Start(objProcessStartInfo)
                ' Blocks until the helper exits; success is then judged only by whether the file
                ' is present at the expected temp path.
                objProcess.WaitForExit()

                ZipFile = Path.GetTempPath() & "bnNETArchiv\Temp\" & objArchivFileRevision.ID.ToString() & "\" & objArchivFileRevision.ZipName

                ' The expected path is the same one the blob branch writes to.
                If Not File.Exists(ZipFile) Then
                    state = False
                    sMessage &= "ZIP konnte nicht aus SQL-DB ausgelesen werden"
                Else
                    state = True
                End If
            Catch ex As Exception
                state = False
                sMessage &= "ZIP konnte nicht aus SQL-DB ausgelesen werden"
            End Try

        End If

        ArchivDateiBlob = Nothing

        Return ZipFile
    End Function


    ''' <summary>
    ''' Packs the source file into TEMP\&lt;ZipName&gt; with zipDateiPacken, rejects ZIPs over the
    ''' size limit, and stores them as a clsArchivDateiBlob through insertArchivDateiBlob. The blob
    ''' carries the revision and archive keys, the user, the time, a new GUID, an MD5 hash and the
    ''' file bytes. The temporary ZIP is deleted only when every step succeeds.
    ''' </summary>
    Friend Function zipDateiPackenSQL(sFilePathQuelle As String, ByRef oArchivAktiv As clsArchiv, ByRef oArchivFileRevision As clsArchivFileRevision, ByRef sMessage As String, ByRef oTransactionFileList As List(Of String)) As Boolean

        Dim bZurueckgabe As Boolean = True

        ' zipDateiPacken refuses an existing target, so a ZIP with this name left in the temp
        ' folder from an earlier run makes this call fail with the clsArchivSrvErr67 message.
        Dim sTempZipFileName As String = System.IO.Path.GetTempPath() & oArchivFileRevision.ZipName

        bZurueckgabe = zipDateiPacken(sFilePathQuelle, sTempZipFileName, oArchivFileRevision, sMessage, oTransactionFileList)
        'geht und erzeugt ein temp. zip file.


        If bZurueckgabe = True Then
            'lesen des ZIP-Files in den Ablageblob der DB

            ' Prüfen auf maximale Dateigröße 100 MB und Check auf den Pfad im Blob

            ' Prüfen auf Dateingröße und Systemgrenzen 

            Dim tempfiInfo = New FileInfo(sTempZipFileName)
            ' 104857600 = 100 * 1024 * 1024 bytes, so a ZIP of 104857601 bytes is rejected. That
            ' case is reported only by a message box, not in sMessage, and the temporary ZIP is
            ' kept.
            If tempfiInfo.Length > 104857600 Then

                MsgBox(My.Resources.txtNachrichten.DateiZuGross)
                Return False
            End If

            Dim ArchivDateiBlob As clsArchivDateiBlob
            ArchivDateiBlob = New clsArchivDateiBlob
            ArchivDateiBlob.fkArchivFilesRevision = oArchivFileRevision.ID
            ArchivDateiBlob.fkArchive = oArchivAktiv.ID
            ' BenutzerID is not declared in this method, so it refers to a member of the class.
            ArchivDateiBlob.ErstelltVon = BenutzerID
            ArchivDateiBlob.ErstelltAm = DateTime.Now
            ArchivDateiBlob.DateiGuid = Guid.NewGuid
            ' The hash is computed from the temporary ZIP file before its bytes are read into
            ' Datei.
            ArchivDateiBlob.CheckHash = MD5FileHash(sTempZipFileName, oArchivAktiv.ID, False)

            '     datei als Filestream lesen 
            Dim fi As FileStream
            Try
                fi = New FileStream(sTempZipFileName, FileMode.Open, FileAccess.Read)
                ' CInt cannot overflow here, because the size check above limits the length to 100
                ' MB.
                Array.Resize(ArchivDateiBlob.Datei, CInt(fi.Length))

                fi.Read(ArchivDateiBlob.Datei, 0, ArchivDateiBlob.Datei.Length)
                fi.Close()
                fi.Dispose()
                fi = Nothing
            Catch ex As Exception
                bZurueckgabe = False
                sMessage &= "Fehler bei Dateioperation, ZIP Filestream einlesen. " & "Systemmeldung: " & ex.Message
            End Try

            ' The return value from insertArchivDateiBlob becomes the method's result.
            If bZurueckgabe = True Then
                ' schreiben in die Db
                bZurueckgabe = insertArchivDateiBlob(ArchivDateiBlob, oArchivAktiv, sMessage)
            End If
        End If

        ' aufräumen und temporäre ZIP Datei löschen 
        If bZurueckgabe = True Then
            ' Errors while deleting are ignored; the temporary ZIP also stays listed in
            ' oTransactionFileList, which zipDateiPacken filled.
            If File.Exists(sTempZipFileName) Then
                Try
                    File.Delete(sTempZipFileName)

                Catch ex As Exception
                    ' keine Fehlerbehandlung
                End Try

            End If
        End If

        ' True only when packing, the size check, reading the bytes and the database insert all
        ' succeeded.
        Return bZurueckgabe
    End Function

End Class
