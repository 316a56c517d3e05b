' Lists one page of archive entries that are linked to no archive directory. It builds a single
' SQL string and passes it to getArchivItemsList, which turns the result into clsArchivItem
' objects. Page size and sort order come from objSettingsPersoenlich, so those shared settings
' must be loaded before either overload is called. An optional display filter narrows the list to
' entries tied to one reference type and number, and deleted entries are hidden unless requested.
' Paging skips earlier pages with a NOT IN subquery that repeats the outer filter and ORDER BY, so
' both must always be changed together.
Option Strict On
Option Explicit On

Imports Independentsoft.Msg
Imports ICSharpCode.SharpZipLib.Zip
Imports ALVEDOR.Common.bnNETBasis.clsBnNETInit
Imports ALVEDOR.Common.bnNETBasics
Imports ALVEDOR.Common.bnNETBasis.clsLogging
Imports System.Web.Services.Protocols
Imports ALVEDOR.Benutzerverwaltung.bnNETBenVerwSrv
Imports ALVEDOR.Lizenzierung.bnNETLizenzierung
Imports ALVEDOR.Lizenzierung.bnNETLizenz.Contracts.Data
Imports ALVEDOR.Archiv.bnNETArchiv.Contracts.Classes.MetadataFields

Partial Public Class clsbnNETArchivSrv
    Implements IBnInit


