Imports System.Data.SqlClient
Imports System.Text
Imports ALVEDOR.Basics.bnNETDbConn

''' <summary>
''' Decides once, at construction, whether an archive is revision-safe. It compares up to four
''' sources: the archive's license row and its stored hash, the hash in the blob database's
''' CleanupLog, the license flag passed in, and the "RevSicheresArchiv" setting. When these sources
''' disagree the archive is reported as manipulated, and each finding is appended as text to a
''' license row in the archive database.
''' </summary>
Friend Class clsRevisionssicherheit
    '==================================================================================

    Enum ErrorNr
        AndererFehler = 1
        AktivesArchivNichtRevSichAberAndereSchon = 2
        AktivesBlobArchivNichtRevSichAberAndereSchon = 3
        HashValueOfALVEDORLizenzStimmtNicht = 4
        HashValueOfBlobArchivStimmtNicht = 5
        Kombinationsfehler = 6
        FehlerBeimErstellenDerKWPLIzenzTabelle = 7
        BlobHashStimmtNicht = 8
        ArchivDBNichtGefunden = 9
    End Enum

    '==================================================================================
    Enum RevisionsSicherheitsTestErgebnisIntern
        ArchivRevisionssicherUndOK = 0
        ArchivRevisionssicherAberManipuliert = 1
        NormalesArchiv = 2
        AndererFehler = 3
    End Enum


    '==================================================================================

    Public Const OffsetKPWLizenzForeignKeyToArchivID As String = "13779828"
    ''' <summary>
    ''' Converted with CLng and added to the license row ID to get the TaskID expected in
    ''' CleanupLog, for example license ID 12 expects TaskID 70.
    ''' </summary>
    Public Const OffsetKPWLizenzIDToArchivDateiBlobID As String = "58"

    ''' <summary>
    ''' Long = Nothing gives 0. GetDBMetaDaten1 overwrites this field through its ByRef parameter
    ''' with the ID of the row it read, so after construction it also holds the active archive's ID.
    ''' </summary>
    Public lArchivID As Long = Nothing 'nur wenn eine Archiv-ID übergeben wird!
    ''' <summary>
    ''' Set through ByRef by GetDBMetaDaten1 when a nonzero own license row is found. Otherwise it
    ''' stays 0, and WriteErrorLog then falls back to the row with a null LizenzNr.
    ''' </summary>
    Public lAlvedorLizenzID As Long = Nothing
    Public sAlvedorLizenzHashValue As String = ""
    Public dArchivErstelltAm As Date = Nothing
    Public sArchivPfad As String = ""

    ''' <summary>
    ''' The EAN value read from CleanupLog. It is filled even when the license check has already
    ''' failed.
    ''' </summary>
    Public sBlobHash As String = ""

    ''' <summary>
    ''' Written only by the constructor, so both status properties reflect that single check and
    ''' never re-query the databases.
    ''' </summary>
    Private _eRevisionsSicherheitsStatus As RevisionsSicherheitsTestErgebnisIntern = RevisionsSicherheitsTestErgebnisIntern.ArchivRevisionssicherUndOK
    ReadOnly Property RevisionsSicherheitsStatusIntern As RevisionsSicherheitsTestErgebnisIntern
        Get
            Return _eRevisionsSicherheitsStatus
        End Get

    End Property
    ''' <summary>
    ''' Folds AndererFehler into the manipulated state, so callers of the public result see any
    ''' unexplained failure the same way as tampering.
    ''' </summary>
    ReadOnly Property RevisionsSicherheitsStatus As clsbnNETArchivSrv.RevisionsSicherheitsTestErgebnis
        Get
            Select Case _eRevisionsSicherheitsStatus
                Case RevisionsSicherheitsTestErgebnisIntern.AndererFehler, RevisionsSicherheitsTestErgebnisIntern.ArchivRevisionssicherAberManipuliert
                    Return clsbnNETArchivSrv.RevisionsSicherheitsTestErgebnis.ArchivRevisionssicherAberManipuliert
                Case RevisionsSicherheitsTestErgebnisIntern.ArchivRevisionssicherUndOK
                    Return clsbnNETArchivSrv.RevisionsSicherheitsTestErgebnis.ArchivRevisionssicherUndOK
                Case RevisionsSicherheitsTestErgebnisIntern.NormalesArchiv
                    Return clsbnNETArchivSrv.RevisionsSicherheitsTestErgebnis.NormalesArchiv
            End Select
        End Get

    End Property

    ''' <summary>
    ''' Turned into a status of its own in IsArchivAktivRevisionssicher and compared against the
    ''' other sources.
    ''' </summary>
    Private _isRevisionsSicherheitLizenzAktiv As Boolean = False
    ''' <summary>
    ''' True means "check the newest archive with Attribut = 0". False means "check the archive ID
    ''' given to the constructor". This also chooses between the four-source and the two-source
    ''' comparison.
    ''' </summary>
    Private _bIsActiveDirectory As Boolean = True

    ''' <summary>
    ''' An lArchivIDPar of -1 selects the active-archive mode. Any other value, including 0, is used
    ''' as an explicit archive ID in the SQL WHERE clause. The full check runs here, so building the
    ''' object opens the databases.
    ''' </summary>
    Sub New(ByVal Path2ArchiveDB As String, ByVal isRevisionsSicherheitLizenzAktiv As Boolean, Optional ByVal lArchivIDPar As Long = -1)
        If lArchivIDPar = -1 Then
            _bIsActiveDirectory = True
        Else
            _bIsActiveDirectory = False
            lArchivID = lArchivIDPar
        End If
        _isRevisionsSicherheitLizenzAktiv = isRevisionsSicherheitLizenzAktiv
        _eRevisionsSicherheitsStatus = IsArchivAktivRevisionssicher(Path2ArchiveDB)

    End Sub
    ''' <summary>
    ''' Runs the license-row check first and then, depending on its result, the blob-hash check. The
    ''' combination rules below then turn these results into a single status. The order matters
    ''' because GetDBMetaDaten2 needs the license ID, hash value and archive path that
    ''' GetDBMetaDaten1 writes into the fields.
    ''' </summary>
    Function IsArchivAktivRevisionssicher(ByVal Path2ArchiveDB As String) As RevisionsSicherheitsTestErgebnisIntern
        ' Both stay empty and are passed to every database open and log write in this call.
        Dim username, password As String
        username = ""
        password = ""
        ' Clears the outputs so a repeated call cannot keep a path or hash from an earlier
        ' archive, since GetDBMetaDaten1 only assigns values it finds in non-null columns.
        sAlvedorLizenzHashValue = ""
        dArchivErstelltAm = Nothing
        sArchivPfad = ""
        sBlobHash = ""

        Dim eErgebnis As RevisionsSicherheitsTestErgebnisIntern
        Dim eRevisionsSicherheitsStatusArchivAlvedorLizenz As RevisionsSicherheitsTestErgebnisIntern
        ' Fills lAlvedorLizenzID, sAlvedorLizenzHashValue, dArchivErstelltAm, sArchivPfad and
        ' lArchivID through ByRef.
        eRevisionsSicherheitsStatusArchivAlvedorLizenz = GetDBMetaDaten1(Path2ArchiveDB, username, password, lAlvedorLizenzID, sAlvedorLizenzHashValue, dArchivErstelltAm, sArchivPfad, lArchivID)
        Dim eRevisionsSicherheitsStatusBlobHash As RevisionsSicherheitsTestErgebnisIntern

        ' When the license check already found tampering or an error, that result is final. The
        ' blob check below then runs only to fill sBlobHash, and its return value is ignored.
        Dim bBlobHashEroorExeTestDone As Boolean = eRevisionsSicherheitsStatusArchivAlvedorLizenz = RevisionsSicherheitsTestErgebnisIntern.ArchivRevisionssicherAberManipuliert Or eRevisionsSicherheitsStatusArchivAlvedorLizenz = RevisionsSicherheitsTestErgebnisIntern.AndererFehler
        If bBlobHashEroorExeTestDone Then
            If sArchivPfad <> "" Then
                GetDBMetaDaten2(Path2ArchiveDB, username, password, lAlvedorLizenzID, sAlvedorLizenzHashValue, dArchivErstelltAm, sArchivPfad, sBlobHash)
            End If
            eErgebnis = eRevisionsSicherheitsStatusArchivAlvedorLizenz
        Else
            'prüfe ob blobhasch ok ist
            If sArchivPfad = "" Then
                ' Without an archive path there is no blob database to check, so that source
                ' counts as a normal archive.
                eRevisionsSicherheitsStatusBlobHash = RevisionsSicherheitsTestErgebnisIntern.NormalesArchiv
            Else
                eRevisionsSicherheitsStatusBlobHash = GetDBMetaDaten2(Path2ArchiveDB, username, password, lAlvedorLizenzID, sAlvedorLizenzHashValue, dArchivErstelltAm, sArchivPfad, sBlobHash)
            End If
            ' Blob tampering always wins. A blob AndererFehler counts only when it did not come
            ' from a failed open; the failed-open case is handled in the combination branch
            ' further down.
            If eRevisionsSicherheitsStatusBlobHash = RevisionsSicherheitsTestErgebnisIntern.ArchivRevisionssicherAberManipuliert Or (eRevisionsSicherheitsStatusBlobHash = RevisionsSicherheitsTestErgebnisIntern.AndererFehler And Not bGetDBMetaDaten2KOnnteDBNichtOeffnen) Then
                eErgebnis = eRevisionsSicherheitsStatusBlobHash
            Else
                ' Only the active archive is compared against all four sources. An explicit
                ' archive ID uses only the license-row and blob results (Else branch).
                Dim bIsArchivRevSicher As Boolean = _bIsActiveDirectory
                If bIsArchivRevSicher Then
                    Dim bLizenzAktiv As Boolean = _isRevisionsSicherheitLizenzAktiv
                    Dim eRevisionsSicherheitsStatusBN As RevisionsSicherheitsTestErgebnisIntern
                    If bLizenzAktiv Then
                        eRevisionsSicherheitsStatusBN = RevisionsSicherheitsTestErgebnisIntern.ArchivRevisionssicherUndOK
                    Else
                        eRevisionsSicherheitsStatusBN = RevisionsSicherheitsTestErgebnisIntern.NormalesArchiv
                    End If
                    ' Reads the setting through the application's own database connection,
                    ' independent of Path2ArchiveDB.
                    Dim eRevSichBN As RevisionsSicherheitsTestErgebnisIntern = IsRevisionssicherNachBNControl()
                    ' If the setting cannot be read, the whole check becomes AndererFehler, which
                    ' is logged at the end of this function.
                    If eRevSichBN = RevisionsSicherheitsTestErgebnisIntern.AndererFehler Then
                        eErgebnis = eRevSichBN
                    ElseIf eRevisionsSicherheitsStatusBN = RevisionsSicherheitsTestErgebnisIntern.ArchivRevisionssicherUndOK And eRevSichBN = RevisionsSicherheitsTestErgebnisIntern.NormalesArchiv And eRevisionsSicherheitsStatusArchivAlvedorLizenz = RevisionsSicherheitsTestErgebnisIntern.NormalesArchiv And eRevisionsSicherheitsStatusBlobHash = RevisionsSicherheitsTestErgebnisIntern.NormalesArchiv Then
                        eErgebnis = RevisionsSicherheitsTestErgebnisIntern.NormalesArchiv
                    ElseIf (eRevisionsSicherheitsStatusArchivAlvedorLizenz = RevisionsSicherheitsTestErgebnisIntern.NormalesArchiv And (eRevisionsSicherheitsStatusBlobHash = RevisionsSicherheitsTestErgebnisIntern.ArchivRevisionssicherUndOK Or eRevisionsSicherheitsStatusBN = RevisionsSicherheitsTestErgebnisIntern.ArchivRevisionssicherUndOK Or eRevSichBN = RevisionsSicherheitsTestErgebnisIntern.ArchivRevisionssicherUndOK)) Or (eRevisionsSicherheitsStatusBlobHash = RevisionsSicherheitsTestErgebnisIntern.NormalesArchiv And (eRevisionsSicherheitsStatusArchivAlvedorLizenz = RevisionsSicherheitsTestErgebnisIntern.ArchivRevisionssicherUndOK Or eRevisionsSicherheitsStatusBN = RevisionsSicherheitsTestErgebnisIntern.ArchivRevisionssicherUndOK Or eRevSichBN = RevisionsSicherheitsTestErgebnisIntern.ArchivRevisionssicherUndOK)) Or (eRevisionsSicherheitsStatusBN = RevisionsSicherheitsTestErgebnisIntern.NormalesArchiv And (eRevisionsSicherheitsStatusArchivAlvedorLizenz = RevisionsSicherheitsTestErgebnisIntern.ArchivRevisionssicherUndOK Or eRevisionsSicherheitsStatusBlobHash = RevisionsSicherheitsTestErgebnisIntern.ArchivRevisionssicherUndOK Or eRevSichBN = RevisionsSicherheitsTestErgebnisIntern.ArchivRevisionssicherUndOK)) Or (eRevSichBN = RevisionsSicherheitsTestErgebnisIntern.NormalesArchiv And (eRevisionsSicherheitsStatusBlobHash = RevisionsSicherheitsTestErgebnisIntern.ArchivRevisionssicherUndOK Or eRevisionsSicherheitsStatusBN = RevisionsSicherheitsTestErgebnisIntern.ArchivRevisionssicherUndOK Or eRevisionsSicherheitsStatusArchivAlvedorLizenz = RevisionsSicherheitsTestErgebnisIntern.ArchivRevisionssicherUndOK)) Then
                        eErgebnis = RevisionsSicherheitsTestErgebnisIntern.ArchivRevisionssicherAberManipuliert
                        ' Builds the name followed by four flags, in this order: license row,
                        ' blob, license flag, setting. A flag is 0 for normal and 1 for anything
                        ' else. Example: "Kombinationsfehler1101" means only the license flag says
                        ' normal.
                        Dim sErrorMessage As String = ErrorNr.Kombinationsfehler.ToString
                        If eRevisionsSicherheitsStatusArchivAlvedorLizenz = RevisionsSicherheitsTestErgebnisIntern.NormalesArchiv Then
                            sErrorMessage &= "0"
                        Else
                            sErrorMessage &= "1"
                        End If
                        If eRevisionsSicherheitsStatusBlobHash = RevisionsSicherheitsTestErgebnisIntern.NormalesArchiv Then
                            sErrorMessage &= "0"
                        Else
                            sErrorMessage &= "1"
                        End If
                        If eRevisionsSicherheitsStatusBN = RevisionsSicherheitsTestErgebnisIntern.NormalesArchiv Then
                            sErrorMessage &= "0"
                        Else
                            sErrorMessage &= "1"
                        End If
                        If eRevSichBN = RevisionsSicherheitsTestErgebnisIntern.NormalesArchiv Then
                            sErrorMessage &= "0"
                        Else
                            sErrorMessage &= "1"
                        End If

                        ' Records the combination flags in the license row found by
                        ' GetDBMetaDaten1, or in the fallback row when none was found.
                        WriteErrorLog(Path2ArchiveDB, username, password, lAlvedorLizenzID, sErrorMessage)
                    Else
                        ' The benign case: license row, license flag and setting all say normal,
                        ' and the blob database only failed to open. The user is told about the
                        ' archive path and the archive is treated as normal.
                        Dim bBnControlIniErsetzten As Boolean = eRevisionsSicherheitsStatusArchivAlvedorLizenz = RevisionsSicherheitsTestErgebnisIntern.NormalesArchiv And eRevisionsSicherheitsStatusBN = RevisionsSicherheitsTestErgebnisIntern.NormalesArchiv And eRevSichBN = RevisionsSicherheitsTestErgebnisIntern.NormalesArchiv And (eRevisionsSicherheitsStatusBlobHash = RevisionsSicherheitsTestErgebnisIntern.AndererFehler And bGetDBMetaDaten2KOnnteDBNichtOeffnen)
                        If bBnControlIniErsetzten Then   'gutartiger Kombinationsfehler
                            MsgBox(String.Format(My.Resources.txtNachrichten.Revisionssicherheitverletzt001, sArchivPfad))
                            eErgebnis = RevisionsSicherheitsTestErgebnisIntern.NormalesArchiv
                        End If
                        ' With no mismatch left, the license-row result decides. This also sets
                        ' the result again after the benign case above, where it gives
                        ' NormalesArchiv once more because the license row was normal.
                        If eRevisionsSicherheitsStatusArchivAlvedorLizenz = RevisionsSicherheitsTestErgebnisIntern.NormalesArchiv Then
                            eErgebnis = RevisionsSicherheitsTestErgebnisIntern.NormalesArchiv
                        Else
                            eErgebnis = RevisionsSicherheitsTestErgebnisIntern.ArchivRevisionssicherUndOK
                        End If
                    End If
                Else
                    ' Explicit archive ID: a disagreement between the license row and the blob
                    ' hash gives manipulated. A blob result of AndererFehler falls through to the
                    ' license-row result below.
                    If eRevisionsSicherheitsStatusArchivAlvedorLizenz = RevisionsSicherheitsTestErgebnisIntern.NormalesArchiv And eRevisionsSicherheitsStatusBlobHash = RevisionsSicherheitsTestErgebnisIntern.ArchivRevisionssicherUndOK Then
                        Dim sErrorMessage As String = ErrorNr.Kombinationsfehler.ToString
                        sErrorMessage &= "0"
                        sErrorMessage &= "1"
                        eErgebnis = RevisionsSicherheitsTestErgebnisIntern.ArchivRevisionssicherAberManipuliert
                    ElseIf eRevisionsSicherheitsStatusArchivAlvedorLizenz = RevisionsSicherheitsTestErgebnisIntern.ArchivRevisionssicherUndOK And eRevisionsSicherheitsStatusBlobHash = RevisionsSicherheitsTestErgebnisIntern.NormalesArchiv Then
                        Dim sErrorMessage As String = ErrorNr.Kombinationsfehler.ToString
                        sErrorMessage &= "1"
                        sErrorMessage &= "0"
                        eErgebnis = RevisionsSicherheitsTestErgebnisIntern.ArchivRevisionssicherAberManipuliert
                    Else
                        If eRevisionsSicherheitsStatusArchivAlvedorLizenz = RevisionsSicherheitsTestErgebnisIntern.ArchivRevisionssicherUndOK Then
                            eErgebnis = RevisionsSicherheitsTestErgebnisIntern.ArchivRevisionssicherUndOK
                        Else
                            eErgebnis = RevisionsSicherheitsTestErgebnisIntern.NormalesArchiv
                        End If
                    End If
                End If
            End If
        End If
        ' Any remaining general error is logged once here, after all branches are done.
        If eErgebnis = RevisionsSicherheitsTestErgebnisIntern.AndererFehler Then
            WriteErrorLog(Path2ArchiveDB, username, password, lAlvedorLizenzID, ErrorNr.AndererFehler)
        End If
        Return eErgebnis
    End Function
    ''' <summary>
    ''' Returns OK only when the setting Allgemein/RevSicheresArchiv is exactly "1", with "0" as the
    ''' default when the setting is missing. Any exception during init or read becomes
    ''' AndererFehler, and the connection is disposed in all cases.
    ''' </summary>
    Function IsRevisionssicherNachBNControl() As RevisionsSicherheitsTestErgebnisIntern
        Dim oDBConnect As ALVEDOR.Basics.bnNETDBConnect.DBConnect = Nothing
        Try
            oDBConnect = New ALVEDOR.Basics.bnNETDBConnect.DBConnect
            oDBConnect.Init(Common.bnNETBasis.clsBnNETInit.AppPath, Common.bnNETBasis.clsBnNETInit.LoginInfo, Common.bnNETBasis.clsBnNETInit.EigeneGrundDaten)
            If oDBConnect.GetEinstellungen("Allgemein", "RevSicheresArchiv", "0") = "1" Then
                Return RevisionsSicherheitsTestErgebnisIntern.ArchivRevisionssicherUndOK
            Else
                Return RevisionsSicherheitsTestErgebnisIntern.NormalesArchiv
            End If
        Catch ex As Exception
            Return RevisionsSicherheitsTestErgebnisIntern.AndererFehler
        Finally
            If Not oDBConnect Is Nothing Then
                oDBConnect.Dispose()
                oDBConnect = Nothing
            End If
        End Try

    End Function

    ''' <summary>
    ''' Reads one archive row together with two optional license rows. k is the archive's own row
    ''' (LizenzNr = ID + offset). k2 is any other row with a non-null LizenzNr. The method then
    ''' judges the archive from what it finds. The ByRef parameters shadow the fields of the same
    ''' names; the caller passes those fields, so the fields are updated.
    ''' </summary>
    Function GetDBMetaDaten1(ByVal Path2ArchiveDB As String, ByVal username As String, ByVal password As String, ByRef lALVEDORLizenzID As Long, ByRef sAlvedorLizenzHashValue As String, ByRef dArchivErstelltAm As Date, ByRef sArchivPfad As String, ByRef lArchivID As Long) As RevisionsSicherheitsTestErgebnisIntern
        Try
            ' Never assigned, so 0 is passed as the options value for open and query.
            Dim dbOptions As Short
            Dim bKWPLIzenzIDinArchivGefunden As Boolean = False
            Dim bArchiveOhneLizenz As Boolean = False
            Dim sSQLfetchArchivALVEDORLizenzen As String = ""
            ' TOP 1 with ORDER BY a.ID DESC picks the highest ID among archives with Attribut = 0.
            If _bIsActiveDirectory Then
                sSQLfetchArchivALVEDORLizenzen = "SELECT TOP 1 a.ID, a.Pfad, a.ErstelltAm, k.ID as ALVEDORLizenzID, k.HashValue, k2.ID as AnyALVEDORLizenzID " &
             " FROM (Archive a " &
             " left outer join  ALVEDORLizenz k on k.LizenzNr=(a.ID +" & OffsetKPWLizenzForeignKeyToArchivID.ToString & "))" &
             " left outer join  ALVEDORLizenz k2 on ((k2.ID<>k.ID or k.ID is null) and k2.LizenzNr is not null)" &
             " WHERE a.Attribut = 0" &
             " ORDER BY a.ID DESC"
            Else
                sSQLfetchArchivALVEDORLizenzen = "SELECT TOP 1 a.ID, a.Pfad, a.ErstelltAm, k.ID as ALVEDORLizenzID, k.HashValue, k2.ID as AnyALVEDORLizenzID  " &
             " FROM (Archive a " &
             " left outer join  ALVEDORLizenz k on k.LizenzNr=(a.ID +" & OffsetKPWLizenzForeignKeyToArchivID.ToString & "))" &
             " left outer join  ALVEDORLizenz k2 on ((k2.ID<>k.ID or k.ID is null) and k2.LizenzNr is not null) " &
             " WHERE a.ID = " & lArchivID.ToString &
             " ORDER BY a.ID DESC"
            End If
            Using db As New ALVEDOR.Basics.bnNETDbConn.clsConnDB, rs As New ALVEDOR.Basics.bnNETDbConn.clsConnRS
                Try
                    db.OpenDatabase(Path2ArchiveDB, dbOptions, True, username, password)
                    rs.Database = db
                    Try
                        rs.SQL(sSQLfetchArchivALVEDORLizenzen, "Archive", dbOptions, 0)
                    Catch ex As Exception
                        'wird nur ausgeführt, wenn das Archiv noch keine ALVEDOR-Lizenz tabelle hat
                        Dim sSQLcreateTABLE As String = "CREATE TABLE [ALVEDORLizenz](" &
