' Builds SQL text that reads archive document headers together with their file count, highest file
' revision, file extension and directory link, then passes each finished statement with a flag to
' the getArchivItemsList overload that takes SQL text. Three entry points choose rows in different
' ways: by reference filter, directory and page number; by an explicit list of header IDs; and by
' the references held in new-record information. The first two take their sort order from the
' personal settings in objSettingsPersoenlich, and the first also takes its page size AnzeigeMax
' from there. Each outer query groups on every selected header column, so the MAX aggregates over
' the joined file, revision and link rows yield one row per header.
Imports ALVEDOR.Common.bnNETBasis
Imports ALVEDOR.Common.bnNETBasis.clsBnNETInit

Imports com.lucene.api

Imports bnNETLizenz.Contracts
Imports bnNETLizenzierung
Imports System.Management
Imports BenVerwSrv
Imports bnNETAdrSrv.bnNETAdrSrv
Imports ICSharpCode.SharpZipLib.Zip
Imports Utils.clsMsg


Partial Public Class clsbnNETArchivSrv : Implements IBnInit
    ''' <summary>
    ''' Liefert die Liste der vorhandenen ArchivItems
    ''' </summary>
    ''' <param name="oAnzeigeFilter">Der Anzeigefilter</param>
    ''' <param name="sVerzeichnisId">Id des Verzeichnisses</param>
    ''' <returns>Liste der ArchivItems</returns>
    Public Function getArchivItemsList(oAnzeigeFilter As clsInitAnzeigefilter,
                                       sVerzeichnisId As String, iPageNr As Integer, bMitGeloescht As Boolean) As List(Of clsArchivItem)
        ' Passed unchanged to the SQL overload at the end; nothing in this method reads or changes
        ' it.
        Dim bDummy As Boolean = True
        Dim iVerzeichnisID As Integer = 0

        ' TryParse leaves 0 when the text is not an integer. A value of 0 means no directory
        ' restriction is added further down.
        Integer.TryParse(sVerzeichnisId, iVerzeichnisID)

        ' AnzeigeMax is the page size. Every call returns at most this many headers, and the
        ' paging block below skips whole multiples of it.
        Dim sSQL As String = "SELECT TOP " & Me.objSettingsPersoenlich.AnzeigeMax.ToString & " "
        sSQL &= "ArchivHeader.ID, ArchivHeader.Betreff, ArchivHeader.Bemerkung, ArchivHeader.DokumentTyp, ArchivHeader.StrukturFix, ArchivHeader.HVorgangsArt, ArchivHeader.HVorgangsNr, ArchivHeader.HAdrNrGes1, ArchivHeader.HAdrNrGes2, ArchivHeader.HAdrNrGes3, ArchivHeader.HBezugsArt1, ArchivHeader.HBezugsNr1, ArchivHeader.HBezugsArt2, ArchivHeader.HBezugsNr2, ArchivHeader.Kategorie, ArchivHeader.Benutzerfeld1, ArchivHeader.Benutzerfeld2, ArchivHeader.Benutzerfeld3, ArchivHeader.Benutzerfeld4, ArchivHeader.Benutzerfeld5, ArchivHeader.Privat, ArchivHeader.ManuellArchiviert, ArchivHeader.Geloescht, ArchivHeader.GeaendertVon, ArchivHeader.GeaendertAm, ArchivHeader.ErstelltVon, ArchivHeader.ErstelltAm, "
        ' The file count uses a correlated subquery rather than COUNT over the joins. A header
        ' with several revisions or relations appears in several joined rows, which would inflate
        ' a plain COUNT.
        sSQL &= "(SELECT COUNT(*) FROM ArchivFiles AS AF WHERE AF.fkArchivHeader = ArchivHeader.ID) AS AnzArchivFiles, MAX(ArchivFilesRevision.Revision) AS MaxArchivFilesRevision, MAX(ArchivFilesRevision.Dateiendung) AS ArchivFileRevisionDateiendung "
        ' A positive id selects a real directory. The link table is then joined, and its largest
        ' linked directory id is returned per header.
        If CDbl(sVerzeichnisId) > 0 Then
            sSQL &= ", MAX(ArchivVerzeichnisLink.fkArchivVerzeichnis) AS ArchivVerzeichnisLinkID "
        Else
            ' For 0 or a negative id, the id text itself becomes the column value. For example,
            ' "-3" yields -3 AS ArchivVerzeichnisLinkID on every row.
            sSQL &= ", " & sVerzeichnisId & " AS ArchivVerzeichnisLinkID "
        End If
        ' LEFT JOINs keep documents with no files or relations. For them AnzArchivFiles
        ' is 0 and the MAX columns are null.
        sSQL &= "FROM (((ArchivHeader LEFT JOIN ArchivFiles ON ArchivHeader.ID = ArchivFiles.fkArchivHeader) LEFT JOIN ArchivFilesRevision ON ArchivFiles.ID = ArchivFilesRevision.fkArchivFiles) LEFT JOIN ArchivRelations ON ArchivHeader.ID = ArchivRelations.fkArchivHeader) "
        ' INNER JOIN on purpose, so that with a positive id only headers that have at least one
        ' directory link survive.
        If CDbl(sVerzeichnisId) > 0 Then
            sSQL &= "INNER JOIN ArchivVerzeichnisLink ON ArchivHeader.ID = ArchivVerzeichnisLink.fkArchivHeader "
        End If
        ' The always-true 0=0 lets every later condition start with AND, whatever this flag is.
        If bMitGeloescht = True Then
            sSQL &= "WHERE (0= 0) "
        Else
            sSQL &= "WHERE (ArchivHeader.Geloescht = 0) "
        End If
        If Not oAnzeigeFilter Is Nothing Then
            Dim lBezugsart As Long = -9999
            ' The enum is turned into a number so it can be written into the SQL text next to each
            ' reference-type column.
            lBezugsart = CLng(oAnzeigeFilter.Bezugsart)

            'Falls Bezugsnummer eine Vorgangsnummer ist, die als abgeschneidete Vorgangsnummer angegeben ist
            Dim sVorgangsNrLikeValue As String = ""
            Dim sVorgangsNr As String = ""
            ' Doubling single quotes keeps a quote inside the number part of the quoted SQL
            ' literal.
            Dim sBezugsNr As String = oAnzeigeFilter.BezugsNr.Replace("'", "''")
            ' A trailing dot on a reference number of type 1 marks a shortened process number. For
            ' example, "4711." becomes HVorgangsNr like '4711%' and matches every number starting
            ' with 4711. Any other input uses an exact comparison.
            If (lBezugsart = 1) And (oAnzeigeFilter.BezugsNr.Length > 0 AndAlso oAnzeigeFilter.BezugsNr.Substring(oAnzeigeFilter.BezugsNr.Length - 1, 1) = ".") Then

                sVorgangsNr = sBezugsNr.Substring(0, sBezugsNr.Length - 1)
                sVorgangsNrLikeValue = " like '" & sVorgangsNr & "%"
            Else
                ' The literal is left unclosed here. The "')" appended on the next condition line
                ' closes both this variant and the LIKE pattern.
                sVorgangsNrLikeValue = " ='" & sBezugsNr
            End If

            ' A header matches if the number appears as its process number, in either of its two
            ' reference slots, or in any joined ArchivRelations row, each time with the same
            ' reference type. Only the process number uses the shortened-number LIKE. The
            ' reference slots compare the escaped text exactly, trailing dot included.
            sSQL &= "AND (((ArchivHeader.HVorgangsArt = " & lBezugsart.ToString & ") AND ( ArchivHeader.HVorgangsNr" & sVorgangsNrLikeValue & "')) OR ((ArchivHeader.HBezugsArt1 = " & lBezugsart.ToString & ") AND (ArchivHeader.HBezugsNr1='" & sBezugsNr & "')) OR ((ArchivHeader.HBezugsArt2 = " & lBezugsart.ToString & ") AND (ArchivHeader.HBezugsNr2='" & sBezugsNr & "')) OR ((ArchivRelations.BezugsArt = " & lBezugsart.ToString & ") AND (ArchivRelations.BezugsNr='" & sBezugsNr & "')) "
            ' For address references, the three address number columns are also accepted. They are
            ' compared without any type column.
            If oAnzeigeFilter.Bezugsart = clsEnums.enuBezugsArt._04_Adresse Then
                sSQL &= "OR (ArchivHeader.HAdrNrGes1 = '" & sBezugsNr & "') OR (ArchivHeader.HAdrNrGes2 = '" & sBezugsNr & "') OR (ArchivHeader.HAdrNrGes3 = '" & sBezugsNr & "') "
            End If
            ' Closes the parenthesis opened before the first OR alternative, so the OR chain stays
            ' inside one AND condition.
            sSQL &= ") "
        End If
        ' Positive ids filter on the joined link table. Negative ids are compared with StrukturFix
        ' instead. An id of 0 adds nothing, so all directories are searched.
        If iVerzeichnisID > 0 Then
            sSQL &= "AND ArchivVerzeichnisLink.fkArchivVerzeichnis = " & sVerzeichnisId & " "
        ElseIf iVerzeichnisID < 0 Then
            sSQL &= "AND ArchivHeader.StrukturFix = " & sVerzeichnisId & " "
        End If

        ' Paging excludes the ids shown on earlier pages. With AnzeigeMax 50 and iPageNr 3, the
        ' subquery picks the first 100 ids in the same order, and the outer TOP 50 returns rows
        ' 101 to 150. Page 1 or lower adds no exclusion.
        If iPageNr > 1 Then
            sSQL &= "AND ArchivHeader.ID NOT IN ("
            ' The subquery repeats the outer filters, directory joins and ordering, so that the
            ' skipped ids are exactly the rows the earlier pages returned. It joins only
            ' ArchivRelations because only the reference filter needs that table.
            sSQL &= "SELECT TOP " & ((iPageNr - 1) * Me.objSettingsPersoenlich.AnzeigeMax).ToString & " ArchivHeader.ID FROM (ArchivHeader LEFT JOIN ArchivRelations ON ArchivHeader.ID = ArchivRelations.fkArchivHeader) "
            If CDbl(sVerzeichnisId) > 0 Then
                sSQL &= "INNER JOIN ArchivVerzeichnisLink ON ArchivHeader.ID = ArchivVerzeichnisLink.fkArchivHeader "
            End If
            If bMitGeloescht = True Then
                sSQL &= "WHERE (0=0) "
            Else
                sSQL &= "WHERE (ArchivHeader.Geloescht = 0) "
            End If
            If Not oAnzeigeFilter Is Nothing Then
                Dim lBezugsart As Long = -9999
                lBezugsart = CLng(oAnzeigeFilter.Bezugsart)

                'Falls Bezugsnummer eine Vorgangsnummer ist, die als abgeschneidete Vorgangsnummer angegeben ist
                Dim sVorgangsNrLikeValue As String = ""
                Dim sVorgangsNr As String = ""
                Dim sBezugsNr As String = oAnzeigeFilter.BezugsNr.Replace("'", "''")
                If (lBezugsart = 1) And (oAnzeigeFilter.BezugsNr.Length > 0 AndAlso oAnzeigeFilter.BezugsNr.Substring(oAnzeigeFilter.BezugsNr.Length - 1, 1) = ".") Then

                    sVorgangsNr = sBezugsNr.Substring(0, sBezugsNr.Length - 1)
                    sVorgangsNrLikeValue = " like '" & sVorgangsNr & "%"
                Else
                    sVorgangsNrLikeValue = " ='" & sBezugsNr
                End If

                sSQL &= "AND (((ArchivHeader.HVorgangsArt = " & lBezugsart.ToString & ") AND ( ArchivHeader.HVorgangsNr" & sVorgangsNrLikeValue & "')) OR ((ArchivHeader.HBezugsArt1 = " & lBezugsart.ToString & ") AND (ArchivHeader.HBezugsNr1='" & sBezugsNr & "')) OR ((ArchivHeader.HBezugsArt2 = " & lBezugsart.ToString & ") AND (ArchivHeader.HBezugsNr2='" & sBezugsNr & "')) OR ((ArchivRelations.BezugsArt = " & lBezugsart.ToString & ") AND (ArchivRelations.BezugsNr='" & sBezugsNr & "')) "
                If oAnzeigeFilter.Bezugsart = clsEnums.enuBezugsArt._04_Adresse Then
                    sSQL &= "OR (ArchivHeader.HAdrNrGes1 = '" & sBezugsNr & "') OR (ArchivHeader.HAdrNrGes2 = '" & sBezugsNr & "') OR (ArchivHeader.HAdrNrGes3 = '" & sBezugsNr & "') "
                End If
                sSQL &= ") "
            End If
            ' Same directory condition as the outer query; both must agree, or pages would overlap
            ' or leave gaps.
            If iVerzeichnisID > 0 Then
                sSQL &= "AND ArchivVerzeichnisLink.fkArchivVerzeichnis = " & sVerzeichnisId & " "
            ElseIf iVerzeichnisID < 0 Then
                sSQL &= "AND ArchivHeader.StrukturFix = " & sVerzeichnisId & " "
            End If

            ' Grouping by ID collapses the duplicate rows created by the relations join, so TOP
            ' counts headers rather than joined rows.
            sSQL &= "GROUP BY ArchivHeader.ID "

            ' Sort columns must also appear in the GROUP BY before they can be used in ORDER BY.
            ' The secondary sort column is therefore added here first, and the primary one is
            ' added together with the ORDER BY below. Art value 2 means no secondary sort, and a
            ' secondary sort equal to the primary one is skipped.
            If Me.objSettingsPersoenlich.Sortierung2Art <> 2 Then
                If Me.objSettingsPersoenlich.Sortierung2 <> Me.objSettingsPersoenlich.Sortierung1 Then
                    Select Case Me.objSettingsPersoenlich.Sortierung2
                        Case 0
                            sSQL &= ", ArchivHeader.ID "
                        Case 1
                            sSQL &= ", ArchivHeader.Betreff "
                        Case 2
                            sSQL &= ", ArchivHeader.DokumentTyp "
                        Case 3
                            sSQL &= ", ArchivHeader.HVorgangsArt"
                            sSQL &= ", ArchivHeader.HVorgangsNr "
                    End Select
                End If
            End If

            ' Records whether the primary sort matched one of the known codes 0 to 3 and so
            ' already opened the ORDER BY clause.
            Dim bReturn As Boolean = False
            ' Primary sort codes: 0 id, 1 subject, 2 document type, 3 process type plus process
            ' number. Art 0 writes DESC, Art 1 writes ASC, and any other Art writes no direction
            ' keyword.
            Select Case Me.objSettingsPersoenlich.Sortierung1
                Case 0
                    bReturn = True
                    sSQL &= ",ArchivHeader.ID  ORDER BY ArchivHeader.ID "
                    If Me.objSettingsPersoenlich.Sortierung1Art = 0 Then
                        sSQL &= "DESC"
                    ElseIf Me.objSettingsPersoenlich.Sortierung1Art = 1 Then
                        sSQL &= "ASC"
                    End If
                Case 1
                    bReturn = True
                    sSQL &= ",ArchivHeader.Betreff ORDER BY ArchivHeader.Betreff "
                    If Me.objSettingsPersoenlich.Sortierung1Art = 0 Then
                        sSQL &= "DESC"
                    ElseIf Me.objSettingsPersoenlich.Sortierung1Art = 1 Then
                        sSQL &= "ASC"
                    End If
                Case 2
                    bReturn = True
                    sSQL &= ",ArchivHeader.DokumentTyp  ORDER BY ArchivHeader.DokumentTyp "
                    If Me.objSettingsPersoenlich.Sortierung1Art = 0 Then
                        sSQL &= "DESC"
                    ElseIf Me.objSettingsPersoenlich.Sortierung1Art = 1 Then
                        sSQL &= "ASC"
                    End If
                Case 3
                    bReturn = True
                    ' For code 3 the process type is always ascending. The chosen direction
                    ' applies only to the process number.
                    sSQL &= ",ArchivHeader.HVorgangsArt,ArchivHeader.HVorgangsNr  ORDER BY ArchivHeader.HVorgangsArt ASC"
                    sSQL &= ", ArchivHeader.HVorgangsNr "
                    If Me.objSettingsPersoenlich.Sortierung1Art = 0 Then
                        sSQL &= "DESC"
                    ElseIf Me.objSettingsPersoenlich.Sortierung1Art = 1 Then
                        sSQL &= "ASC"
                    End If
            End Select

            ' Appends the secondary sort with its own direction, under the same two conditions
            ' used when its column was added to the GROUP BY above.
            If Me.objSettingsPersoenlich.Sortierung2Art <> 2 Then
                If Me.objSettingsPersoenlich.Sortierung2 <> Me.objSettingsPersoenlich.Sortierung1 Then
                    If Not bReturn Then
                        sSQL &= " Order by "
                    End If
                    Select Case Me.objSettingsPersoenlich.Sortierung2
                        Case 0
                            sSQL &= ", ArchivHeader.ID "
                            If Me.objSettingsPersoenlich.Sortierung2Art = 0 Then
                                sSQL &= "DESC"
                            ElseIf Me.objSettingsPersoenlich.Sortierung2Art = 1 Then
                                sSQL &= "ASC"
                            End If
                        Case 1
                            sSQL &= ", ArchivHeader.Betreff "
                            If Me.objSettingsPersoenlich.Sortierung2Art = 0 Then
                                sSQL &= "DESC"
                            ElseIf Me.objSettingsPersoenlich.Sortierung2Art = 1 Then
                                sSQL &= "ASC"
                            End If
                        Case 2
                            sSQL &= ", ArchivHeader.DokumentTyp "
                            If Me.objSettingsPersoenlich.Sortierung2Art = 0 Then
                                sSQL &= "DESC"
                            ElseIf Me.objSettingsPersoenlich.Sortierung2Art = 1 Then
                                sSQL &= "ASC"
                            End If
                        Case 3
                            sSQL &= ", ArchivHeader.HVorgangsArt ASC"
                            sSQL &= ", ArchivHeader.HVorgangsNr "
                            If Me.objSettingsPersoenlich.Sortierung2Art = 0 Then
                                sSQL &= "DESC"
                            ElseIf Me.objSettingsPersoenlich.Sortierung2Art = 1 Then
                                sSQL &= "ASC"
                            End If
                    End Select
                End If
            End If
            ' Closes the NOT IN subquery opened at the start of the paging block.
            sSQL &= ") "
        End If
        ' Every plain header column must be listed here because the select also contains MAX
        ' aggregates. Adding a selected header column without listing it here would make the
        ' statement invalid.
        sSQL &= "GROUP BY ArchivHeader.ID, ArchivHeader.Betreff, ArchivHeader.Bemerkung, ArchivHeader.DokumentTyp, ArchivHeader.StrukturFix, ArchivHeader.HVorgangsArt, ArchivHeader.HVorgangsNr, ArchivHeader.HAdrNrGes1, ArchivHeader.HAdrNrGes2, ArchivHeader.HAdrNrGes3, ArchivHeader.HBezugsArt1, ArchivHeader.HBezugsNr1, ArchivHeader.HBezugsArt2, ArchivHeader.HBezugsNr2, ArchivHeader.Kategorie, ArchivHeader.Benutzerfeld1, ArchivHeader.Benutzerfeld2, ArchivHeader.Benutzerfeld3, ArchivHeader.Benutzerfeld4, ArchivHeader.Benutzerfeld5, ArchivHeader.Privat, ArchivHeader.ManuellArchiviert, ArchivHeader.Geloescht, ArchivHeader.GeaendertVon, ArchivHeader.GeaendertAm, ArchivHeader.ErstelltVon, ArchivHeader.ErstelltAm "
        ' Same primary and secondary ordering as in the paging subquery. The two must match so
        ' that page boundaries stay stable.
        sSQL &= "ORDER BY "
        Select Case Me.objSettingsPersoenlich.Sortierung1
            Case 0
                sSQL &= "ArchivHeader.ID "
                If Me.objSettingsPersoenlich.Sortierung1Art = 0 Then
                    sSQL &= "DESC"
                ElseIf Me.objSettingsPersoenlich.Sortierung1Art = 1 Then
                    sSQL &= "ASC"
                End If
            Case 1
                sSQL &= "ArchivHeader.Betreff "
                If Me.objSettingsPersoenlich.Sortierung1Art = 0 Then
                    sSQL &= "DESC"
                ElseIf Me.objSettingsPersoenlich.Sortierung1Art = 1 Then
                    sSQL &= "ASC"
                End If
            Case 2
                sSQL &= "ArchivHeader.DokumentTyp "
                If Me.objSettingsPersoenlich.Sortierung1Art = 0 Then
                    sSQL &= "DESC"
                ElseIf Me.objSettingsPersoenlich.Sortierung1Art = 1 Then
                    sSQL &= "ASC"
                End If
            Case 3
                ' As in the subquery, the process type stays ascending, and the setting only
                ' steers the process number.
                sSQL &= "ArchivHeader.HVorgangsArt ASC"
                sSQL &= ", ArchivHeader.HVorgangsNr "
                If Me.objSettingsPersoenlich.Sortierung1Art = 0 Then
                    sSQL &= "DESC"
                ElseIf Me.objSettingsPersoenlich.Sortierung1Art = 1 Then
                    sSQL &= "ASC"
                End If
        End Select
        ' Secondary sort is skipped when its Art is 2 or when it repeats the primary column.
        If Me.objSettingsPersoenlich.Sortierung2Art <> 2 Then
            If Me.objSettingsPersoenlich.Sortierung2 <> Me.objSettingsPersoenlich.Sortierung1 Then
                Select Case Me.objSettingsPersoenlich.Sortierung2
                    Case 0
                        sSQL &= ", ArchivHeader.ID "
                        If Me.objSettingsPersoenlich.Sortierung2Art = 0 Then
                            sSQL &= "DESC"
                        ElseIf Me.objSettingsPersoenlich.Sortierung2Art = 1 Then
                            sSQL &= "ASC"
                        End If
                    Case 1
                        sSQL &= ", ArchivHeader.Betreff "
                        If Me.objSettingsPersoenlich.Sortierung2Art = 0 Then
                            sSQL &= "DESC"
                        ElseIf Me.objSettingsPersoenlich.Sortierung2Art = 1 Then
                            sSQL &= "ASC"
                        End If
                    Case 2
                        sSQL &= ", ArchivHeader.DokumentTyp "
                        If Me.objSettingsPersoenlich.Sortierung2Art = 0 Then
                            sSQL &= "DESC"
                        ElseIf Me.objSettingsPersoenlich.Sortierung2Art = 1 Then
                            sSQL &= "ASC"
                        End If
                    Case 3
                        sSQL &= ", ArchivHeader.HVorgangsArt ASC"
                        sSQL &= ", ArchivHeader.HVorgangsNr "
                        If Me.objSettingsPersoenlich.Sortierung2Art = 0 Then
                            sSQL &= "DESC"
                        ElseIf Me.objSettingsPersoenlich.Sortierung2Art = 1 Then
                            sSQL &= "ASC"
                        End If
                End Select
            End If
        End If
        ' The completed statement and the flag go to the overload that takes SQL text, which
        ' builds the result list.
        Return Me.getArchivItemsList(sSQL, bDummy)

    End Function
    ''' <summary>
    ''' Liefert die Liste der vorhandenen ArchivItems
    ''' </summary>
    ''' <param name="oAnzeigeFilter">Der Anzeigefilter</param>
    ''' <param name="sVerzeichnisId">Id des Verzeichnisses</param>
    ''' <returns>Liste der ArchivItems</returns>
    Public Function getArchivItemsList(oAnzeigeFilter As clsInitAnzeigefilter,
                                       sVerzeichnisId As String, iPageNr As Integer) As List(Of clsArchivItem)

        ' Convenience overload that always leaves deleted headers out.
        Return Me.getArchivItemsList(oAnzeigeFilter, sVerzeichnisId, iPageNr, False)

    End Function
    ''' <summary>
    ''' Loads headers by explicit id. Only the first 2000 ids of the list are used; later ones are
    ''' ignored.
    ''' </summary>
    Public Function getArchivItemsListByIDs(ilArchivItemIDs As List(Of Integer)) As List(Of clsArchivItem)
        ' Passed unchanged to the SQL overload; this method does not change it.
        Dim bDummy As Boolean = True

        ' Builds the IN list from the ids, so [5, 9] becomes "(5,9)".
        Dim sIDs As String = "("
        Dim index As Integer = 0
        For Each id As Integer In ilArchivItemIDs
            If index > 0 Then
                sIDs &= ","
            End If
            sIDs &= id.ToString

            index += 1
            ' The loop stops after 2000 ids, which keeps the IN list to that length.
            If index >= 2000 Then
                Exit For
            End If
        Next
        ' For an empty list, "(NULL)" keeps the syntax valid. Because IN (NULL) never compares
        ' true, the query returns no rows.
        If index = 0 Then
            sIDs &= "NULL"
        End If
        sIDs &= ")"

        Dim sSQL As String = "SELECT "
        sSQL &= "ArchivHeader.ID, ArchivHeader.Betreff, ArchivHeader.Bemerkung, ArchivHeader.DokumentTyp, ArchivHeader.StrukturFix, ArchivHeader.HVorgangsArt, ArchivHeader.HVorgangsNr, ArchivHeader.HAdrNrGes1, ArchivHeader.HAdrNrGes2, ArchivHeader.HAdrNrGes3, ArchivHeader.HBezugsArt1, ArchivHeader.HBezugsNr1, ArchivHeader.HBezugsArt2, ArchivHeader.HBezugsNr2, ArchivHeader.Kategorie, ArchivHeader.Benutzerfeld1, ArchivHeader.Benutzerfeld2, ArchivHeader.Benutzerfeld3, ArchivHeader.Benutzerfeld4, ArchivHeader.Benutzerfeld5, ArchivHeader.Privat, ArchivHeader.ManuellArchiviert, ArchivHeader.Geloescht, ArchivHeader.GeaendertVon, ArchivHeader.GeaendertAm, ArchivHeader.ErstelltVon, ArchivHeader.ErstelltAm, "
        ' ArchivVerzeichnisLinkID is the largest linked directory id. It is null for headers
        ' without any directory link.
        sSQL &= "(SELECT COUNT(*) FROM ArchivFiles AS AF WHERE AF.fkArchivHeader = ArchivHeader.ID) AS AnzArchivFiles, MAX(ArchivFilesRevision.Revision) AS MaxArchivFilesRevision, MAX(ArchivFilesRevision.Dateiendung) AS ArchivFileRevisionDateiendung, MAX(ArchivVerzeichnisLink.fkArchivVerzeichnis) AS ArchivVerzeichnisLinkID  "
        ' All joins are LEFT joins, so requested headers without files, relations or directory
        ' links are still returned.
        sSQL &= "FROM (((ArchivHeader LEFT JOIN ArchivFiles ON ArchivHeader.ID = ArchivFiles.fkArchivHeader) LEFT JOIN ArchivFilesRevision ON ArchivFiles.ID = ArchivFilesRevision.fkArchivFiles) LEFT JOIN ArchivRelations ON ArchivHeader.ID = ArchivRelations.fkArchivHeader) LEFT JOIN ArchivVerzeichnisLink ON ArchivHeader.ID = ArchivVerzeichnisLink.fkArchivHeader "
        ' No deleted-flag condition and no TOP apply here. Every listed id that exists is
        ' returned, including deleted ones.
        sSQL &= "WHERE ArchivHeader.ID IN " & sIDs & " "

        sSQL &= "GROUP BY ArchivHeader.ID, ArchivHeader.Betreff, ArchivHeader.Bemerkung, ArchivHeader.DokumentTyp, ArchivHeader.StrukturFix, ArchivHeader.HVorgangsArt, ArchivHeader.HVorgangsNr, ArchivHeader.HAdrNrGes1, ArchivHeader.HAdrNrGes2, ArchivHeader.HAdrNrGes3, ArchivHeader.HBezugsArt1, ArchivHeader.HBezugsNr1, ArchivHeader.HBezugsArt2, ArchivHeader.HBezugsNr2, ArchivHeader.Kategorie, ArchivHeader.Benutzerfeld1, ArchivHeader.Benutzerfeld2, ArchivHeader.Benutzerfeld3, ArchivHeader.Benutzerfeld4, ArchivHeader.Benutzerfeld5, ArchivHeader.Privat, ArchivHeader.ManuellArchiviert, ArchivHeader.Geloescht, ArchivHeader.GeaendertVon, ArchivHeader.GeaendertAm, ArchivHeader.ErstelltVon, ArchivHeader.ErstelltAm "
        ' Sorting follows the same personal primary and secondary settings as the paged list.
        sSQL &= "ORDER BY "
        Select Case Me.objSettingsPersoenlich.Sortierung1
            Case 0
                sSQL &= "ArchivHeader.ID "
                If Me.objSettingsPersoenlich.Sortierung1Art = 0 Then
                    sSQL &= "DESC"
                ElseIf Me.objSettingsPersoenlich.Sortierung1Art = 1 Then
                    sSQL &= "ASC"
                End If
            Case 1
                sSQL &= "ArchivHeader.Betreff "
                If Me.objSettingsPersoenlich.Sortierung1Art = 0 Then
                    sSQL &= "DESC"
                ElseIf Me.objSettingsPersoenlich.Sortierung1Art = 1 Then
                    sSQL &= "ASC"
                End If
            Case 2
                sSQL &= "ArchivHeader.DokumentTyp "
                If Me.objSettingsPersoenlich.Sortierung1Art = 0 Then
                    sSQL &= "DESC"
                ElseIf Me.objSettingsPersoenlich.Sortierung1Art = 1 Then
                    sSQL &= "ASC"
                End If
            Case 3
                sSQL &= "ArchivHeader.HVorgangsArt ASC"
                sSQL &= ", ArchivHeader.HVorgangsNr "
                If Me.objSettingsPersoenlich.Sortierung1Art = 0 Then
                    sSQL &= "DESC"
                ElseIf Me.objSettingsPersoenlich.Sortierung1Art = 1 Then
                    sSQL &= "ASC"
                End If
        End Select
        If Me.objSettingsPersoenlich.Sortierung2Art <> 2 Then
            If Me.objSettingsPersoenlich.Sortierung2 <> Me.objSettingsPersoenlich.Sortierung1 Then
                Select Case Me.objSettingsPersoenlich.Sortierung2
                    Case 0
                        sSQL &= ", ArchivHeader.ID "
                        If Me.objSettingsPersoenlich.Sortierung2Art = 0 Then
                            sSQL &= "DESC"
                        ElseIf Me.objSettingsPersoenlich.Sortierung2Art = 1 Then
                            sSQL &= "ASC"
                        End If
                    Case 1
                        sSQL &= ", ArchivHeader.Betreff "
                        If Me.objSettingsPersoenlich.Sortierung2Art = 0 Then
                            sSQL &= "DESC"
                        ElseIf Me.objSettingsPersoenlich.Sortierung2Art = 1 Then
                            sSQL &= "ASC"
                        End If
                    Case 2
                        sSQL &= ", ArchivHeader.DokumentTyp "
                        If Me.objSettingsPersoenlich.Sortierung2Art = 0 Then
                            sSQL &= "DESC"
                        ElseIf Me.objSettingsPersoenlich.Sortierung2Art = 1 Then
                            sSQL &= "ASC"
                        End If
                    Case 3
                        sSQL &= ", ArchivHeader.HVorgangsArt ASC"
                        sSQL &= ", ArchivHeader.HVorgangsNr "
                        If Me.objSettingsPersoenlich.Sortierung2Art = 0 Then
                            sSQL &= "DESC"
                        ElseIf Me.objSettingsPersoenlich.Sortierung2Art = 1 Then
                            sSQL &= "ASC"
                        End If
                End Select
            End If
        End If
        ' If the primary sort code matched no case and no secondary sort was added, the clause
        ' would end as a bare "ORDER BY ". The keyword is cut off so the statement stays valid.
        If sSQL.EndsWith("ORDER BY ") Then
            sSQL = sSQL.Substring(0, sSQL.Length - "ORDER BY ".Length)
        End If

        Return Me.getArchivItemsList(sSQL, bDummy)


    End Function
    ''' <summary>
    ''' Liefert die Liste der vorhandenen ArchivItems
    ''' </summary>
    ''' <param name="objNeuanlageInfos">Neuanlageinfos</param>
    ''' <returns>Liste der ArchivItems</returns>
    Public Function getArchivItemsListByNeuanlageInfos(objNeuanlageInfos As clsNeuanlageInfos, Optional bSkipVorgangsNrArtCheck As Boolean = False) As List(Of clsArchivItem)
        ' Finds headers whose references all match the given new-record information. The
        ' conditions are joined with AND, deleted headers are excluded, and no sort order or row
        ' limit is applied.
        Dim bDummy As Boolean = True

        Dim sSQL As String = "SELECT "
        sSQL &= "ArchivHeader.ID, ArchivHeader.Betreff, ArchivHeader.Bemerkung, ArchivHeader.DokumentTyp, ArchivHeader.StrukturFix, ArchivHeader.HVorgangsArt, ArchivHeader.HVorgangsNr, ArchivHeader.HAdrNrGes1, ArchivHeader.HAdrNrGes2, ArchivHeader.HAdrNrGes3, ArchivHeader.HBezugsArt1, ArchivHeader.HBezugsNr1, ArchivHeader.HBezugsArt2, ArchivHeader.HBezugsNr2, ArchivHeader.Kategorie, ArchivHeader.Benutzerfeld1, ArchivHeader.Benutzerfeld2, ArchivHeader.Benutzerfeld3, ArchivHeader.Benutzerfeld4, ArchivHeader.Benutzerfeld5, ArchivHeader.Privat, ArchivHeader.ManuellArchiviert, ArchivHeader.Geloescht, ArchivHeader.GeaendertVon, ArchivHeader.GeaendertAm, ArchivHeader.ErstelltVon, ArchivHeader.ErstelltAm, "
        sSQL &= "(SELECT COUNT(*) FROM ArchivFiles AS AF WHERE AF.fkArchivHeader = ArchivHeader.ID) AS AnzArchivFiles, MAX(ArchivFilesRevision.Revision) AS MaxArchivFilesRevision, MAX(ArchivFilesRevision.Dateiendung) AS ArchivFileRevisionDateiendung, MAX(ArchivVerzeichnisLink.fkArchivVerzeichnis) AS ArchivVerzeichnisLinkID  "
        sSQL &= "FROM (((ArchivHeader LEFT JOIN ArchivFiles ON ArchivHeader.ID = ArchivFiles.fkArchivHeader) LEFT JOIN ArchivFilesRevision ON ArchivFiles.ID = ArchivFilesRevision.fkArchivFiles) LEFT JOIN ArchivRelations ON ArchivHeader.ID = ArchivRelations.fkArchivHeader) LEFT JOIN ArchivVerzeichnisLink ON ArchivHeader.ID = ArchivVerzeichnisLink.fkArchivHeader "

        ' Collects one condition per reference that is filled in. The parts are later joined with
        ' WHERE and AND.
        Dim ilBaumBezuege As New List(Of String)
        ' When the flag is set, the process number and the second reference are ignored, and only
        ' the first reference counts.
        If bSkipVorgangsNrArtCheck <> True Then
            If objNeuanlageInfos.HVorgangsNr <> "" Then
                ' The process type enum is mapped to its stored integer through the helper. Quotes
                ' in the number are doubled so it can sit inside the SQL literal.
                ilBaumBezuege.Add("(ArchivHeader.HVorgangsArt = " & Me.enum_getAuswahlVorgangsArtInteger(objNeuanlageInfos.HVorgangsArt).ToString & " AND ArchivHeader.HVorgangsNr = '" & objNeuanlageInfos.HVorgangsNr.Replace("'", "''") & "') ")
            End If

            If (objNeuanlageInfos.HBezugsNr2 <> "") Then
                ilBaumBezuege.Add("(ArchivHeader.HBezugsArt2 = " & Me.enum_getAuswahlBezugsArtInteger(objNeuanlageInfos.HBezugsArt2).ToString & " AND ArchivHeader.HBezugsNr2 = '" & objNeuanlageInfos.HBezugsNr2.Replace("'", "''") & "') ")
            End If
        End If

        ' The first reference is always checked when its number is filled in, whatever the skip
        ' flag says.
        If (objNeuanlageInfos.HBezugsNr1 <> "") Then
            ilBaumBezuege.Add("(ArchivHeader.HBezugsArt1 = " & Me.enum_getAuswahlBezugsArtInteger(objNeuanlageInfos.HBezugsArt1).ToString & " AND ArchivHeader.HBezugsNr1 = '" & objNeuanlageInfos.HBezugsNr1.Replace("'", "''") & "') ")
        End If

        'Hier wird immer die Geloeschten rausfingern:
        ilBaumBezuege.Add("(ArchivHeader.Geloescht = 0) ")


        ' The deleted-flag condition is always present, so a count above 1 means at least one
        ' reference condition was added. For example, a filled process number alone gives two
        ' parts: WHERE (process match) AND (Geloescht = 0).
        Dim icnt As Integer = 0
        If ilBaumBezuege.Count > 1 Then
            For Each sBezugsItem As String In ilBaumBezuege
                If icnt = 0 Then
                    sSQL &= "WHERE "
                ElseIf icnt > 0 Then
                    sSQL &= "AND "
                End If
                sSQL &= sBezugsItem
                icnt = icnt + 1
            Next
        Else
            ' With no reference filled in, the query filters only on a process type of 99. The
            ' deleted-flag condition is not applied in this branch.
            sSQL &= "WHERE ArchivHeader.HVorgangsArt = 99"
        End If
        ' Grouping on all header columns gives one row per header despite the several joined file,
        ' revision and link rows.
        sSQL &= " GROUP BY ArchivHeader.ID, ArchivHeader.Betreff, ArchivHeader.Bemerkung, ArchivHeader.DokumentTyp, ArchivHeader.StrukturFix, ArchivHeader.HVorgangsArt, ArchivHeader.HVorgangsNr, ArchivHeader.HAdrNrGes1, ArchivHeader.HAdrNrGes2, ArchivHeader.HAdrNrGes3, ArchivHeader.HBezugsArt1, ArchivHeader.HBezugsNr1, ArchivHeader.HBezugsArt2, ArchivHeader.HBezugsNr2, ArchivHeader.Kategorie, ArchivHeader.Benutzerfeld1, ArchivHeader.Benutzerfeld2, ArchivHeader.Benutzerfeld3, ArchivHeader.Benutzerfeld4, ArchivHeader.Benutzerfeld5, ArchivHeader.Privat, ArchivHeader.ManuellArchiviert, ArchivHeader.Geloescht, ArchivHeader.GeaendertVon, ArchivHeader.GeaendertAm, ArchivHeader.ErstelltVon, ArchivHeader.ErstelltAm "
        ' The statement and the flag go to the overload that takes SQL text, which builds the
        ' returned list.
        Return Me.getArchivItemsList(sSQL, bDummy)


    End Function
End Class