#Region "Public Functions"
    ''' <summary>
    ''' Returns page iPageNr (1-based, where 1 or less gives the first page) of unlinked archive
    ''' headers, each page holding at most AnzeigeMax entries. bMitGeloescht = True keeps headers
    ''' whose Geloescht flag is set, and oAnzeigeFilter = Nothing lists every unlinked header.
    ''' </summary>
    Public Function getArchivItemsListSonstige(ByVal oAnzeigeFilter As clsInitAnzeigefilter,
                                               ByVal iPageNr As Integer,
                                               ByVal bMitGeloescht As Boolean) As List(Of clsArchivItem)

        'Ergebnisliste
        Dim lLst_objArchivItems As List(Of clsArchivItem)

        'Allererste Suche
        Dim bIsFirstItem As Boolean = True

        'SQL Statement
        Dim sSQL As String

        ' TOP sets the page size: with AnzeigeMax = 50, each call returns up to 50 headers.
        sSQL = "SELECT TOP " & objSettingsPersoenlich.AnzeigeMax.ToString & " "
        sSQL &= "ArchivHeader.ID, ArchivHeader.Betreff, ArchivHeader.Bemerkung, ArchivHeader.DokumentTyp, ArchivHeader.StrukturFix, ArchivHeader.HVorgangsArt, ArchivHeader.HVorgangsNr, ArchivHeader.HAdrNrGes1, ArchivHeader.HAdrNrGes2, ArchivHeader.HAdrNrGes3, ArchivHeader.HBezugsArt1, ArchivHeader.HBezugsNr1, ArchivHeader.HBezugsArt2, ArchivHeader.HBezugsNr2, ArchivHeader.Kategorie, ArchivHeader.Benutzerfeld1, ArchivHeader.Benutzerfeld2, ArchivHeader.Benutzerfeld3, ArchivHeader.Benutzerfeld4, ArchivHeader.Benutzerfeld5, ArchivHeader.Privat, ArchivHeader.ManuellArchiviert, ArchivHeader.Geloescht, ArchivHeader.GeaendertVon, ArchivHeader.GeaendertAm, ArchivHeader.ErstelltVon, ArchivHeader.ErstelltAm, "
        ' The file count comes from a correlated subquery rather than COUNT over the joined rows,
        ' because the joins to revisions and relations repeat each header row; the MAX aggregates
        ' collapse those repeats to one value per header.
        sSQL &= "(SELECT COUNT(*) FROM ArchivFiles AS AF WHERE AF.fkArchivHeader = ArchivHeader.ID) AS AnzArchivFiles, MAX(ArchivFilesRevision.Revision) AS MaxArchivFilesRevision, MAX(ArchivFilesRevision.Dateiendung) AS ArchivFileRevisionDateiendung, MAX(ArchivVerzeichnisLink.fkArchivVerzeichnis) AS ArchivVerzeichnisLinkID "
        sSQL &= "FROM (((ArchivHeader LEFT JOIN ArchivFiles ON ArchivHeader.ID = ArchivFiles.fkArchivHeader) LEFT JOIN ArchivFilesRevision ON ArchivFiles.ID = ArchivFilesRevision.fkArchivFiles) LEFT JOIN ArchivRelations ON ArchivHeader.ID = ArchivRelations.fkArchivHeader) "
        ' Left joins keep headers that have no files, revisions, relations or directory links; the
        ' WHERE that follows keeps only headers for which no ArchivVerzeichnisLink row matched.
        sSQL &= "LEFT JOIN ArchivVerzeichnisLink ON ArchivHeader.ID = ArchivVerzeichnisLink.fkArchivHeader "

        'Kein Pfad zugeordnet
        sSQL &= "WHERE (ArchivVerzeichnisLink.ID Is Null) "

        ' Deleted entries are dropped by default; passing True lists deleted and non-deleted
        ' headers together.
        If bMitGeloescht = False Then
            sSQL &= "and (ArchivHeader.Geloescht = 0) "
        End If

        ' Headers with a negative StrukturFix are never listed, neither here nor in the paging
        ' subquery.
        sSQL &= "AND (ArchivHeader.StrukturFix >= 0) "

        'Filter
        If Not oAnzeigeFilter Is Nothing Then
            Dim lBezugsartFilter As Long = -9999
            ' The enum is converted to its numeric code so it can be written straight into the SQL
            ' text.
            lBezugsartFilter = CType(oAnzeigeFilter.Bezugsart, Long)
            Dim sBezugsNrFilter As String = ""
            ' Doubling single quotes keeps a number such as AB'12 inside its SQL string literal.
            ' BezugsNr must not be Nothing, since Replace and Length are called on it without a
            ' check.
            Dim sBezugsNr As String = oAnzeigeFilter.BezugsNr.Replace("'", "''")
            ' A reference number of type 1 that ends in a dot requests a prefix search on the main
            ' process number instead of an exact match.
            If (lBezugsartFilter = 1) And
                (oAnzeigeFilter.BezugsNr.Length > 0 AndAlso
                oAnzeigeFilter.BezugsNr.Substring(oAnzeigeFilter.BezugsNr.Length - 1, 1) = ".") Then

                ' Example: "4711." becomes "4711" and the condition reads HVorgangsNr like
                ' '4711%', which matches 4711, 47110 and 4711.3. Only HVorgangsNr gets the prefix
                ' form; the other reference columns still compare against the full text, dot
                ' included.
                Dim sFilter As String = oAnzeigeFilter.BezugsNr.Substring(0, oAnzeigeFilter.BezugsNr.Length - 1)
                sBezugsNrFilter = " like '" & sFilter.Replace("'", "''") & "%"
            Else
                ' The closing quote is omitted here because the condition line below appends "'))"
                ' after both the LIKE form and the equals form.
                sBezugsNrFilter = " ='" & sBezugsNr
            End If

            ' An entry matches when the reference type and number appear as its main process, as
            ' either of its two header references, or in any of its ArchivRelations rows. A header
            ' with several matching relations still yields one row after GROUP BY.
            sSQL &= "AND (((ArchivHeader.HVorgangsArt = " & lBezugsartFilter.ToString & ") AND ( ArchivHeader.HVorgangsNr" & sBezugsNrFilter & "')) OR ((ArchivHeader.HBezugsArt1 = " & lBezugsartFilter.ToString & ") AND (ArchivHeader.HBezugsNr1='" & sBezugsNr & "')) OR ((ArchivHeader.HBezugsArt2 = " & lBezugsartFilter.ToString & ") AND (ArchivHeader.HBezugsNr2='" & sBezugsNr & "')) OR ((ArchivRelations.BezugsArt = " & lBezugsartFilter.ToString & ") AND (ArchivRelations.BezugsNr='" & sBezugsNr & "')) "
            ' For address references, the number is also compared against the three address number
            ' columns, with no type check on those columns.
            If oAnzeigeFilter.Bezugsart = clsEnums.enuBezugsArt._04_Adresse Then
                sSQL &= "OR (ArchivHeader.HAdrNrGes1 = '" & sBezugsNr & "') OR (ArchivHeader.HAdrNrGes2 = '" & sBezugsNr & "') OR (ArchivHeader.HAdrNrGes3 = '" & sBezugsNr & "') "
            End If
            ' Closes the parenthesis opened before the first OR group, so the alternatives stay
            ' ANDed with the earlier conditions.
            sSQL &= ") "
        End If

        ' Example: page 3 with AnzeigeMax 50 excludes the first 100 header IDs in the same sort
        ' order, so the outer TOP 50 returns entries 101 to 150.
        If iPageNr > 1 Then

            sSQL &= "AND ArchivHeader.ID NOT IN ("
            ' The subquery returns only IDs, so it joins only relations and directory links, which
            ' its WHERE conditions need.
            sSQL &= "SELECT TOP " & ((iPageNr - 1) * objSettingsPersoenlich.AnzeigeMax).ToString & " ArchivHeader.ID FROM (ArchivHeader LEFT JOIN ArchivRelations ON ArchivHeader.ID = ArchivRelations.fkArchivHeader) "
            sSQL &= "LEFT JOIN ArchivVerzeichnisLink ON ArchivHeader.ID = ArchivVerzeichnisLink.fkArchivHeader "

            'Kein Pfad zugeordnet
            sSQL &= "WHERE (ArchivVerzeichnisLink.ID Is Null) "

            If bMitGeloescht = False Then
                sSQL &= "AND (ArchivHeader.Geloescht = 0) "
            End If

            sSQL &= "AND (ArchivHeader.StrukturFix >= 0) "

            sSQL &= "AND ((ArchivHeader.HVorgangsArt NOT BETWEEN -100 AND -999) AND (ArchivHeader.HBezugsArt1 NOT BETWEEN -100 AND -999) AND (ArchivHeader.HBezugsArt2 NOT BETWEEN -100 AND -999) AND ((ArchivRelations.BezugsArt Is Null) OR (ArchivRelations.BezugsArt NOT BETWEEN -100 AND -999))) "

            'Filter
            If Not oAnzeigeFilter Is Nothing Then
                ' Repeats the outer filter so the skipped IDs come from the same result set as the
                ' page being read. If the two filters diverged, pages could overlap or leave
                ' entries out.
                Dim lBezugsartFilter As Long = -9999
                lBezugsartFilter = CType(oAnzeigeFilter.Bezugsart, Long)
                Dim sBezugsNrFilter As String = ""
                Dim sBezugsNr As String = oAnzeigeFilter.BezugsNr.Replace("'", "''")
                If (lBezugsartFilter = 1) And
                    (oAnzeigeFilter.BezugsNr.Length > 0 AndAlso
                    oAnzeigeFilter.BezugsNr.Substring(oAnzeigeFilter.BezugsNr.Length - 1, 1) = ".") Then

                    Dim sFilter As String = oAnzeigeFilter.BezugsNr.Substring(0, oAnzeigeFilter.BezugsNr.Length - 1)
                    sBezugsNrFilter = " like '" & sFilter.Replace("'", "''") & "%"
                Else
                    sBezugsNrFilter = " ='" & sBezugsNr
                End If

                sSQL &= "AND (((ArchivHeader.HVorgangsArt = " & lBezugsartFilter.ToString & ") AND ( ArchivHeader.HVorgangsNr" & sBezugsNrFilter & "')) OR ((ArchivHeader.HBezugsArt1 = " & lBezugsartFilter.ToString & ") AND (ArchivHeader.HBezugsNr1='" & sBezugsNr & "')) OR ((ArchivHeader.HBezugsArt2 = " & lBezugsartFilter.ToString & ") AND (ArchivHeader.HBezugsNr2='" & sBezugsNr & "')) OR ((ArchivRelations.BezugsArt = " & lBezugsartFilter.ToString & ") AND (ArchivRelations.BezugsNr='" & sBezugsNr & "')) "
                If oAnzeigeFilter.Bezugsart = clsEnums.enuBezugsArt._04_Adresse Then
                    sSQL &= "OR (ArchivHeader.HAdrNrGes1 = '" & sBezugsNr & "') OR (ArchivHeader.HAdrNrGes2 = '" & sBezugsNr & "') OR (ArchivHeader.HAdrNrGes3 = '" & sBezugsNr & "') "
                End If
                sSQL &= ")"
            End If

            ' Grouping by ID gives one row per header, so TOP counts headers rather than joined
            ' relation rows.
            sSQL &= " GROUP BY ArchivHeader.ID, ArchivHeader.Betreff, ArchivHeader.DokumentTyp, ArchivHeader.HVorgangsArt, ArchivHeader.HVorgangsNr "
            ' This ORDER BY must match the outer one below; otherwise the subquery's TOP would
            ' exclude a different set of IDs than those shown on earlier pages.
            sSQL &= "ORDER BY "
            Select Case objSettingsPersoenlich.Sortierung1
                Case 0
                    sSQL &= "ArchivHeader.ID "
                    If objSettingsPersoenlich.Sortierung1Art = 0 Then
                        sSQL &= "DESC"
                    ElseIf objSettingsPersoenlich.Sortierung1Art = 1 Then
                        sSQL &= "ASC"
                    End If
                Case 1
                    sSQL &= "ArchivHeader.Betreff "
                    If objSettingsPersoenlich.Sortierung1Art = 0 Then
                        sSQL &= "DESC"
                    ElseIf objSettingsPersoenlich.Sortierung1Art = 1 Then
                        sSQL &= "ASC"
                    End If
                Case 2
                    sSQL &= "ArchivHeader.DokumentTyp "
                    If objSettingsPersoenlich.Sortierung1Art = 0 Then
                        sSQL &= "DESC"
                    ElseIf objSettingsPersoenlich.Sortierung1Art = 1 Then
                        sSQL &= "ASC"
                    End If
                Case 3
                    sSQL &= "ArchivHeader.HVorgangsArt ASC"
                    sSQL &= ", ArchivHeader.HVorgangsNr "
                    If objSettingsPersoenlich.Sortierung1Art = 0 Then
                        sSQL &= "DESC"
                    ElseIf objSettingsPersoenlich.Sortierung1Art = 1 Then
                        sSQL &= "ASC"
                    End If
            End Select
            ' Same secondary-sort rules as the outer query: Sortierung2Art 2 turns the secondary
            ' key off.
            If objSettingsPersoenlich.Sortierung2Art <> 2 Then
                If objSettingsPersoenlich.Sortierung2 <> objSettingsPersoenlich.Sortierung1 Then
                    Select Case objSettingsPersoenlich.Sortierung2
                        Case 0
                            sSQL &= ", ArchivHeader.ID "
                            If objSettingsPersoenlich.Sortierung2Art = 0 Then
                                sSQL &= "DESC"
                            ElseIf objSettingsPersoenlich.Sortierung2Art = 1 Then
                                sSQL &= "ASC"
                            End If
                        Case 1
                            sSQL &= ", ArchivHeader.Betreff "
                            If objSettingsPersoenlich.Sortierung2Art = 0 Then
                                sSQL &= "DESC"
                            ElseIf objSettingsPersoenlich.Sortierung2Art = 1 Then
                                sSQL &= "ASC"
                            End If
                        Case 2
                            sSQL &= ", ArchivHeader.DokumentTyp "
                            If objSettingsPersoenlich.Sortierung2Art = 0 Then
                                sSQL &= "DESC"
                            ElseIf objSettingsPersoenlich.Sortierung2Art = 1 Then
                                sSQL &= "ASC"
                            End If
                        Case 3
                            sSQL &= ", ArchivHeader.HVorgangsArt ASC"
                            sSQL &= ", ArchivHeader.HVorgangsNr "
                            If objSettingsPersoenlich.Sortierung2Art = 0 Then
                                sSQL &= "DESC"
                            ElseIf objSettingsPersoenlich.Sortierung2Art = 1 Then
                                sSQL &= "ASC"
                            End If
                    End Select
                End If
            End If

            ' Closes the NOT IN list opened for paging.
            sSQL &= ") "
        End If

        ' Every plain ArchivHeader column in the SELECT list must appear here, because the same
        ' query also uses MAX aggregates.
        sSQL &= "GROUP BY ArchivHeader.ID, ArchivHeader.Betreff, ArchivHeader.Bemerkung, ArchivHeader.DokumentTyp, ArchivHeader.StrukturFix, ArchivHeader.HVorgangsArt, ArchivHeader.HVorgangsNr, ArchivHeader.HAdrNrGes1, ArchivHeader.HAdrNrGes2, ArchivHeader.HAdrNrGes3, ArchivHeader.HBezugsArt1, ArchivHeader.HBezugsNr1, ArchivHeader.HBezugsArt2, ArchivHeader.HBezugsNr2, ArchivHeader.Kategorie, ArchivHeader.Benutzerfeld1, ArchivHeader.Benutzerfeld2, ArchivHeader.Benutzerfeld3, ArchivHeader.Benutzerfeld4, ArchivHeader.Benutzerfeld5, ArchivHeader.Privat, ArchivHeader.ManuellArchiviert, ArchivHeader.Geloescht, ArchivHeader.GeaendertVon, ArchivHeader.GeaendertAm, ArchivHeader.ErstelltVon, ArchivHeader.ErstelltAm "

        sSQL &= "ORDER BY "
        ' Sortierung1 chooses the primary key: 0 ID, 1 Betreff, 2 DokumentTyp, 3 process type
        ' ascending and then process number. Only values 0 to 3 append a key. Sortierung1Art 0
        ' adds DESC, 1 adds ASC, and any other value adds no keyword, which leaves the database's
        ' default ascending order.
        Select Case objSettingsPersoenlich.Sortierung1
            Case 0
                sSQL &= "ArchivHeader.ID "
                If objSettingsPersoenlich.Sortierung1Art = 0 Then
                    sSQL &= "DESC"
                ElseIf objSettingsPersoenlich.Sortierung1Art = 1 Then
                    sSQL &= "ASC"
                End If
            Case 1
                sSQL &= "ArchivHeader.Betreff "
                If objSettingsPersoenlich.Sortierung1Art = 0 Then
                    sSQL &= "DESC"
                ElseIf objSettingsPersoenlich.Sortierung1Art = 1 Then
                    sSQL &= "ASC"
                End If
            Case 2
                sSQL &= "ArchivHeader.DokumentTyp "
                If objSettingsPersoenlich.Sortierung1Art = 0 Then
                    sSQL &= "DESC"
                ElseIf objSettingsPersoenlich.Sortierung1Art = 1 Then
                    sSQL &= "ASC"
                End If
            Case 3
                sSQL &= "ArchivHeader.HVorgangsArt ASC"
                sSQL &= ", ArchivHeader.HVorgangsNr "
                If objSettingsPersoenlich.Sortierung1Art = 0 Then
                    sSQL &= "DESC"
                ElseIf objSettingsPersoenlich.Sortierung1Art = 1 Then
                    sSQL &= "ASC"
                End If
        End Select
        ' The secondary key is appended after a comma using the same codes as Sortierung1. It is
        ' skipped when Sortierung2Art is 2 or when it names the same key as the primary sort, so
        ' no column is listed twice.
        If objSettingsPersoenlich.Sortierung2Art <> 2 Then
            If objSettingsPersoenlich.Sortierung2 <> objSettingsPersoenlich.Sortierung1 Then
                Select Case objSettingsPersoenlich.Sortierung2
                    Case 0
                        sSQL &= ", ArchivHeader.ID "
                        If objSettingsPersoenlich.Sortierung2Art = 0 Then
                            sSQL &= "DESC"
                        ElseIf objSettingsPersoenlich.Sortierung2Art = 1 Then
                            sSQL &= "ASC"
                        End If
                    Case 1
                        sSQL &= ", ArchivHeader.Betreff "
                        If objSettingsPersoenlich.Sortierung2Art = 0 Then
                            sSQL &= "DESC"
                        ElseIf objSettingsPersoenlich.Sortierung2Art = 1 Then
                            sSQL &= "ASC"
                        End If
                    Case 2
                        sSQL &= ", ArchivHeader.DokumentTyp "
                        If objSettingsPersoenlich.Sortierung2Art = 0 Then
                            sSQL &= "DESC"
                        ElseIf objSettingsPersoenlich.Sortierung2Art = 1 Then
                            sSQL &= "ASC"
                        End If
                    Case 3
                        sSQL &= ", ArchivHeader.HVorgangsArt ASC"
                        sSQL &= ", ArchivHeader.HVorgangsNr "
                        If objSettingsPersoenlich.Sortierung2Art = 0 Then
                            sSQL &= "DESC"
                        ElseIf objSettingsPersoenlich.Sortierung2Art = 1 Then
                            sSQL &= "ASC"
                        End If
                End Select
            End If
        End If

        ' bIsFirstItem is always True here and is passed on unchanged together with the finished
        ' SQL.
        lLst_objArchivItems = getArchivItemsList(sSQL, bIsFirstItem)

        getArchivItemsListSonstige = lLst_objArchivItems

    End Function
    Public Function getArchivItemsListSonstige(ByVal oAnzeigeFilter As clsInitAnzeigefilter,
                                               ByVal iPageNr As Integer) As List(Of clsArchivItem)

        ' Hides deleted entries by passing False for bMitGeloescht.
        getArchivItemsListSonstige = getArchivItemsListSonstige(oAnzeigeFilter, iPageNr, False)

    End Function

#End Region

End Class