" 	[ID] [int] IDENTITY(1,1) NOT NULL," &
" 	[LizenzNr] [int] NULL," &
" 	[HashValue] [varchar](1000) NULL," &
" 	[StrukturId] [varchar](2000) NULL" &
" ) ON [PRIMARY] "
                        ' Access does not accept the server DDL above, so a separate Access
                        ' definition with an autoincrement key is used instead.
                        If db.OpenType = clsConnDB.enumOpenType.dbOpenTypeAccess Then
                            sSQLcreateTABLE = "CREATE TABLE ALVEDORLizenz " &
"(ID AUTOINCREMENT, " &
"	 LizenzNr  INTEGER, " &
"	 	 HashValue CHAR, " &
"	 	 StrukturId MEMO, " &
"CONSTRAINT ALVEDORLizenz_PK PRIMARY KEY(ID) " &
") 	 "
                        End If
                        Try
                            db.ExecuteSQL(sSQLcreateTABLE) 'Achtung: Im Fehlerfall ist die Tabelle Server bereits bekannt und Access
                            rs.SQL(sSQLfetchArchivALVEDORLizenzen, "Archive", dbOptions, 0)
                        Catch ex2 As Exception
                            WriteErrorLog(Path2ArchiveDB, username, password, lALVEDORLizenzID, ErrorNr.FehlerBeimErstellenDerKWPLIzenzTabelle)
                            Return RevisionsSicherheitsTestErgebnisIntern.AndererFehler
                        End Try
                    End Try

                    ' No matching archive row means there is nothing to protect, so the archive
                    ' counts as normal.
                    If rs.RecordCount > 0 Then
                        rs.MoveFirst()
                        If Not rs.EOF() Then
                            If Not rs.Field("Pfad") Is System.DBNull.Value Then sArchivPfad = rs.Field("Pfad").ToString()
                            If Not rs.Field("ErstelltAm") Is System.DBNull.Value Then Date.TryParse(rs.Field("ErstelltAm").ToString(), dArchivErstelltAm)
                            ' A license ID of 0 is treated like a missing row, so the field keeps
                            ' its previous value.
                            If Not rs.Field("AlvedorLizenzID") Is System.DBNull.Value AndAlso CLng(rs.Field("AlvedorLizenzID")) <> 0 Then lALVEDORLizenzID = rs.Field("AlvedorLizenzID")
                            If Not rs.Field("ID") Is System.DBNull.Value Then lArchivID = rs.Field("ID")
                            If Not rs.Field("HashValue") Is System.DBNull.Value Then sAlvedorLizenzHashValue = rs.Field("HashValue").ToString()
                            ' The archive's own license counts as found only when the row has a
                            ' nonzero ID and a non-null hash.
                            If Not rs.Field("AlvedorLizenzID") Is System.DBNull.Value AndAlso CLng(rs.Field("AlvedorLizenzID")) <> 0 And Not rs.Field("HashValue") Is System.DBNull.Value Then bKWPLIzenzIDinArchivGefunden = True
                            ' Another license row exists in this database. This matters below,
                            ' when the archive itself has no license.
                            If Not rs.Field("AnyALVEDORLizenzID") Is System.DBNull.Value AndAlso CLng(rs.Field("AnyALVEDORLizenzID")) <> 0 Then bArchiveOhneLizenz = True
                        Else
                            Return RevisionsSicherheitsTestErgebnisIntern.AndererFehler
                        End If
                    Else
                        Return RevisionsSicherheitsTestErgebnisIntern.NormalesArchiv
                    End If

                    ' Access databases are always reported as normal, after the fields above have
                    ' been filled.
                    If db.OpenType = ALVEDOR.Basics.bnNETDbConn.clsConnDB.enumOpenType.dbOpenTypeAccess Then
                        Return RevisionsSicherheitsTestErgebnisIntern.NormalesArchiv
                    End If
                    ' With no own license, the result depends on other license rows. If any exist,
                    ' the archive is treated as manipulated; if none exist, it is normal.
                    If Not bKWPLIzenzIDinArchivGefunden Then
                        If bArchiveOhneLizenz Then
                            WriteErrorLog(Path2ArchiveDB, username, password, lALVEDORLizenzID, ErrorNr.AktivesArchivNichtRevSichAberAndereSchon)  'Kombinationsfehler: Datei wurde einem KWPLHC-Archiv ohne Lizenz zugeordnet
                            Return RevisionsSicherheitsTestErgebnisIntern.ArchivRevisionssicherAberManipuliert
                        Else
                            Return RevisionsSicherheitsTestErgebnisIntern.NormalesArchiv
                        End If
                    Else
                        'hashCode vergleichen
                        Dim sHashCode As String = GetHashFuerALVEDORLizenz(lArchivID, dArchivErstelltAm)
                        If sAlvedorLizenzHashValue = sHashCode Then
                            Return RevisionsSicherheitsTestErgebnisIntern.ArchivRevisionssicherUndOK
                        Else
                            WriteErrorLog(Path2ArchiveDB, username, password, lALVEDORLizenzID, ErrorNr.HashValueOfALVEDORLizenzStimmtNicht)
                            Return RevisionsSicherheitsTestErgebnisIntern.ArchivRevisionssicherAberManipuliert
                        End If
                    End If
                Catch ex As Exception
                    Return RevisionsSicherheitsTestErgebnisIntern.AndererFehler
                Finally
                    Try
                        ' Closing errors are swallowed so they cannot replace the result already
                        ' returned.
                        If db.SQLOpend Or db.OpenType = ALVEDOR.Basics.bnNETDbConn.clsConnDB.enumOpenType.dbOpenTypeAccess Then db.CloseDatabase()
                    Catch ex As Exception

                    End Try
                End Try
            End Using
        Catch ex As Exception
            ' Errors from outside the inner handler, such as creating the connection objects,
            ' propagate to the constructor.
            Throw ex
        End Try
    End Function
    ''' <summary>
    ''' Shared with IsArchivAktivRevisionssicher. It is reset at the start of each GetDBMetaDaten2
    ''' call and is true only when opening the blob database failed.
    ''' </summary>
    Dim bGetDBMetaDaten2KOnnteDBNichtOeffnen As Boolean = False
    ''' <summary>
    ''' Opens the database named by the archive path rather than Path2ArchiveDB. It takes the
    ''' CleanupLog row whose TaskID equals license ID + 58, sorted first, and compares its EAN with
    ''' a hash chained from the license ID and the license hash. Example: license ID 12 sorts TaskID
    ''' 70 first. If the first row has any other non-null TaskID, no matching row exists and the
    ''' archive is treated as manipulated.
    ''' </summary>
    Function GetDBMetaDaten2(ByVal Path2ArchiveDB As String, ByVal username As String, ByVal password As String, ByRef lALVEDORLizenzID As Long, ByRef sAlvedorLizenzHashValue As String, ByRef dArchivErstelltAm As Date, ByRef sArchivPfad As String, ByRef sBlobHash As String) As RevisionsSicherheitsTestErgebnisIntern
        Dim dbOptions As Short
        bGetDBMetaDaten2KOnnteDBNichtOeffnen = False
        Dim sSQLfetchLastCleanupEntry As String
        ' Only archive paths that start with "SQL" are checked. Every other path counts as a
        ' normal archive.
        If Not sArchivPfad.StartsWith("SQL") Then Return RevisionsSicherheitsTestErgebnisIntern.NormalesArchiv
        sSQLfetchLastCleanupEntry = "SELECT TOP 1 a.TaskID, a.EAN " &
        " FROM CleanupLog a" &
        " Order by case TaskID when " & CLng(OffsetKPWLizenzIDToArchivDateiBlobID) + lALVEDORLizenzID & " then 0 else 1 end "
        Try
            Using db As New ALVEDOR.Basics.bnNETDbConn.clsConnDB, rs As New ALVEDOR.Basics.bnNETDbConn.clsConnRS
                Try
                    Try
                        ' A failed open is logged as ArchivDBNichtGefunden and flagged, so the
                        ' caller can treat it as the benign case instead of as tampering.
                        db.OpenDatabase(sArchivPfad, dbOptions, True, username, password)
                    Catch ex As Exception
                        WriteErrorLog(Path2ArchiveDB, username, password, lALVEDORLizenzID, ErrorNr.ArchivDBNichtGefunden)
                        bGetDBMetaDaten2KOnnteDBNichtOeffnen = True
                        Return RevisionsSicherheitsTestErgebnisIntern.AndererFehler
                    End Try
                    rs.Database = db
                    ' An Access blob database gives AndererFehler here, unlike GetDBMetaDaten1,
                    ' where Access gives normal.
                    If db.OpenType = clsConnDB.enumOpenType.dbOpenTypeAccess Then
                        Return RevisionsSicherheitsTestErgebnisIntern.AndererFehler
                    End If


                    Try
                        rs.SQL(sSQLfetchLastCleanupEntry, "Archive", dbOptions, 0)

                        ' An empty CleanupLog counts as a normal archive.
                        If rs.RecordCount > 0 Then
                            rs.MoveFirst()
                            If Not rs.EOF() Then
                                ' A null TaskID skips the TaskID test and goes straight to the
                                ' hash comparison.
                                If Not rs.Field("TaskID") Is System.DBNull.Value AndAlso CLng(rs.Field("TaskID")) <> CLng(OffsetKPWLizenzIDToArchivDateiBlobID) + lALVEDORLizenzID Then
                                    WriteErrorLog(Path2ArchiveDB, username, password, lALVEDORLizenzID, ErrorNr.AktivesBlobArchivNichtRevSichAberAndereSchon)
                                    Return RevisionsSicherheitsTestErgebnisIntern.ArchivRevisionssicherAberManipuliert
                                End If
                                If Not rs.Field("EAN") Is System.DBNull.Value Then sBlobHash = rs.Field("EAN").ToString()
                            Else
                                Return RevisionsSicherheitsTestErgebnisIntern.AndererFehler
                            End If
                            'hashCode vergleichen
                            Dim sHashCode As String = GetHashFuerCleanupLog(lALVEDORLizenzID, sAlvedorLizenzHashValue)
                            If sBlobHash = sHashCode Then
                                Return RevisionsSicherheitsTestErgebnisIntern.ArchivRevisionssicherUndOK
                            Else
                                WriteErrorLog(Path2ArchiveDB, username, password, lALVEDORLizenzID, ErrorNr.HashValueOfBlobArchivStimmtNicht)
                                Return RevisionsSicherheitsTestErgebnisIntern.ArchivRevisionssicherAberManipuliert
                            End If
                        Else
                            Return RevisionsSicherheitsTestErgebnisIntern.NormalesArchiv
                        End If
                    Catch ex As Exception
                        ' A failed query is read as "CleanupLog does not exist" and gives a normal
                        ' archive, not an error.
                        Return RevisionsSicherheitsTestErgebnisIntern.NormalesArchiv 'CleanupLog nicht vorhanden
                    End Try

                Catch ex As Exception
                    Return RevisionsSicherheitsTestErgebnisIntern.AndererFehler
                Finally
                    If db.SQLOpend Or db.OpenType = ALVEDOR.Basics.bnNETDbConn.clsConnDB.enumOpenType.dbOpenTypeAccess Then db.CloseDatabase()
                End Try
            End Using
        Catch ex As Exception

        End Try
    End Function
    ''' <summary>
    ''' Returns the MD5 of the decimal archive ID followed by the date formatted as
    ''' "yyyyMMddhhmmss", as 32 uppercase hex characters with the dashes removed. The format must
    ''' stay exactly as it is ("hh" is the 12-hour clock), or stored hashes will no longer match.
    ''' lArchivID is ByRef but is not changed.
    ''' </summary>
    Function GetHashFuerALVEDORLizenz(ByRef lArchivID As Long, ByVal dArchivErstelltAm As Date) As String

        Dim MD5 As New Security.Cryptography.MD5CryptoServiceProvider
        Dim enc As System.Text.Encoding = System.Text.Encoding.Default
        Dim sa() As Byte = enc.GetBytes(lArchivID.ToString & dArchivErstelltAm.ToString("yyyyMMddhhmmss"))
        Dim baryhash() As Byte = MD5.ComputeHash(sa)
        Return Replace(BitConverter.ToString(baryhash), "-", "")

    End Function
    ''' <summary>
    ''' Returns the MD5 of the decimal license ID followed by the license hash text, in the same
    ''' 32-character uppercase hex form as GetHashFuerALVEDORLizenz.
    ''' </summary>
    Function GetHashFuerCleanupLog(ByRef lAlvedorLizenzID As Long, ByVal sAlvedorLizenzHashValue As String) As String

        Dim MD5 As New Security.Cryptography.MD5CryptoServiceProvider
        Dim enc As System.Text.Encoding = System.Text.Encoding.Default
        Dim sa() As Byte = enc.GetBytes(lAlvedorLizenzID.ToString & sAlvedorLizenzHashValue)
        Dim baryhash() As Byte = MD5.ComputeHash(sa)
        Return Replace(BitConverter.ToString(baryhash), "-", "")

    End Function

    ''' <summary>
    ''' Appends "message;BenutzerID;date time" to the StrukturId column of the license row with the
    ''' given ID. With ID 0 it uses the row whose LizenzNr is null. If no row matches, a new row is
    ''' added and False is returned. True means an existing row was updated, and any exception gives
    ''' False.
    ''' </summary>
    Function WriteErrorLog(ByVal Path2ArchiveDB As String, ByVal username As String, ByVal password As String, ByRef lAlvedorLizenzID As Long, ByVal sErrorMessage As String) As Boolean
        Dim dbOptions As Short
        Dim sSQL As String = ""
        ' 0 means GetDBMetaDaten1 found no own license row, so entries go to a row without a
        ' LizenzNr.
        If lAlvedorLizenzID = 0 Then
            sSQL = "SELECT TOP 1 a.*  " &
                 " FROM ALVEDORLizenz a " &
               " WHERE a.LizenzNr is null "
        Else
            sSQL = "SELECT TOP 1 a.*  " &
                 " FROM ALVEDORLizenz a " &
               " WHERE a.ID = " & lAlvedorLizenzID.ToString

        End If

        Using db As New ALVEDOR.Basics.bnNETDbConn.clsConnDB, rs As New ALVEDOR.Basics.bnNETDbConn.clsConnRS
            Try
                db.OpenDatabase(Path2ArchiveDB, dbOptions, True, username, password)
                rs.Database = db
                If db.OpenType = clsConnDB.enumOpenType.dbOpenTypeAccess Then
                End If
                rs.SQL(sSQL, "Archive", dbOptions, 0)
                If rs.RecordCount > 0 Then
                    rs.MoveFirst()
                    If Not rs.EOF() Then
                        If rs.Field("StrukturId") Is System.DBNull.Value OrElse CStr(rs.Field("StrukturId")) = "" Then
                            rs.Field("StrukturId") = sErrorMessage.ToString & ";" & Common.bnNETBasis.clsBnNETInit.BenutzerID & ";" & Now.ToShortDateString & " " & Now.ToShortTimeString
                        Else
                            Dim sfeld As String = rs.Field("StrukturId") & ";" & vbNewLine & sErrorMessage & ";" & Common.bnNETBasis.clsBnNETInit.BenutzerID & ";" & Now.ToShortDateString & " " & Now.ToShortTimeString
                            ' Keeps only the newest 2000 characters to fit the varchar(2000)
                            ' column. For example, a 2100-character text loses its oldest 100
                            ' characters.
                            If sfeld.Length > 2000 Then
                                sfeld = sfeld.Substring(sfeld.Length - 2000)
                            End If
                            rs.Field("StrukturId") = sfeld
                        End If
                    Else
                        Return False
                    End If
                Else
                    ' Creates a row holding only the log text. Later calls with ID 0 find it again
                    ' through its null LizenzNr.
                    rs.AddNew()
                    rs.Field("StrukturId") = sErrorMessage.ToString & ";" & Common.bnNETBasis.clsBnNETInit.BenutzerID & ";" & Now.ToShortDateString & " " & Now.ToShortTimeString
                    rs.Update()
                    Return False
                End If
                rs.Update()
                Return True
            Catch ex As Exception
                Return False
            Finally
                If db.SQLOpend Or db.OpenType = ALVEDOR.Basics.bnNETDbConn.clsConnDB.enumOpenType.dbOpenTypeAccess Then db.CloseDatabase()
            End Try
        End Using

    End Function
    ''' <summary>
    ''' Rewrites bnContrl.ini in the application path so that the [Allgemein] section contains
    ''' RevSicheresArchiv=1. The match is case-insensitive, other lines keep their order, and the
    ''' section is appended if missing. The file is split on CRLF and written back with WriteLine.
    ''' When the file does not exist, nothing is written and the function returns its default of
    ''' False.
    ''' </summary>
    Shared Function SetBnControlIni() As Boolean
        Dim bnControlIni As String = Common.bnNETBasis.clsBnNETInit.AppPath & "\bnContrl.ini"
        If System.IO.File.Exists(bnControlIni) Then  'avoid Copy with overwrite, falls Datei gerade weggeschrieben wird....
            Dim srinControIni As New System.IO.StreamReader(bnControlIni)
            Dim sInit As String = srinControIni.ReadToEnd
            Dim sZeilen() As String = sInit.Split(New String() {vbCrLf}, StringSplitOptions.None)
            Dim liste As New List(Of String)
            Dim bInAllgemein As Boolean = False
            Dim bAllgemeinVorhanden As Boolean = False
            Dim bRevSicheresArchiv As Boolean = False
            Dim lAllgemeinZeile As Long = -1
            Dim lCounter As Long = -1
            For Each s As String In sZeilen
                lCounter += 1
                ' The section header is kept as is. Each input line adds exactly one entry to
                ' liste, so lAllgemeinZeile is also the header's index in liste.
                If s.Trim.ToUpper = "[ALLGEMEIN]" Then
                    lAllgemeinZeile = lCounter
                    bInAllgemein = True
                    bAllgemeinVorhanden = True
                    liste.Add(s)
                    Continue For
                End If
                ' Any other section header ends [Allgemein], so a key of the same name in another
                ' section is left untouched.
                If s.Trim.StartsWith("[") Then
                    bInAllgemein = False
                End If
                ' Every existing RevSicheresArchiv line inside [Allgemein] is replaced, whatever
                ' its old value.
                If bInAllgemein AndAlso s.Trim.ToUpper.StartsWith("REVSICHERESARCHIV") Then
                    liste.Add("RevSicheresArchiv=1")
                    bRevSicheresArchiv = True
                Else
                    liste.Add(s)
                End If
            Next
            If Not bAllgemeinVorhanden Then
                liste.Add("[Allgemein]")
                liste.Add("RevSicheresArchiv=1")
            Else
                If Not bRevSicheresArchiv Then
                    If lAllgemeinZeile > -1 Then
                        ' Inserts the key directly after the header. This works because the index
                        ' counted while reading matches the position in liste.
                        liste.Insert(lAllgemeinZeile + 1, "RevSicheresArchiv=1")
                    Else
                        liste.Add("RevSicheresArchiv=1")
                    End If
                End If
            End If
            ' The reader must be closed before the StreamWriter opens the same file for
            ' overwriting.
            srinControIni.Close()
            Dim swinControlIni As New System.IO.StreamWriter(bnControlIni)
            For Each s As String In liste
                swinControlIni.WriteLine(s)
            Next
            swinControlIni.Close()
            Return True

        End If

    End Function

End Class
