Imports ALVEDOR.Basics.bnNETDBConnect
Imports ALVEDOR.Basics.bnNETDbConn
Imports ALVEDOR.Common.bnNETBasis

Namespace bnNETFilter
''' <summary>
''' Builds the value lists and SQL WHERE fragments behind the column filters. It keeps one shared
''' instance through Instance, and its constructor maps each known table name to the DBArten
''' database that holds it. The erzeugeDatatable methods first work out whether the table's database
''' path starts with "SQL". That choice decides between T-SQL and Access/Jet syntax. Each one then
''' opens a connection with db_oeffnen, merges the other active filters with getSelectWithWhere,
''' runs the query, takes the first result table and closes with db_schliessen. The db and rs fields
''' carry the open connection between those calls, so each open must be followed by a close before
''' the next query. The erzeugeWhereClause methods only build strings and never open a connection.
''' </summary>
Friend Class clsDBManager
    ''' <summary>
    ''' Created on the first read of Instance and kept after that; the public constructor can still
    ''' make separate instances that have their own map and connection.
    ''' </summary>
    Private Shared _Instance As clsDBManager
    ''' <summary>
    ''' The connection opened by db_oeffnen and released by db_schliessen; it is Nothing between
    ''' queries.
    ''' </summary>
    Private db As clsConnDB
    ''' <summary>
    ''' The recordset that runs the query text; db_oeffnen binds it to db, and its Dataset supplies
    ''' the result tables.
    ''' </summary>
    Private rs As clsConnRS
    ''' <summary>
    ''' Table name to database kind. The default string comparer is case-sensitive, so a lookup must
    ''' match a key's exact spelling. A name that is not a key makes the indexer throw
    ''' KeyNotFoundException.
    ''' </summary>
    Private oDicTableDBPath As Dictionary(Of String, DBArten)
    ''' <summary>
    ''' Backing field for oDbConnect; it stays Nothing until the first read of the property.
    ''' </summary>
    Private _DbConnect As DBConnect

    Public Shared ReadOnly Property Instance() As clsDBManager
        Get
            If _Instance Is Nothing Then
                _Instance = New clsDBManager()
            End If
            Return _Instance
        End Get
    End Property
    ''' <summary>
    ''' Fills the table map once per instance. Dictionary.Add throws on a repeated key, so each
    ''' table name may appear only once in this list.
    ''' </summary>
    Public Sub New()
        oDicTableDBPath = New Dictionary(Of String, DBArten)
        oDicTableDBPath.Add("adradressen", DBArten.StammBasis)
        oDicTableDBPath.Add("adradressverteiler", DBArten.StammBasis)
        oDicTableDBPath.Add("adranreden", DBArten.StammBasis)
        oDicTableDBPath.Add("adrbanken", DBArten.StammBasis)
        oDicTableDBPath.Add("adrbriefanreden", DBArten.StammBasis)
        oDicTableDBPath.Add("adrkonditionen", DBArten.StammBasis)
        oDicTableDBPath.Add("adrkontakte", DBArten.StammBasis)
        oDicTableDBPath.Add("adrorte", DBArten.StammBasis)
        oDicTableDBPath.Add("adrrabatte", DBArten.StammBasis)
        oDicTableDBPath.Add("adrselekts", DBArten.StammBasis)
        oDicTableDBPath.Add("adrsonderfaktoren", DBArten.StammBasis)
        oDicTableDBPath.Add("adrsonderpreise", DBArten.StammBasis)
        oDicTableDBPath.Add("adrtextrecherche", DBArten.StammBasis)
        oDicTableDBPath.Add("adrverknuepfungen", DBArten.StammBasis)
        oDicTableDBPath.Add("adrverteiler", DBArten.StammBasis)
        oDicTableDBPath.Add("ajournsuche", DBArten.Firmenbasis)
        oDicTableDBPath.Add("angebot", DBArten.Projektbasis)
        oDicTableDBPath.Add("angebotfw", DBArten.Projektbasis)
        oDicTableDBPath.Add("angpos", DBArten.Projektbasis)
        oDicTableDBPath.Add("arbeitszeit", DBArten.Mandant)
        oDicTableDBPath.Add("archive", DBArten.System)
        oDicTableDBPath.Add("archivfiles", DBArten.System)
        oDicTableDBPath.Add("archivfilesrevision", DBArten.System)
        oDicTableDBPath.Add("archivheader", DBArten.System)
        oDicTableDBPath.Add("archivrelations", DBArten.System)
        oDicTableDBPath.Add("archivstempel", DBArten.System)
        oDicTableDBPath.Add("archivverzeichnis", DBArten.System)
        oDicTableDBPath.Add("archivverzeichnislink", DBArten.System)
        oDicTableDBPath.Add("artverzeichnisdetails", DBArten.Artikelverzeichnis)
        oDicTableDBPath.Add("artverzeichnisstruktur", DBArten.Artikelverzeichnis)
        oDicTableDBPath.Add("aufmass", DBArten.Regiebasis)
        oDicTableDBPath.Add("bankverbindungen", DBArten.Firmenbasis)
        oDicTableDBPath.Add("basis", DBArten.DefaultBasis)
        oDicTableDBPath.Add("bautagebuch", DBArten.Personalbasis)
        oDicTableDBPath.Add("bautagebucharbzeiten", DBArten.Personalbasis)
        oDicTableDBPath.Add("bedarfsmeldung", DBArten.Montagebasis)
        oDicTableDBPath.Add("bedarfsmeldungpositionen", DBArten.Montagebasis)
        oDicTableDBPath.Add("bestellpos", DBArten.Bestellbasis)
        oDicTableDBPath.Add("bestellung", DBArten.Bestellbasis)
        oDicTableDBPath.Add("bstlager", DBArten.Regiebasis)
        oDicTableDBPath.Add("bstlagerbeleg", DBArten.Regiebasis)
        oDicTableDBPath.Add("bstlagerbuchung", DBArten.Regiebasis)
        oDicTableDBPath.Add("buchungen", DBArten.Finanzbasis)
        oDicTableDBPath.Add("burgerle", DBArten.DefaultBasis)
        oDicTableDBPath.Add("checkchanges", DBArten.Regiebasis)
        oDicTableDBPath.Add("datanormdownload", DBArten.Firmenbasis)
        oDicTableDBPath.Add("datanormdownloadfile", DBArten.Firmenbasis)
        oDicTableDBPath.Add("datanormdownloadfiles", DBArten.Firmenbasis)
        oDicTableDBPath.Add("emailbuch", DBArten.Firmenbasis)
        ' This is the only mixed-case key, so callers must pass "EPost" with exactly this casing.
        oDicTableDBPath.Add("EPost", DBArten.Firmenbasis)
        oDicTableDBPath.Add("erlgrp", DBArten.Projektbasis)
        oDicTableDBPath.Add("erlkonten", DBArten.Projektbasis)
        oDicTableDBPath.Add("feiertage", DBArten.Mandant)
        oDicTableDBPath.Add("grdfelde", DBArten.Firmenbasis)
        oDicTableDBPath.Add("gumvbuchungen", DBArten.GUMV)
        oDicTableDBPath.Add("gumvgeraetegruppen", DBArten.GUMV)
        oDicTableDBPath.Add("gumvreparatur", DBArten.GUMV)
        oDicTableDBPath.Add("gumvstammdaten", DBArten.GUMV)
        oDicTableDBPath.Add("histarbzeit", DBArten.Historiebasis)
        oDicTableDBPath.Add("histauftr", DBArten.Historiebasis)
        oDicTableDBPath.Add("histpos", DBArten.Historiebasis)
        oDicTableDBPath.Add("histrech", DBArten.Historiebasis)
        oDicTableDBPath.Add("histrechfw", DBArten.Historiebasis)
        oDicTableDBPath.Add("kasselogbeleg", DBArten.KassenLogistik)
        oDicTableDBPath.Add("kasselogbelegpos", DBArten.KassenLogistik)
        oDicTableDBPath.Add("kassenabschluss", DBArten.Finanzbasis)
        oDicTableDBPath.Add("katalog", DBArten.DefaultBasis)
        oDicTableDBPath.Add("kataloggruppe", DBArten.DefaultBasis)
        oDicTableDBPath.Add("kataloggruppenartikelauswahl", DBArten.DefaultBasis)
        oDicTableDBPath.Add("kategorienverzeichnisstruktur", DBArten.Firmenbasis)
        oDicTableDBPath.Add("kategorienverzeichnisstrukturtextbausteine", DBArten.Firmenbasis)
        oDicTableDBPath.Add("kbubelege", DBArten.Finanzbasis)
        oDicTableDBPath.Add("kbubuchungen", DBArten.Finanzbasis)
        oDicTableDBPath.Add("kbukassen", DBArten.Finanzbasis)
        oDicTableDBPath.Add("konv2euro", DBArten.Historiebasis)
        oDicTableDBPath.Add("konv2euro_lager_2", DBArten.Mandant)
        oDicTableDBPath.Add("kwplizenz", DBArten.System)
        oDicTableDBPath.Add("lager", DBArten.Lagerbasis)
        oDicTableDBPath.Add("lager2gh", DBArten.Lagerbasis)
        oDicTableDBPath.Add("lagerartikelqualifikation", DBArten.Lagerbasis)
        oDicTableDBPath.Add("lagerartikelquantifikation", DBArten.Lagerbasis)
        oDicTableDBPath.Add("lagerbestand", DBArten.Lagerbasis)
        oDicTableDBPath.Add("lagergewichtrohstoffe", DBArten.Lagerbasis)
        oDicTableDBPath.Add("hptl_lager2gh", DBArten.Lagerbasis)
        oDicTableDBPath.Add("hptl_lagerartikelqualifikation", DBArten.Lagerbasis)
        oDicTableDBPath.Add("hptl_lagerartikelquantifikation", DBArten.Lagerbasis)
        oDicTableDBPath.Add("hptl_lagerbestand", DBArten.Lagerbasis)
        oDicTableDBPath.Add("hptl_lagergewichtrohstoffe", DBArten.Lagerbasis)
        oDicTableDBPath.Add("hptl_lagerorte", DBArten.Lagerbasis)
        oDicTableDBPath.Add("hauptlagerprotokoll", DBArten.Lagerprotokoll)
        oDicTableDBPath.Add("lagerprotokoll", DBArten.Lagerprotokoll)
        oDicTableDBPath.Add("lagerstruktur", DBArten.Lagerbasis)
        oDicTableDBPath.Add("leihstellung", DBArten.Bestellbasis)
        oDicTableDBPath.Add("lieferung", DBArten.Bestellbasis)
        oDicTableDBPath.Add("lohnarten", DBArten.Mandant)
        oDicTableDBPath.Add("mengeneh", DBArten.DefaultBasis)
        oDicTableDBPath.Add("menuegruppen", DBArten.Firmenbasis)
        oDicTableDBPath.Add("menuelaschen", DBArten.Firmenbasis)
        oDicTableDBPath.Add("menueprogramme", DBArten.Firmenbasis)
        oDicTableDBPath.Add("menueprogrammeext", DBArten.Firmenbasis)
        oDicTableDBPath.Add("menuevorlagen", DBArten.Firmenbasis)
        oDicTableDBPath.Add("monteurgruppe", DBArten.Mandant)
        oDicTableDBPath.Add("monteurgruppepersonal", DBArten.Mandant)
        oDicTableDBPath.Add("montjourn", DBArten.Montagebasis)
        oDicTableDBPath.Add("montjournbase64items", DBArten.Montagebasis)
        oDicTableDBPath.Add("montjournmoblog", DBArten.Montagebasis)
        oDicTableDBPath.Add("montjournmonteurestundenid", DBArten.Montagebasis)
        oDicTableDBPath.Add("montjournpos", DBArten.Montagebasis)
        oDicTableDBPath.Add("montjournposlager", DBArten.Montagebasis)
        oDicTableDBPath.Add("montjournposmat", DBArten.Montagebasis)
        oDicTableDBPath.Add("montstrgeinstellungen", DBArten.Montagestarergestellung)
        oDicTableDBPath.Add("montstrgpers", DBArten.Montagestarergestellung)
        oDicTableDBPath.Add("montstrgtermine", DBArten.Montagestarergestellung)
        oDicTableDBPath.Add("montstrgterminserie", DBArten.Montagestarergestellung)
        oDicTableDBPath.Add("montstrgterminserieausnahmen", DBArten.Montagestarergestellung)
        oDicTableDBPath.Add("ordnerbeschriftung", DBArten.Firmenbasis)
        oDicTableDBPath.Add("personal", DBArten.Mandant)
        oDicTableDBPath.Add("personalbewertung", DBArten.Mandant)
        oDicTableDBPath.Add("personaljahreswerte", DBArten.Mandant)
        oDicTableDBPath.Add("personalqualifikation", DBArten.Mandant)
        oDicTableDBPath.Add("posbilder", DBArten.Regiebasis)
        oDicTableDBPath.Add("posmat", DBArten.Regiebasis)
        oDicTableDBPath.Add("projekt", DBArten.Regiebasis)
        oDicTableDBPath.Add("projektadressen", DBArten.Regiebasis)
        oDicTableDBPath.Add("projektinfo", DBArten.Regiebasis)
        oDicTableDBPath.Add("projektnachtrag", DBArten.Regiebasis)
        oDicTableDBPath.Add("projektstatus", DBArten.Regiebasis)
        oDicTableDBPath.Add("psbieter", DBArten.Submission)
        oDicTableDBPath.Add("psbietergruppe_bieterkopf", DBArten.Submission)
        oDicTableDBPath.Add("psbietergruppen", DBArten.Submission)
        oDicTableDBPath.Add("psbieterkopf", DBArten.Submission)
        oDicTableDBPath.Add("pspositionen", DBArten.Submission)
        oDicTableDBPath.Add("pspreise", DBArten.Submission)
        oDicTableDBPath.Add("pspreisekorr", DBArten.Submission)
        oDicTableDBPath.Add("pspreiszusammensetzung", DBArten.Submission)
        oDicTableDBPath.Add("psprojekt", DBArten.Submission)
        oDicTableDBPath.Add("rebbemerkung", DBArten.Rechnungseingang)
        oDicTableDBPath.Add("rebbenutzerkfg", DBArten.Rechnungseingang)
        oDicTableDBPath.Add("rebbuchung", DBArten.Rechnungseingang)
        oDicTableDBPath.Add("rebbuchungtmp", DBArten.Rechnungseingang)
        oDicTableDBPath.Add("rebeinrechnung", DBArten.Rechnungseingang)
        oDicTableDBPath.Add("rebeinrestatus", DBArten.Rechnungseingang)
        oDicTableDBPath.Add("rebfilterkfg", DBArten.Rechnungseingang)
        oDicTableDBPath.Add("rebgrunddaten", DBArten.Rechnungseingang)
        oDicTableDBPath.Add("reblieferschein", DBArten.Rechnungseingang)
        oDicTableDBPath.Add("rebtextmemo", DBArten.Rechnungseingang)
        oDicTableDBPath.Add("rebzahlung", DBArten.Rechnungseingang)
        oDicTableDBPath.Add("rebzahlungart", DBArten.Rechnungseingang)
        oDicTableDBPath.Add("rechnung", DBArten.Projektbasis)
        oDicTableDBPath.Add("rechnungfw", DBArten.Projektbasis)
        oDicTableDBPath.Add("rechpos", DBArten.Projektbasis)
        oDicTableDBPath.Add("rechzahlungen", DBArten.Projektbasis)
        oDicTableDBPath.Add("regelarbeitszeit", DBArten.Mandant)
        oDicTableDBPath.Add("regie", DBArten.Regiedaten)
        oDicTableDBPath.Add("regiedeleted", DBArten.Regiedaten)
        oDicTableDBPath.Add("regieinfo", DBArten.Regiedaten)
        oDicTableDBPath.Add("regiepos", DBArten.Regiedaten)
        oDicTableDBPath.Add("regieposbilder", DBArten.Regiedaten)
        oDicTableDBPath.Add("regiestatus", DBArten.Regiedaten)
        oDicTableDBPath.Add("sachkonten", DBArten.Finanzbasis)
        oDicTableDBPath.Add("seriennrlog", DBArten.Lagerbasis)
        oDicTableDBPath.Add("smsbuch", DBArten.Firmenbasis)
        oDicTableDBPath.Add("steuerkonten", DBArten.Finanzbasis)
        oDicTableDBPath.Add("textbausteine", DBArten.Firmenbasis)
        oDicTableDBPath.Add("ubrahmen", DBArten.DefaultBasis)
        oDicTableDBPath.Add("vergleich", DBArten.Leistungsverzeichnis)
        oDicTableDBPath.Add("wartanlagen", DBArten.Wartungsbasis)
        oDicTableDBPath.Add("wartantritt", DBArten.Wartungsbasis)
        oDicTableDBPath.Add("wartauftraege", DBArten.Wartungsbasis)
        oDicTableDBPath.Add("wartauftraegeinfo", DBArten.Wartungsbasis)
        oDicTableDBPath.Add("wartauftragmat", DBArten.Wartungsbasis)
        oDicTableDBPath.Add("wartauftragpos", DBArten.Wartungsbasis)
        oDicTableDBPath.Add("wartgeraete", DBArten.Wartungsbasis)
        oDicTableDBPath.Add("wartgridgeraetedaten", DBArten.Wartungsbasis)
        oDicTableDBPath.Add("wartgridmasken", DBArten.Wartungsbasis)
        oDicTableDBPath.Add("wartmessdaten", DBArten.Wartungsbasis)
        oDicTableDBPath.Add("wartmonteure", DBArten.Wartungsbasis)
        oDicTableDBPath.Add("wartposbilder", DBArten.Wartungsbasis)
        oDicTableDBPath.Add("wartselektanlage", DBArten.Wartungsbasis)
        oDicTableDBPath.Add("wartselektvertrag", DBArten.Wartungsbasis)
        oDicTableDBPath.Add("warttermine", DBArten.Wartungsbasis)
        oDicTableDBPath.Add("wartterminnrblock", DBArten.Wartungsbasis)
        oDicTableDBPath.Add("wartvertraege", DBArten.Wartungsbasis)
        oDicTableDBPath.Add("wflowadressen", DBArten.Workflowbasis)
        oDicTableDBPath.Add("wflowaktivitaeten", DBArten.Workflowbasis)
        oDicTableDBPath.Add("wflowaktivitaetentoautoaktivitaeten", DBArten.Workflowbasis)
        oDicTableDBPath.Add("wflowarten", DBArten.Workflowbasis)
        oDicTableDBPath.Add("wflowartgruppen", DBArten.Workflowbasis)
        oDicTableDBPath.Add("wflowartusers", DBArten.Workflowbasis)
        oDicTableDBPath.Add("wflowautoaktivitaeten", DBArten.Workflowbasis)
        oDicTableDBPath.Add("wflowautoaktivitaetenadressen", DBArten.Workflowbasis)
        oDicTableDBPath.Add("wflowautoaktivitaetenworkflow", DBArten.Workflowbasis)
        oDicTableDBPath.Add("wflowereignisaktivitaeten", DBArten.Workflowbasis)
        oDicTableDBPath.Add("wflowgruppen", DBArten.Workflowbasis)
        oDicTableDBPath.Add("wflowinfos", DBArten.Workflowbasis)
        oDicTableDBPath.Add("wflowprioritaeten", DBArten.Workflowbasis)
        oDicTableDBPath.Add("wflowselekts", DBArten.Workflowbasis)
        oDicTableDBPath.Add("wflowusers", DBArten.Workflowbasis)
        oDicTableDBPath.Add("wflowverknuepfungen", DBArten.Workflowbasis)
    End Sub
    ''' <summary>
    ''' Releases the recordset before the connection that backs it. Both fields are set back to
    ''' Nothing, so a second call does nothing and the next db_oeffnen starts from new objects.
    ''' </summary>
    Private Sub db_schliessen()
        If rs IsNot Nothing Then
            rs.Dispose()
            rs = Nothing
        End If
        If db IsNot Nothing Then
            ' CloseDatabase is called only for an SQL-opened connection or the two listed open
            ' types; in every case the connection is then disposed.
            If db.SQLOpend Or db.OpenType = clsConnDB.enumOpenType.Record_only Or db.OpenType = clsConnDB.enumOpenType.Datei_komunizierend Then
                db.CloseDatabase()
            End If
            db.Dispose()
            db = Nothing
        End If
    End Sub
    ''' <summary>
    ''' Opens the database for a DBArten value directly, with no table-name lookup. It overwrites db
    ''' and rs, so any earlier connection must already be closed by db_schliessen.
    ''' </summary>
    Private Sub db_oeffnen(enuDb As DBArten)
        Dim iRcVerd As Short
        Dim lHwnd As Integer = 0
        db = New clsConnDB
        rs = New clsConnRS
        ' oDbConnect.GetDBPfad turns the database kind into the path or connection string that
        ' OpenDatabase receives.
        db.OpenDatabase(oDbConnect.GetDBPfad(enuDb), iRcVerd, True, "", "")
        ' The recordset must point at the open connection before rs.SQL runs a query.
        rs.Database = db
    End Sub
    ''' <summary>
    ''' Opens the database that holds the given table. Every caller in this class has already read
    ''' oDicTableDBPath for the same name, so an unknown table fails there before this runs.
    ''' </summary>
    Private Sub db_oeffnen(sTableName As String)
        Dim iRcVerd As Short
        Dim lHwnd As Integer = 0
        db = New clsConnDB
        rs = New clsConnRS
        db.OpenDatabase(oDbConnect.GetDBPfad(oDicTableDBPath(sTableName)), iRcVerd, True, "", "")
        rs.Database = db
    End Sub
    ''' <summary>
    ''' The first read creates a DBConnect and initialises it from the clsBnNETInit application
    ''' path, login and base data. Every later path lookup reuses that object.
    ''' </summary>
    Public Property oDbConnect() As DBConnect
        Get
            If _DbConnect Is Nothing Then
                _DbConnect = New DBConnect()
                _DbConnect.Init(clsBnNETInit.AppPath, clsBnNETInit.LoginInfo, clsBnNETInit.EigeneGrundDaten)
            End If
            Return _DbConnect
        End Get
        Set(value As DBConnect)
            ' Assigning Nothing disposes the current object, and the next read creates a new one.
            ' Assigning another object replaces the field without disposing the old one.
            If value Is Nothing AndAlso _DbConnect IsNot Nothing Then
                _DbConnect.Dispose()
            End If
            _DbConnect = value
        End Set
    End Property
    ''' <summary>
    ''' Creates a T through reflection by calling its public parameterless constructor. If T has
    ''' none, GetConstructor returns Nothing and the Invoke call throws.
    ''' </summary>
    Public Function f(Of T)() As T
        Dim t1 As T = CType(GetType(T).GetConstructor(New Type() {}).Invoke(New Object() {}), T)
        Return t1
    End Function
    ''' <summary>
    ''' Returns the distinct calendar dates of a column, newest first, in a column named
    ''' genericfieldname. Time parts are dropped so that several entries on one day collapse into a
    ''' single row.
    ''' </summary>
    Public Function erzeugeDatatableFuerDatum(DbParameter As clsDbParameter) As DataTable

        Dim lHwnd As Integer
        Dim oDatatable As DataTable
        Dim sSQLScript As String = ""

        ' The path prefix is compared in upper case, so "sql" and "SQL" both select the T-SQL
        ' branch.
        If oDbConnect.GetDBPfad(oDicTableDBPath(DbParameter.TabellenName)).ToUpper.StartsWith("SQL") Then
            Dim sTabelle As String = DbParameter.TabellenName
            ' Only the T-SQL branch appends the join text after the table name; the Access branch
            ' queries the bare table.
            If DbParameter.SQLJoin <> "" Then
                sTabelle &= " " & DbParameter.SQLJoin
            End If
            ' For column Datum on table projekt this gives "Select CAST(Datum AS DATE) as
            ' genericfieldname from projekt group by CAST(Datum AS DATE) order by ... desc". Null
            ' dates form one group of their own here.
            sSQLScript = "Select  CAST(" & DbParameter.SpaltenName & " AS DATE)  as genericfieldname from " & sTabelle & " group by CAST(" & DbParameter.SpaltenName & " AS DATE)  order by CAST(" & DbParameter.SpaltenName & " AS DATE)  desc"
        Else
            ' The first part drops nulls and groups by DateValue. The union adds at most one Null
            ' row when any null exists, so the list gains a single empty entry.
            sSQLScript = "Select  DateValue(" & DbParameter.SpaltenName & ") as genericfieldname from " & DbParameter.TabellenName &
                         " WHERE (" & DbParameter.SpaltenName & " is not null) group by DateValue(" & DbParameter.SpaltenName & ") order by DateValue(" & DbParameter.SpaltenName & ") desc" &
                         " union Select  top 1 Null as  genericfieldname  from " & DbParameter.TabellenName & " WHERE " & DbParameter.SpaltenName & " is Null  "
        End If

        ' The connection is opened only after the dialect has been chosen from the same table
        ' lookup.
        db_oeffnen(DbParameter.TabellenName)
        ' The Access text holds "WHERE" twice, and String.Replace changes every occurrence, so
        ' both halves of the union receive the other filters.
        sSQLScript = getSelectWithWhere(DbParameter.SQLWhereGesetzeFilter, sSQLScript, DbParameter)
        Try
            rs.SQL(sSQLScript, "verdichtet", CShort(lHwnd), 0)
        Catch ex As Exception
            ' An error whose message contains "DATE" is shown through the resource message and
            ' answered with an empty table instead of an exception. Any other error closes the
            ' connection and is rethrown unchanged by Throw.
            If ex.Message.ToUpper.Contains("DATE") Then
                MsgBox(String.Format(My.Resources.Resources.Fehler_SQL_Server_2005, ex.Message))
                oDatatable = New DataTable()
                db_schliessen()
                Return oDatatable
            End If
            db_schliessen()
            Throw
        End Try
        ' Only the first table of the result DataSet is used.
        oDatatable = rs.Dataset.Tables(0)
        ' The Access result is sorted again in memory by genericfieldname, descending.
        ' DefaultView.ToTable copies the rows in view order into a new table.
        If Not oDbConnect.GetDBPfad(oDicTableDBPath(DbParameter.TabellenName)).ToUpper.StartsWith("SQL") Then
            oDatatable.DefaultView.Sort = "genericfieldname desc"
            oDatatable = oDatatable.DefaultView.ToTable()
        End If
        db_schliessen()
        Return oDatatable
    End Function
    ''' <summary>
    ''' The same job as erzeugeDatatableFuerDatum, except that the whole query text comes from
    ''' clsJoined under LookUpId, one text per dialect.
    ''' </summary>
    Public Function erzeugeDatatableFuerDatumMitJoin(DbParameter As clsDbParameter) As DataTable

        Dim oDatatable As DataTable
        Dim sSQLScript As String = ""
        Dim lHwnd As Integer = 0

        If oDbConnect.GetDBPfad(oDicTableDBPath(DbParameter.TabellenName)).ToUpper.StartsWith("SQL") Then
            ' The stored query must return a column named genericfieldname, because the Access
            ' re-sort below sorts on that name.
            sSQLScript = clsJoined.Instance.ListOfSQLAbfragen(DbParameter.LookUpId)
        Else
            sSQLScript = clsJoined.Instance.ListOfAccessAbfragen(DbParameter.LookUpId)
        End If

        db_oeffnen(DbParameter.TabellenName)
        sSQLScript = getSelectWithWhere(DbParameter.SQLWhereGesetzeFilter, sSQLScript, DbParameter)
        ' Unlike erzeugeDatatableFuerDatum there is no Try here, so a query error propagates
        ' directly to the caller.
        rs.SQL(sSQLScript, "verdichtet", CShort(lHwnd), 0)
        oDatatable = rs.Dataset.Tables(0)
        If Not oDbConnect.GetDBPfad(oDicTableDBPath(DbParameter.TabellenName)).ToUpper.StartsWith("SQL") Then
            oDatatable.DefaultView.Sort = "genericfieldname desc"
            oDatatable = oDatatable.DefaultView.ToTable()
        End If
        db_schliessen()

        Return oDatatable
    End Function
    ''' <summary>
    ''' Returns each distinct value of a column with a leading bitfeld column set to false, for a
    ''' checkable list. A "(Alles auswählen)" row is placed at the top.
    ''' </summary>
    Public Function erzeugeDatatableFuerStrukurierteDaten(DbParameter As clsDbParameter) As DataTable

        Dim oDatatable As DataTable
        Dim ErstesDatenfeld As String = ""
        Dim sSQLScript As String = ""
        Dim lHwnd As Integer = 0

        ' The type test uses ToLower here, so "Text" and "text" are treated alike.
        If DbParameter.SpaltenTyp.ToLower = "text" Or DbParameter.SpaltenTyp.ToLower = "ntext" Or DbParameter.SpaltenTyp.ToLower = "nvarchar" Then
            If oDbConnect.GetDBPfad(oDicTableDBPath(DbParameter.TabellenName)).ToUpper.StartsWith("SQL") Then
                ErstesDatenfeld = "cast(" & DbParameter.SpaltenName & " as varchar(500))"
            Else
                ErstesDatenfeld = DbParameter.SpaltenName
            End If
        Else
            ErstesDatenfeld = DbParameter.SpaltenName
        End If

        sSQLScript = ""

        ' On SQL Server, text and ntext columns cannot be grouped or sorted, so the column is cast
        ' to varchar(500) before the group by.
        If oDbConnect.GetDBPfad(oDicTableDBPath(DbParameter.TabellenName)).ToUpper.StartsWith("SQL") Then
            Dim sTabelle As String = DbParameter.TabellenName
            If DbParameter.SQLJoin <> "" Then
                sTabelle &= " " & DbParameter.SQLJoin
            End If
            If DbParameter.SpaltenTyp.ToLower = "text" Or DbParameter.SpaltenTyp.ToLower = "ntext" Or DbParameter.SpaltenTyp.ToLower = "nvarchar" Then
                ' ISNULL(...,'') folds nulls and empty strings into one entry. Values longer than
                ' 500 characters are cut by the cast, so different long values can share one row.
                sSQLScript = "Select cast(0 as bit) as bitfeld, isnull(cast(" & DbParameter.SpaltenName & " as varchar(500)),'') as genericfieldname from " & sTabelle & "  group by isnull(cast(" & DbParameter.SpaltenName & " as varchar(500)),'') order by isnull(cast(" & DbParameter.SpaltenName & " as varchar(500)),'') asc"
            Else
                sSQLScript = "Select cast(0 as bit) as bitfeld, ISNULL(" & DbParameter.SpaltenName & ",'') as genericfieldname  from " & sTabelle & "  group by ISNULL(" & DbParameter.SpaltenName & ",'') order by  genericfieldname asc"
            End If
        Else
            ' The doubled quotes in the VB literal become "" in the SQL, so
            ' IIF(ISNULL(col),"",col) shows nulls as an empty string. Grouping is still done on
            ' the raw column.
            sSQLScript = "Select CBOOL(0) as bitfeld, IIF(ISNULL(" & DbParameter.SpaltenName & "),"""","
            sSQLScript &= "" & DbParameter.SpaltenName & ")" &
                                    "as genericfieldname from " & DbParameter.TabellenName & "  group by " & DbParameter.SpaltenName & " order by " & DbParameter.SpaltenName & " asc"
        End If
        db_oeffnen(DbParameter.TabellenName)

        sSQLScript = getSelectWithWhere(DbParameter.SQLWhereGesetzeFilter, sSQLScript, DbParameter)
        rs.SQL(sSQLScript, "verdichtet", CShort(lHwnd), 0)

        ' The connection is closed as soon as the table has been taken, and the select-all row is
        ' added in memory afterwards.
        oDatatable = rs.Dataset.Tables(0)
        db_schliessen()

        ' The row is filled by position, which assumes column 0 is bitfeld and column 1 is
        ' genericfieldname, as the queries above produce. InsertAt(0) puts it first, ahead of the
        ' sorted values.
        Dim o As DataRow = oDatatable.NewRow
        o(0) = False
        o(1) = "(Alles auswählen)"
        oDatatable.Rows.InsertAt(o, 0)

        Return oDatatable
    End Function
    ''' <summary>
    ''' Builds the checkable list for a lookup column. Nulls become the marker value -22222 so they
    ''' group into a single entry. The distinct raw values are then passed to
    ''' clsLookUp.getJoinedTable together with LookUpId.
    ''' </summary>
    Public Function erzeugeDatatableFuerLookUp(DbParameter As clsDbParameter) As DataTable

        Dim sSpaltenName As String
        Dim oDatatable As DataTable
        Dim sLookUp As String = ""
        Dim sSQLScript As String = ""
        Dim lHwnd As Integer = 0

        sSpaltenName = DbParameter.SpaltenName
        ' A column name that carries an " as " alias is passed through ClearAsFromString before it
        ' is used in the query.
        If sSpaltenName.Contains(" as ") Then
            sSpaltenName = bnNETFilterManager.ClearAsFromString(sSpaltenName)
        End If

        sSQLScript = ""

        If oDbConnect.GetDBPfad(oDicTableDBPath(DbParameter.TabellenName)).ToUpper.StartsWith("SQL") Then
            Dim sTabelle As String = DbParameter.TabellenName
            If DbParameter.SQLJoin <> "" Then
                sTabelle &= " " & DbParameter.SQLJoin
            End If
            ' The type names are compared with exact case here ("boolean", "int"), unlike the
            ' ToLower test in erzeugeDatatableFuerStrukurierteDaten.
            If DbParameter.SpaltenTyp = "boolean" Then
                ' Bit columns are cast to INT so they can be grouped and sorted, with nulls
                ' becoming -22222. A true/false/null column therefore yields the values 0, 1 and
                ' -22222.
                sSQLScript = "Select cast(0 as bit) as bitfeld, ISNULL(CAST(" & sSpaltenName & " AS INT),-22222) as genericfieldname from " & sTabelle & "  group by ISNULL(CAST(" & sSpaltenName & " AS INT),-22222) order by genericfieldname asc"
            Else
                If DbParameter.SpaltenTyp <> "int" Then
                    sSQLScript = "Select cast(0 as bit) as bitfeld, ISNULL(" & sSpaltenName & ",-22222) as genericfieldname from " & sTabelle & "  group by ISNULL(" & sSpaltenName & ",-22222) order by genericfieldname asc"
                Else
                    sSQLScript = "Select cast(0 as bit) as bitfeld, ISNULL(CAST(" & sSpaltenName & " AS INT),-22222) as genericfieldname from " & sTabelle & "  group by ISNULL(CAST(" & sSpaltenName & " AS INT),-22222) order by genericfieldname asc"
                End If
            End If
        Else
            ' In Access, IIF maps nulls to -22222 in the output, but the group by and order by use
            ' the raw column.
            sSQLScript = "Select CBOOL(0) as bitfeld, IIF(ISNULL(" & sSpaltenName & "),-22222,"
            sSQLScript &= "" & sSpaltenName & ")" _
                & "as genericfieldname from " & DbParameter.TabellenName & "  group by " & sSpaltenName & " order by " & sSpaltenName & " asc"
        End If
        db_oeffnen(DbParameter.TabellenName)

        sSQLScript = getSelectWithWhere(DbParameter.SQLWhereGesetzeFilter, sSQLScript, DbParameter)
        rs.SQL(sSQLScript, "verdichtet", CShort(lHwnd), 0)

        oDatatable = rs.Dataset.Tables(0)
        ' The connection is still open while getJoinedTable runs, and it is closed only after the
        ' joined table is back.
        oDatatable = clsLookUp.getJoinedTable(oDatatable, sSpaltenName, DbParameter.LookUpId)
        db_schliessen()

        ' The select-all row is added to the joined table that getJoinedTable returned, at index
        ' 0.
        Dim o As DataRow = oDatatable.NewRow
        o(0) = False
        o(1) = "(Alles auswählen)"
        oDatatable.Rows.InsertAt(o, 0)

        Return oDatatable
    End Function
    ''' <summary>
    ''' Runs the stored clsJoined query for LookUpId in the matching dialect and adds the select-all
    ''' row. Unlike the date variant it does not sort the Access result again.
    ''' </summary>
    Public Function erzeugeDatatableFuerStrukturierteDatenMitJoin(DBParameter As clsDbParameter) As DataTable

        Dim oDatatable As DataTable
        Dim sLookUp As String = ""
        Dim sSQLScript As String = ""
        Dim lHwnd As Integer = 0

        If oDbConnect.GetDBPfad(oDicTableDBPath(DBParameter.TabellenName)).ToUpper.StartsWith("SQL") Then
            sSQLScript = clsJoined.Instance.ListOfSQLAbfragen(DBParameter.LookUpId)
        Else
            sSQLScript = clsJoined.Instance.ListOfAccessAbfragen(DBParameter.LookUpId)
        End If
        db_oeffnen(DBParameter.TabellenName)
        sSQLScript = getSelectWithWhere(DBParameter.SQLWhereGesetzeFilter, sSQLScript, DBParameter)
        rs.SQL(sSQLScript, "verdichtet", CShort(lHwnd), 0)
        oDatatable = rs.Dataset.Tables(0)
        db_schliessen()
        Dim o As DataRow = oDatatable.NewRow
        o(0) = False
        o(1) = "(Alles auswählen)"
        oDatatable.Rows.InsertAt(o, 0)

        Return oDatatable
    End Function
    ''' <summary>
    ''' Reads oWerte by position: 0 is the lower operator, 1 the lower value, 2 the upper operator
    ''' and 3 the upper value. The exception is a first entry of "ohne Wert". In every other case at
    ''' least four entries are needed, and two empty values give an empty string.
    ''' </summary>
    Public Function erzeugeWhereClauseFuerZahlen(dbParameter As clsDbParameter, oWerte As List(Of String)) As String

        Dim sSQL As String
        Dim sSpaltenName As String

        If oWerte.Count() = 0 Then
            Return ""
        End If
        sSQL = ""
        ' Commas in the column name are parked as "@", and the Round argument separator is written
        ' as "|". This keeps them apart from the decimal commas in the values until the final
        ' replacements.
        sSpaltenName = dbParameter.SpaltenName.Replace(",", "@")

        ' "ohne Wert" in the first slot ignores all other entries and filters for nulls only.
        If oWerte(0) = "ohne Wert" Then
            sSQL = "(" & sSpaltenName & " is null)"
        Else

            If oWerte(1) = "" And oWerte(3) = "" Then
                sSQL = ""
            ElseIf oWerte(1) = "" And oWerte(3) <> "" Then
                ' For double and money columns the column is rounded to the number of decimals
                ' typed in the value. For example, "3,14" compares Round(col,2) with 3.14, so
                ' 3.14159 matches an equality test.
                If (dbParameter.SpaltenTyp = "double" Or dbParameter.SpaltenTyp = "money") Then
                    Dim iNachkommastelle As Integer = getNachkommastellen(oWerte(3))
                    sSQL = "(Round(" & sSpaltenName & "|" & iNachkommastelle.ToString() & ") " & oWerte(2) & oWerte(3) & ")"
                Else
                    sSQL = "(" & sSpaltenName & oWerte(2) & oWerte(3) & ")"
                End If
            ElseIf oWerte(3) = "" And oWerte(1) <> "" Then
                If (dbParameter.SpaltenTyp = "double" Or dbParameter.SpaltenTyp = "money") Then
                    Dim iNachkommastelle As Integer = getNachkommastellen(oWerte(1))
                    sSQL = "(Round(" & sSpaltenName & "|" & iNachkommastelle.ToString() & ") " & oWerte(0) & oWerte(1) & ")"
                Else
                    sSQL = "(" & sSpaltenName & oWerte(0) & oWerte(1) & ")"
                End If

            Else
                If (dbParameter.SpaltenTyp = "double" Or dbParameter.SpaltenTyp = "money") Then
                    Dim iNachkommastelleAb As Integer = getNachkommastellen(oWerte(1))
                    Dim iNachkommastelleBis As Integer = getNachkommastellen(oWerte(3))
                    ' For column Betrag and oWerte {">=","10,5","<=","20"} this builds
                    ' "(Round(Betrag|1) >=10,5 and Round(Betrag|0) <=20)". The replacements below
                    ' turn it into "(Round(Betrag,1) >=10.5 and Round(Betrag,0) <=20)".
                    sSQL = "(Round(" & sSpaltenName & "|" & iNachkommastelleAb.ToString() & ") " & oWerte(0) & oWerte(1) & " and " & "Round(" & sSpaltenName & "|" & iNachkommastelleBis.ToString() & ") " & oWerte(2).ToString & oWerte(3) & ")"
                Else
                    sSQL = "(" & sSpaltenName & oWerte(0) & oWerte(1) & " and " & sSpaltenName & oWerte(2).ToString & oWerte(3) & ")"
                End If
            End If
        End If
        ' The order matters: decimal commas become points first, and only then are "@" and "|"
        ' turned back into commas. Column names and values must therefore not contain "@" or "|".
        sSQL = sSQL.Replace(",", ".")
        sSQL = sSQL.Replace("@", ",")
        sSQL = sSQL.Replace("|", ",")
        Return sSQL
    End Function

    ''' <summary>
    ''' Converts the listDBs numbers to DBArten values and lets clsConnRS rewrite the table names in
    ''' sSQL in place. A failure is raised as an exception carrying clsConnRS's message. With no
    ''' list the SQL is left unchanged.
    ''' </summary>
    Private Function ErsetzeTabelleDurchDBTabelleAll(ByRef sSQL As String, DBParameter As clsDbParameter) As Boolean

        Dim oDBList As New List(Of DBArten)
        Dim sMessage As String = ""

        If DBParameter.listDBs Is Nothing OrElse DBParameter.listDBs.Length = 0 Then Return True

        For Each iDB As Integer In DBParameter.listDBs
            oDBList.Add(CType(iDB, DBArten))
        Next

        If Not clsConnRS.ErsetzeTabelleDurchDBTabelleAll(sSQL, oDBList, sMessage) Then
            Throw New Exception(sMessage)
        End If

        Return True


    End Function

    ''' <summary>
    ''' Counts the characters after the first decimal separator, treating '.' and ',' alike.
    ''' "12.345" gives 3, "7" gives 0 and "2,50" gives 2, so trailing zeros count too.
    ''' </summary>
    Private Function getNachkommastellen(sWert As String) As Integer

        sWert = sWert.Replace("."c, ","c)
        Dim i As Integer = sWert.IndexOf(","c)

        If i = -1 Then
            Return 0
        End If

        Return sWert.Length() - i - 1
    End Function
    ''' <summary>
    ''' Builds an IN list from the selected values. Text-like types get quoted values with single
    ''' quotes doubled. A selection of "ohne Wert", "-22222" or "" also adds an OR on null for the
    ''' column.
    ''' </summary>
    Public Function erzeugeWhereClauseFuerStrukturierteDaten(dbParameter As clsDbParameter, oWerte As List(Of String), bHasLookUp As Boolean) As String

        Dim sSQL As String
        Dim sEndstring As String
        Dim iEndestringLen As Integer

        If oWerte.Count() = 0 Then
            Return ""
        End If

        ' A selection holding only the null marker, either "ohne Wert" or the lookup sentinel
        ' -22222, needs no IN list at all.
        If (oWerte.Contains("ohne Wert") Or oWerte.Contains("-22222")) And oWerte.Count() = 1 Then
            Return "(" & dbParameter.SpaltenName & " is null)"
        End If

        sSQL = ""

        ' Quoting follows constantNeedsApostrophy. The quoted form opens with "('" and writes
        ' "','" after every value.
        If constantNeedsApostrophy(dbParameter) Then
            If dbParameter.SpaltenTyp.ToLower = "text" Or dbParameter.SpaltenTyp.ToLower = "ntext" And oDbConnect.GetDBPfad(oDicTableDBPath(dbParameter.TabellenName)).ToUpper.StartsWith("SQL") Then
                sSQL = "cast(" & dbParameter.SpaltenName & " as varchar(500)) in ('"
            Else
                sSQL = dbParameter.SpaltenName & " in ('"
            End If
        Else
            sSQL = dbParameter.SpaltenName & " in ("
        End If

        ' Each value is followed by a separator, and the trailing one is cut off below. "-22222"
        ' and "" are not skipped here, so they stay in the list as well as causing the null test.
        For Each sWert As String In oWerte
            If sWert <> "ohne Wert" Then
                If constantNeedsApostrophy(dbParameter) Then
                    sSQL = sSQL & sWert.Replace("'", "''") & "','"
                Else
                    sSQL = sSQL & sWert & ","
                End If
            End If
        Next

        iEndestringLen = 1
        sEndstring = ")"

        If constantNeedsApostrophy(dbParameter) Then
            iEndestringLen = 3
            sEndstring = "')"
        End If

        ' For text values {"A","O'B"} the loop leaves "col in ('A','O''B','". Removing the last
        ' three characters and adding "')" gives "col in ('A','O''B')".
        sSQL = sSQL.Substring(0, sSQL.Length() - iEndestringLen) & sEndstring

        If oWerte.Contains("ohne Wert") Or oWerte.Contains("") Or oWerte.Contains("-22222") Then
            sSQL = "(" & sSQL & " or " & dbParameter.SpaltenName & " is null)"
        End If

        Return sSQL

    End Function
    ''' <summary>
    ''' Takes the WHERE template that clsJoined stores for LookUpId, using the Access one by default
    ''' and the SQL one for SQL paths. It puts the comma-joined values into the template's {0}.
    ''' </summary>
    Public Function erzeugeWhereClauseFuerStrukturierteDatennMitJoinUndLookuUpID(dbParameter As clsDbParameter, oWerte As List(Of String)) As String

        Dim sWert As String
        Dim sSQL As String = clsJoined.Instance.ListOfAccessWhere(dbParameter.LookUpId)

        If oWerte.Count() = 0 Then Return ""
        If oDbConnect.GetDBPfad(oDicTableDBPath(dbParameter.TabellenName)).ToUpper.StartsWith("SQL") Then
            sSQL = clsJoined.Instance.ListOfSQLWhere(dbParameter.LookUpId)
        End If

        ' Without a template, or when only "ohne Wert" was selected, the plain IN-list builder
        ' produces the clause.
        If sSQL = "" Then
            Return erzeugeWhereClauseFuerStrukturierteDaten(dbParameter, oWerte, True)
        Else
            sWert = ""

            For Each s As String In oWerte
                If s <> "ohne Wert" Then
                    ' Values are joined without quotes, so the template itself must supply quoting
                    ' when the column needs it.
                    sWert &= s & ","
                End If
            Next
            If sWert = "" Then
                Return erzeugeWhereClauseFuerStrukturierteDaten(dbParameter, oWerte, True)
            End If
            sWert = sWert.Substring(0, sWert.Length - 1)
            ' For the template "x in ({0})" and the values {"3","7"} this gives "x in (3,7)". Any
            ' other braces in a template must be doubled, or String.Format throws a
            ' FormatException.
            sSQL = String.Format(sSQL, sWert)

        End If

        Return sSQL

    End Function
    ''' <summary>
    ''' The template keeps a row unless its MontStrgTermine range ends before {0} or starts at or
    ''' after {1}. When MontStrgTermine.TerminBis is null, the MontJourn dates are tested instead. A
    ''' row with no date in either table is excluded. clsTimeSpan.toSQLWhereStrings receives this
    ''' text together with the column and the "ohne Datum" choice.
    ''' </summary>
    Public Function erzeugeWhereClauseFuerDatumMitJoin(dbParameter As clsDbParameter, oWerte As List(Of String), oTimeSpan As List(Of clsTimeSpan)) As String
        Dim sWhereDatumJoin As String = <![CDATA[
                (not  ( MontStrgTermine.TerminBis < {0} or 
                MontStrgTermine.TerminVon >= {1}  or 
                (MontJourn.TerminBis< {0} and MontStrgTermine.TerminBis is null) or
                (MontJourn.Termin >= {1} and MontStrgTermine.TerminBis is null) or 
                (MontJourn.Termin is null and MontStrgTermine.TerminBis is null ) ) )
                ]]>.Value()

        Dim sSQL As String
        Dim sbSQL As System.Text.StringBuilder
        If oWerte.Count() = 0 Then
            Return ""
        End If
        sSQL = ""
        sbSQL = New System.Text.StringBuilder
        ' With selected values but no time spans, only rows where the column is null are kept.
        If oTimeSpan.Count() > 0 Then
            sSQL = clsTimeSpan.toSQLWhereStrings(dbParameter.SpaltenName, oTimeSpan, oWerte.Contains("ohne Datum"), sWhereDatumJoin)
        Else
            sbSQL.Append(" ").Append(dbParameter.SpaltenName).Append(" is Null ")
            sSQL = sbSQL.ToString
        End If

        Return sSQL
    End Function
    ''' <summary>
    ''' The same as erzeugeWhereClauseFuerDatumMitJoin, but an empty template is passed to
    ''' clsTimeSpan.toSQLWhereStrings.
    ''' </summary>
    Public Function erzeugeWhereClauseFuerDatum(dbParameter As clsDbParameter, oWerte As List(Of String), oTimeSpan As List(Of clsTimeSpan)) As String

        Dim sSQL As String
        Dim sbSQL As System.Text.StringBuilder
        If oWerte.Count() = 0 Then
            Return ""
        End If
        sSQL = ""
        sbSQL = New System.Text.StringBuilder
        If oTimeSpan.Count() > 0 Then
            sSQL = clsTimeSpan.toSQLWhereStrings(dbParameter.SpaltenName, oTimeSpan, oWerte.Contains("ohne Datum"), "")
        Else
            sbSQL.Append(" ").Append(dbParameter.SpaltenName).Append(" is Null ")
            sSQL = sbSQL.ToString
        End If
        Return sSQL
    End Function
    ''' <summary>
    ''' Adds the other filters' condition to the query. If the query contains "WHERE" (upper case),
    ''' the condition is added after every WHERE with " and ". Otherwise a new WHERE is put before
    ''' every "group by" (lower case). A query with neither keyword gets no condition, but table
    ''' names are still rewritten.
    ''' </summary>
    Private Function getSelectWithWhere(sWhereAndereFilter As String, sSQLSricptForFilter As String, dbParameter As clsDbParameter) As String

        Dim sNEueSql As String = ""

        If sWhereAndereFilter.Length > 0 Then
            If sSQLSricptForFilter.Contains("WHERE") Then
                sNEueSql = sSQLSricptForFilter.Replace("WHERE", "WHERE " & sWhereAndereFilter & " and ")
            Else
                ' The other filters arrive as a chain that may begin with " and". That prefix is
                ' removed only when a new WHERE is created, for example " and a=1" becomes "WHERE
                ' a=1 group by ".
                If sWhereAndereFilter.StartsWith(" and") Then
                    sWhereAndereFilter = sWhereAndereFilter.Substring(" and".Length)
                End If
                sNEueSql = sSQLSricptForFilter.Replace("group by", "WHERE " & sWhereAndereFilter & " group by ")
            End If
        Else
            sNEueSql = sSQLSricptForFilter
        End If

        ' The call rewrites sNEueSql through its ByRef parameter and throws if the rewrite fails,
        ' so the returned text is already adjusted to listDBs.
        ErsetzeTabelleDurchDBTabelleAll(sNEueSql, dbParameter)

        Return sNEueSql
    End Function

    ''' <summary>
    ''' The type names are matched with exact case. Only these four types get quoted constants, and
    ''' every other type is written into the IN list as it stands.
    ''' </summary>
    Private Function constantNeedsApostrophy(oDBParameter As clsDbParameter) As Boolean

        Dim bNeedsappostroph As Boolean = False

        Select Case oDBParameter.SpaltenTyp
            Case "nvarchar", "smalldatetime", "ntext", "text"
                bNeedsappostroph = True
            Case Else
                bNeedsappostroph = False
        End Select

        Return bNeedsappostroph
    End Function
End Class
End Namespace
