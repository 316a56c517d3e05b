' Builds SQL text that lists archive headers and passes it to getArchivItemsList, which turns the
' rows into clsArchivItem objects. getArchivItemsListAlle builds a filtered, sorted and paged
' query from a display filter and the personal settings held in objSettingsPersoenlich. Its
' two-argument overload always hides deleted headers. getArchivItemsMM loads every matching item
' through that method, keeps those whose chosen user field equals a value, and collects their
' unpacked revision files on disk, keyed by full path. The two InArchiv methods keep only headers
' that have revisions stored in one archive, either all at once or in batches ordered by ID.
Imports System.Attribute
Imports ALVEDOR.Framework.lucene
Imports ALVEDOR.Common.bnNETBasis
Imports Independentsoft.Msg

Imports System.IO
Imports System.IO.File
Imports System.Data.SqlClient
Imports System.Web

Imports ICSharpCode.SharpZipLib

Imports System.Drawing.Imaging

Imports ALVEDOR.ListLabel19
Imports ALVEDOR.Common.bnNETBasis.clsBnNETInit
Imports ALVEDOR.Common.BnNETAdrSrv
Imports ALVEDOR.Common.bnNETBenVerwSrv
Imports System.Web.Services

Partial Public Class clsbnNETArchivSrv
    Implements IBnInit


    ''' <summary>
    ''' Returns one page of headers. The same filter and sort are written twice: once for the outer
    ''' query and once for a NOT IN subquery that skips earlier pages. Both copies must stay
    ''' identical, or pages overlap or drop rows. Passing iPageNr = -1 turns paging off.
    ''' bMitGeloeschten decides whether headers flagged Geloescht are included.
    ''' </summary>
    Public Overloads Function getArchivItemsListAlle(oAnzeigeFilter As clsInitAnzeigefilter, iPageNr As Integer,
                                                         bMitGeloeschten As Boolean) As List(Of clsArchivItem)

        Dim szSelect As String
        ' The page size comes from the personal settings. A page number of -1 raises it to 99999,
        ' which in practice fetches everything.
        Dim iAnzeigeMax As Integer = objSettingsPersoenlich.AnzeigeMax
        If iPageNr = -1 Then iAnzeigeMax = 99999

        ' The row limit goes straight into the statement text. For example, with AnzeigeMax = 50
        ' the query starts "SELECT TOP 50".
        szSelect = "SELECT TOP " & iAnzeigeMax.ToString & " "
        szSelect = szSelect & "ArchivHeader.ID, ArchivHeader.Betreff, ArchivHeader.Bemerkung, ArchivHeader.DokumentTyp, ArchivHeader.StrukturFix, ArchivHeader.HVorgangsArt, ArchivHeader.HVorgangsNr, ArchivHeader.HAdrNrGes1, ArchivHeader.HAdrNrGes2, ArchivHeader.HAdrNrGes3, ArchivHeader.HBezugsArt1, ArchivHeader.HBezugsNr1, ArchivHeader.HBezugsArt2, ArchivHeader.HBezugsNr2, ArchivHeader.Kategorie, ArchivHeader.Benutzerfeld1, ArchivHeader.Benutzerfeld2, ArchivHeader.Benutzerfeld3, ArchivHeader.Benutzerfeld4, ArchivHeader.Benutzerfeld5, ArchivHeader.Privat, ArchivHeader.ManuellArchiviert, ArchivHeader.Geloescht, ArchivHeader.GeaendertVon, ArchivHeader.GeaendertAm, ArchivHeader.ErstelltVon, ArchivHeader.ErstelltAm, "
        ' The two maxima are taken independently over the joined revision rows. The extension is
        ' therefore the largest extension string among all revisions, which need not belong to the
        ' revision with the highest number.
        szSelect = szSelect & "(SELECT COUNT(*) FROM ArchivFiles AS AF WHERE AF.fkArchivHeader = ArchivHeader.ID) AS AnzArchivFiles, MAX(ArchivFilesRevision.Revision) AS MaxArchivFilesRevision, MAX(ArchivFilesRevision.Dateiendung) AS ArchivFileRevisionDateiendung, MAX(ArchivVerzeichnisLink.fkArchivVerzeichnis) AS ArchivVerzeichnisLinkID "
        ' The LEFT JOINs keep headers without files, relations or folder links. The joins repeat a
        ' header per matching row, so the GROUP BY over all header columns collapses them back to
        ' one row, and the maxima are taken over those rows. The file count comes from its own
        ' subquery, so it counts each file once.
        szSelect = szSelect & "FROM (((ArchivHeader LEFT JOIN ArchivFiles ON ArchivHeader.ID = ArchivFiles.fkArchivHeader) LEFT JOIN ArchivFilesRevision ON ArchivFiles.ID = ArchivFilesRevision.fkArchivFiles) LEFT JOIN ArchivRelations ON ArchivHeader.ID = ArchivRelations.fkArchivHeader) LEFT JOIN ArchivVerzeichnisLink ON ArchivHeader.ID = ArchivVerzeichnisLink.fkArchivHeader "

        ' (0=0) is always true. It lets every later condition start with AND, whichever branch is
        ' taken.
        If bMitGeloeschten Then
            szSelect += "WHERE (0=0) "
        Else
            szSelect += "WHERE (ArchivHeader.Geloescht = 0) "
        End If

        ' Pending Items immer anzeigen
        Dim bAddPendingItems As Boolean = False
        ' Remembers that the template condition was applied, because the filter object is set to
        ' Nothing just after. Without this flag the paging subquery could not repeat the
        ' condition.
        Dim bVorlagenFilter As Boolean = False

        ' The value -4711 replaces the reference filter by the template condition and then clears
        ' the filter. After that, neither the reference filter nor the -4712 check apply, and the
        ' paging subquery repeats the template condition. It also switches both sorts to the
        ' fixed pending order.
        If oAnzeigeFilter IsNot Nothing AndAlso oAnzeigeFilter.ArchivItemId = -4711 Then
            szSelect &= " and (DokumentTyp ='DOKUMENTEN-VORLAGE') and (ArchivHeader.HVorgangsArt=-1)"
            bVorlagenFilter = True

            oAnzeigeFilter = Nothing

            bAddPendingItems = True
        End If

        ' With -4712 the reference filter stays, but the user sort is replaced by the fixed
        ' pending order, in the outer query and in the paging subquery.
        If oAnzeigeFilter IsNot Nothing AndAlso oAnzeigeFilter.ArchivItemId = -4712 Then
            bAddPendingItems = True
        End If

        If oAnzeigeFilter IsNot Nothing Then
            ' The numeric kind from the filter is put into the SQL as digits. The initial -9999 is
            ' overwritten at once.
            Dim enuBezugsArtFilter As Long = -9999 : enuBezugsArtFilter = oAnzeigeFilter.Bezugsart
            Dim szBezugsNr As String = ""
            ' BezugsNr must not be Nothing whenever a filter is given, since its Length and
            ' Replace are used. A project number ending in "." selects the prefix search below.
            ' Because of the Length > 0 test, an empty number goes to the exact-match branch.
            If enuBezugsArtFilter = clsEnums.enuBezugsArt._01_Projekt And
               (oAnzeigeFilter.BezugsNr.Length > 0 AndAlso
               oAnzeigeFilter.BezugsNr.Substring(oAnzeigeFilter.BezugsNr.Length - 1, 1) = ".") Then
                ' The trailing dot is cut off and "%" is appended. For example, "P100." becomes
                ' HVorgangsNr like 'P100%', which matches P100, P1001 and P100-7. Quotes are
                ' doubled so they stay inside the SQL literal.
                Dim szTmp As String = oAnzeigeFilter.BezugsNr.Substring(0, oAnzeigeFilter.BezugsNr.Length - 1)
                szBezugsNr = " like '" & szTmp.Replace("'", "''") & "%"
            Else
                ' Exact match on the full number. The closing quote of both forms is written by
                ' the next statement, not here.
                szBezugsNr = " ='" & oAnzeigeFilter.BezugsNr.Replace("'", "''")
            End If
            ' The other columns always compare with the full value, trailing dot included. So the
            ' prefix search applies only to HVorgangsNr.
            Dim szBezugsNrSql As String = oAnzeigeFilter.BezugsNr.Replace("'", "''")
            ' A header matches if its main reference, either secondary reference, or any related
            ' row in ArchivRelations has this kind and number. Because ArchivRelations is LEFT
            ' JOINed, one matching relation row is enough. The GROUP BY then folds the duplicates
            ' back into one header.
            szSelect = szSelect & "AND (((ArchivHeader.HVorgangsArt = " & enuBezugsArtFilter.ToString & ") AND ( ArchivHeader.HVorgangsNr" & szBezugsNr & "')) OR ((ArchivHeader.HBezugsArt1 = " & enuBezugsArtFilter.ToString & ") AND (ArchivHeader.HBezugsNr1='" & szBezugsNrSql & "')) OR ((ArchivHeader.HBezugsArt2 = " & enuBezugsArtFilter.ToString & ") AND (ArchivHeader.HBezugsNr2='" & szBezugsNrSql & "')) OR ((ArchivRelations.BezugsArt = " & enuBezugsArtFilter.ToString & ") AND (ArchivRelations.BezugsNr='" & szBezugsNrSql & "')) "
            If oAnzeigeFilter.Bezugsart = clsEnums.enuBezugsArt._04_Adresse Then
                ' For addresses, a header also matches when the number appears in any of the three
                ' address columns, whatever the kind columns contain.
                szSelect = szSelect & "OR (ArchivHeader.HAdrNrGes1 = '" & szBezugsNrSql & "') OR (ArchivHeader.HAdrNrGes2 = '" & szBezugsNrSql & "') OR (ArchivHeader.HAdrNrGes3 = '" & szBezugsNrSql & "') "
            End If
            ' Closes the parenthesis opened before the OR chain, so the whole chain combines with
            ' the earlier WHERE conditions as one AND term.
            szSelect = szSelect & ") "
        End If

        ' Only pages from 2 on need exclusion. Page 1 and -1 simply take the first rows of the
        ' sorted result.
        If iPageNr > 1 Then
            szSelect = szSelect & "AND ArchivHeader.ID NOT IN ("

            ' The subquery picks the IDs of all earlier pages in the same order. For example, page
            ' 3 with AnzeigeMax = 50 excludes the first 100 IDs, and the outer TOP 50 then returns
            ' rows 101 to 150. It joins only relations and folder links, which cover every column
            ' its filter and pending sort use.
            szSelect = szSelect & "SELECT TOP " & ((iPageNr - 1) * objSettingsPersoenlich.AnzeigeMax).ToString & " ArchivHeader.ID FROM (ArchivHeader LEFT JOIN ArchivRelations ON ArchivHeader.ID = ArchivRelations.fkArchivHeader) LEFT JOIN ArchivVerzeichnisLink ON ArchivHeader.ID = ArchivVerzeichnisLink.fkArchivHeader "
            If bMitGeloeschten Then
                szSelect += "WHERE (0=0) "
            Else
                szSelect += "WHERE (ArchivHeader.Geloescht = 0) "
            End If

            ' Repeats the template condition so the excluded IDs come from the same set the outer
            ' query lists.
            If bVorlagenFilter Then
                szSelect &= " and (DokumentTyp ='DOKUMENTEN-VORLAGE') and (ArchivHeader.HVorgangsArt=-1)"
            End If

            ' Must match the outer filter exactly. A mismatch makes the subquery skip IDs that
            ' never appear on earlier pages.
            If oAnzeigeFilter IsNot Nothing Then
                Dim enuBezugsArtFilter As Long = -9999 : enuBezugsArtFilter = oAnzeigeFilter.Bezugsart
                Dim szBezugsNr As String = ""
                If enuBezugsArtFilter = clsEnums.enuBezugsArt._01_Projekt And
                   (oAnzeigeFilter.BezugsNr.Length > 0 AndAlso
                   oAnzeigeFilter.BezugsNr.Substring(oAnzeigeFilter.BezugsNr.Length - 1, 1) = ".") Then
                    Dim szTmp As String = oAnzeigeFilter.BezugsNr.Substring(0, oAnzeigeFilter.BezugsNr.Length - 1)
                    szBezugsNr = " like '" & szTmp.Replace("'", "''") & "%"
                Else
                    szBezugsNr = " ='" & oAnzeigeFilter.BezugsNr.Replace("'", "''")
                End If
                Dim szBezugsNrSql As String = oAnzeigeFilter.BezugsNr.Replace("'", "''")
                szSelect = szSelect & "AND (((ArchivHeader.HVorgangsArt = " & enuBezugsArtFilter.ToString & ") AND ( ArchivHeader.HVorgangsNr" & szBezugsNr & "')) OR ((ArchivHeader.HBezugsArt1 = " & enuBezugsArtFilter.ToString & ") AND (ArchivHeader.HBezugsNr1='" & szBezugsNrSql & "')) OR ((ArchivHeader.HBezugsArt2 = " & enuBezugsArtFilter.ToString & ") AND (ArchivHeader.HBezugsNr2='" & szBezugsNrSql & "')) OR ((ArchivRelations.BezugsArt = " & enuBezugsArtFilter.ToString & ") AND (ArchivRelations.BezugsNr='" & szBezugsNrSql & "')) "
                If oAnzeigeFilter.Bezugsart = clsEnums.enuBezugsArt._04_Adresse Then
                    szSelect = szSelect & "OR (ArchivHeader.HAdrNrGes1 = '" & szBezugsNrSql & "') OR (ArchivHeader.HAdrNrGes2 = '" & szBezugsNrSql & "') OR (ArchivHeader.HAdrNrGes3 = '" & szBezugsNrSql & "') "
                End If
                szSelect = szSelect & ") "
            End If

            ' Eintrage SELECT innere GROUP BY Abfrage ...
            szSelect = szSelect & " GROUP BY ArchivHeader.ID, ArchivHeader.Betreff, ArchivHeader.Bemerkung, ArchivHeader.DokumentTyp, ArchivHeader.StrukturFix, ArchivHeader.HVorgangsArt, ArchivHeader.HVorgangsNr, ArchivHeader.HAdrNrGes1, ArchivHeader.HAdrNrGes2, ArchivHeader.HAdrNrGes3, ArchivHeader.HBezugsArt1, ArchivHeader.HBezugsNr1, ArchivHeader.HBezugsArt2, ArchivHeader.HBezugsNr2, ArchivHeader.Kategorie, ArchivHeader.Benutzerfeld1, ArchivHeader.Benutzerfeld2, ArchivHeader.Benutzerfeld3, ArchivHeader.Benutzerfeld4, ArchivHeader.Benutzerfeld5, ArchivHeader.Privat, ArchivHeader.ManuellArchiviert, ArchivHeader.Geloescht, ArchivHeader.GeaendertVon, ArchivHeader.GeaendertAm, ArchivHeader.ErstelltVon, ArchivHeader.ErstelltAm "

            ' Default Sortierung anfügen 
            szSelect = szSelect & " ORDER BY "

            ' für Sort-Abfrage dürfen nur die berücksichtigt werden, die in der obigen Abfrage enthalten waren
            If Not bAddPendingItems Then
            ' Sortierung1 chooses the column: 0 ID, 1 subject, 2 document type, 3 kind plus
            ' number.
            Select Case objSettingsPersoenlich.Sortierung1
                Case 0
                    szSelect = szSelect & "ArchivHeader.ID "
                    ' Direction 0 gives DESC and 1 gives ASC. Any other value adds no keyword,
                    ' which SQL treats as ascending.
                    If objSettingsPersoenlich.Sortierung1Art = 0 Then
                        szSelect = szSelect & "DESC"
                    ElseIf objSettingsPersoenlich.Sortierung1Art = 1 Then
                        szSelect = szSelect & "ASC"
                    End If
                Case 1
                    szSelect = szSelect & "ArchivHeader.Betreff "
                    If objSettingsPersoenlich.Sortierung1Art = 0 Then
                        szSelect = szSelect & "DESC"
                    ElseIf objSettingsPersoenlich.Sortierung1Art = 1 Then
                        szSelect = szSelect & "ASC"
                    End If
                Case 2
                    szSelect = szSelect & "ArchivHeader.DokumentTyp "
                    If objSettingsPersoenlich.Sortierung1Art = 0 Then
                        szSelect = szSelect & "DESC"
                    ElseIf objSettingsPersoenlich.Sortierung1Art = 1 Then
                        szSelect = szSelect & "ASC"
                    End If
                Case 3
                    ' The kind is always ascending. Only the number that follows uses the chosen
                    ' direction.
                    szSelect = szSelect & "ArchivHeader.HVorgangsArt ASC"
                    szSelect = szSelect & ", ArchivHeader.HVorgangsNr "
                    If objSettingsPersoenlich.Sortierung1Art = 0 Then
                        szSelect = szSelect & "DESC"
                    ElseIf objSettingsPersoenlich.Sortierung1Art = 1 Then
                        szSelect = szSelect & "ASC"
                    End If
            End Select
            ' für Sort-Abfrage dürfen nur die berücksichtigt werden, die in der Select-Abfrage vorhanden sind
            If objSettingsPersoenlich.Sortierung2Art <> 2 Then
                ' The second sort key is left out when its direction is 2 or when it names the
                ' same column as the first key.
                If objSettingsPersoenlich.Sortierung2 <> objSettingsPersoenlich.Sortierung1 Then
                    Select Case objSettingsPersoenlich.Sortierung2
                        Case 0
                            szSelect = szSelect & ", ArchivHeader.ID "
                            If objSettingsPersoenlich.Sortierung2Art = 0 Then
                                szSelect = szSelect & "DESC"
                            ElseIf objSettingsPersoenlich.Sortierung2Art = 1 Then
                                szSelect = szSelect & "ASC"
                            End If
                        Case 1
                            szSelect = szSelect & ", ArchivHeader.Betreff "
                            If objSettingsPersoenlich.Sortierung2Art = 0 Then
                                szSelect = szSelect & "DESC"
                            ElseIf objSettingsPersoenlich.Sortierung2Art = 1 Then
                                szSelect = szSelect & "ASC"
                            End If
                        Case 2
                            szSelect = szSelect & ", ArchivHeader.DokumentTyp "
                            If objSettingsPersoenlich.Sortierung2Art = 0 Then
                                szSelect = szSelect & "DESC"
                            ElseIf objSettingsPersoenlich.Sortierung2Art = 1 Then
                                szSelect = szSelect & "ASC"
                            End If
                        Case 3
                            szSelect = szSelect & ", ArchivHeader.HVorgangsArt ASC"
                            szSelect = szSelect & ", ArchivHeader.HVorgangsNr "
                            If objSettingsPersoenlich.Sortierung2Art = 0 Then
                                szSelect = szSelect & "DESC"
                            ElseIf objSettingsPersoenlich.Sortierung2Art = 1 Then
                                szSelect = szSelect & "ASC"
                            End If
                    End Select
                End If
            End If

            Else
                ' The pending order sorts by StrukturFix, then by the largest linked folder. The
                ' aggregate is allowed here because the subquery is grouped.
                szSelect = szSelect & " ArchivHeader.StrukturFix, MAX(ArchivVerzeichnisLink.fkArchivVerzeichnis) "
            End If

            ' Eintrag SELECT-Abfrage ...
            szSelect = szSelect & ") "


        End If

        ' GroupBy ... 
        szSelect = szSelect & "GROUP BY ArchivHeader.ID, ArchivHeader.Betreff, ArchivHeader.Bemerkung, ArchivHeader.DokumentTyp, ArchivHeader.StrukturFix, ArchivHeader.HVorgangsArt, ArchivHeader.HVorgangsNr, ArchivHeader.HAdrNrGes1, ArchivHeader.HAdrNrGes2, ArchivHeader.HAdrNrGes3, ArchivHeader.HBezugsArt1, ArchivHeader.HBezugsNr1, ArchivHeader.HBezugsArt2, ArchivHeader.HBezugsNr2, ArchivHeader.Kategorie, ArchivHeader.Benutzerfeld1, ArchivHeader.Benutzerfeld2, ArchivHeader.Benutzerfeld3, ArchivHeader.Benutzerfeld4, ArchivHeader.Benutzerfeld5, ArchivHeader.Privat, ArchivHeader.ManuellArchiviert, ArchivHeader.Geloescht, ArchivHeader.GeaendertVon, ArchivHeader.GeaendertAm, ArchivHeader.ErstelltVon, ArchivHeader.ErstelltAm "

        ' OrderBy ... 
        szSelect = szSelect & "ORDER BY "

        ' für Sort-Abfrage dürfen nur die berücksichtigt werden, die in der obigen Abfrage enthalten waren
        If Not bAddPendingItems Then
            ' The outer sort mirrors the subquery sort clause by clause. Only then do the excluded
            ' IDs line up with the rows already shown.
            Select Case objSettingsPersoenlich.Sortierung1
                Case 0
                    szSelect = szSelect & "ArchivHeader.ID "
                    If objSettingsPersoenlich.Sortierung1Art = 0 Then
                        szSelect = szSelect & "DESC"
                    ElseIf objSettingsPersoenlich.Sortierung1Art = 1 Then
                        szSelect = szSelect & "ASC"
                    End If
                Case 1
                    szSelect = szSelect & "ArchivHeader.Betreff "
                    If objSettingsPersoenlich.Sortierung1Art = 0 Then
                        szSelect = szSelect & "DESC"
                    ElseIf objSettingsPersoenlich.Sortierung1Art = 1 Then
                        szSelect = szSelect & "ASC"
                    End If
                Case 2
                    szSelect = szSelect & "ArchivHeader.DokumentTyp "
                    If objSettingsPersoenlich.Sortierung1Art = 0 Then
                        szSelect = szSelect & "DESC"
                    ElseIf objSettingsPersoenlich.Sortierung1Art = 1 Then
                        szSelect = szSelect & "ASC"
                    End If
                Case 3
                    szSelect = szSelect & "ArchivHeader.HVorgangsArt ASC"
                    szSelect = szSelect & ", ArchivHeader.HVorgangsNr "
                    If objSettingsPersoenlich.Sortierung1Art = 0 Then
                        szSelect = szSelect & "DESC"
                    ElseIf objSettingsPersoenlich.Sortierung1Art = 1 Then
                        szSelect = szSelect & "ASC"
                    End If
            End Select
            ' für Sort-Abfrage dürfen nur die berücksichtigt werden, die in der Select-Abfrage vorhanden sind
            If objSettingsPersoenlich.Sortierung2Art <> 2 Then
                If objSettingsPersoenlich.Sortierung2 <> objSettingsPersoenlich.Sortierung1 Then
                    Select Case objSettingsPersoenlich.Sortierung2
                        Case 0
                            szSelect = szSelect & ", ArchivHeader.ID "
                            If objSettingsPersoenlich.Sortierung2Art = 0 Then
                                szSelect = szSelect & "DESC"
                            ElseIf objSettingsPersoenlich.Sortierung2Art = 1 Then
                                szSelect = szSelect & "ASC"
                            End If
                        Case 1
                            szSelect = szSelect & ", ArchivHeader.Betreff "
                            If objSettingsPersoenlich.Sortierung2Art = 0 Then
                                szSelect = szSelect & "DESC"
                            ElseIf objSettingsPersoenlich.Sortierung2Art = 1 Then
                                szSelect = szSelect & "ASC"
                            End If
                        Case 2
                            szSelect = szSelect & ", ArchivHeader.DokumentTyp "
                            If objSettingsPersoenlich.Sortierung2Art = 0 Then
                                szSelect = szSelect & "DESC"
                            ElseIf objSettingsPersoenlich.Sortierung2Art = 1 Then
                                szSelect = szSelect & "ASC"
                            End If
                        Case 3
                            szSelect = szSelect & ", ArchivHeader.HVorgangsArt ASC"
                            szSelect = szSelect & ", ArchivHeader.HVorgangsNr "
                            If objSettingsPersoenlich.Sortierung2Art = 0 Then
                                szSelect = szSelect & "DESC"
                            ElseIf objSettingsPersoenlich.Sortierung2Art = 1 Then
                                szSelect = szSelect & "ASC"
                            End If
                    End Select
                End If
            End If
        Else
            ' Same fixed order as in the subquery, used when either -4711 or -4712 was passed.
            szSelect = szSelect & " ArchivHeader.StrukturFix, MAX(ArchivVerzeichnisLink.fkArchivVerzeichnis) "
        End If

        Dim bHasFiles As Boolean = True
        ' The flag is passed as True. The built list is returned unchanged.
        Dim oList As List(Of clsArchivItem) = getArchivItemsList(szSelect, bHasFiles)

        Return oList

    End Function

    ''' <summary>
    ''' Shortcut that never includes deleted headers.
    ''' </summary>
    Public Overloads Function getArchivItemsListAlle(oAnzeigeFilter As clsInitAnzeigefilter, iPageNr As Integer) As List(Of clsArchivItem)
        Return getArchivItemsListAlle(oAnzeigeFilter, iPageNr, False)
    End Function


    ''' <summary>
    ''' Collects files on disk for items whose user field number iBenutzerfeldIndex equals
    ''' sBenutzerfeldWert. The returned dictionary is keyed by full file path.
    ''' </summary>
    Public Overloads Function getArchivItemsMM(oAnzeigeFilter As clsInitAnzeigefilter, iBenutzerfeldIndex As Integer,
                                                          sBenutzerfeldWert As String) As Dictionary(Of String, clsArchivItem)
        ' Page -1 turns off paging, so up to 99999 headers are loaded. The display filter still
        ' applies, and deleted headers are left out.
        Dim oItemList As List(Of clsArchivItem) = getArchivItemsListAlle(oAnzeigeFilter, -1, False)
        Dim oItemDic As New Dictionary(Of String, clsArchivItem)
        For Each oArchivItem As clsArchivItem In oItemList
            Dim bTreffer As Boolean = False
            ' Only indexes 1 to 5 are checked. Any other index yields no hits, so the result is an
            ' empty dictionary.
            Select Case (iBenutzerfeldIndex)
                Case 1
                    ' The VB string comparison treats Nothing and an empty string as equal. An
                    ' unset field therefore matches an empty search value.
                    If oArchivItem.Benutzerfeld1 = sBenutzerfeldWert Then bTreffer = True
                Case 2
                    If oArchivItem.Benutzerfeld2 = sBenutzerfeldWert Then bTreffer = True
                Case 3
                    If oArchivItem.Benutzerfeld3 = sBenutzerfeldWert Then bTreffer = True
                Case 4
                    If oArchivItem.Benutzerfeld4 = sBenutzerfeldWert Then bTreffer = True
                Case 5
                    If oArchivItem.Benutzerfeld5 = sBenutzerfeldWert Then bTreffer = True
            End Select

            ' One item can add several entries, one per file whose unpacked revision exists on
            ' disk.
            If bTreffer Then GetFileInTmpFolder(oArchivItem, oItemDic, Me)

        Next

        Return oItemDic

    End Function

    ' Holt sich die alte Version (nicht die aktuellste, weil sonst doppelte im Archiv)
    ' weil die MM aus dem FC immer gleich sein sollen.
    Private Function GetFileInTmpFolder(ByRef oArchivItem As clsArchivItem,
                                        ByRef oDic As Dictionary(Of String, clsArchivItem),
                                        ByRef objArchivSrv As clsbnNETArchivSrv) As Boolean

        ' For each file of the item, loads the revision given by LastFileRevision, resolves its
        ' unpacked path, and adds the path with the item to oDic if the file exists. Items without
        ' files add nothing. Keys are full paths, so Dictionary.Add raises an exception if two
        ' revisions resolve to the same path.
        If oArchivItem.Files(objArchivSrv).Count > 0 Then

            ' immer holen
            Dim iLastRevCount As Integer = 0
            Dim iLastRev As Integer = 0
            ' Alle files durchlaufen, die pro File aktuellen Revision holen
            For Each oAIFile As clsArchivFile In oArchivItem.Files(objArchivSrv)
                ' Files and revisions are read through the service passed in, not through Me.
                Dim iFileRevId As Integer = oAIFile.LastFileRevision(objArchivSrv).ID
                ' Loads archive, item, file and revision together. A false state skips the file
                ' silently.
                Dim objArchivFileRevisionContainer As clsArchivFileRevisionContainer = objArchivSrv.getArchivFilesRevisionFull(iFileRevId)

                If objArchivFileRevisionContainer.state Then
                    Dim ZielPfad As String = "" '(entpackt)"
                    Dim QuellDatei As String = ""
                    ' Called with an empty ZielPfad and both flags False. An empty result means no
                    ' path was produced, and the file is skipped.
                    QuellDatei = objArchivSrv.getFileRevisionPathUnzipped(objArchivFileRevisionContainer.objArchiv,
                        objArchivFileRevisionContainer.objArchivItem, objArchivFileRevisionContainer.objArchivFile,
                        objArchivFileRevisionContainer.objArchivFileRevision, ZielPfad, False, False)

                    If QuellDatei <> "" Then
                        ' Despite its name, di is a FileInfo. The existence check keeps paths that
                        ' do not exist on disk out of the dictionary.
                        Dim di As New IO.FileInfo(QuellDatei)
                        If di.Exists Then
                            ' Falls derselbe Key schon über ID vorhanden ist.. umgehen -> Erst mal ausfiltern
                            oDic.Add(di.FullName, oArchivItem)
                        End If
                    End If
                Else
                End If
            Next
        End If

    End Function

    ''' <summary>
    ''' Lists all non-deleted headers with at least one revision in archive iArchivID. The condition
    ''' on ArchivFilesRevision in WHERE drops headers without revisions despite the LEFT JOIN. The
    ''' file count and maxima therefore cover only that archive's files and revisions. There is no ORDER BY, so
    ''' row order is not fixed.
    ''' </summary>
    Public Function getArchivItemsListAlleInArchiv(iArchivID As Integer) As List(Of clsArchivItem)

        Dim szSelect As String

        szSelect = "SELECT "
        szSelect = szSelect & "ArchivHeader.ID, ArchivHeader.Betreff, ArchivHeader.Bemerkung, ArchivHeader.DokumentTyp, ArchivHeader.StrukturFix, ArchivHeader.HVorgangsArt, ArchivHeader.HVorgangsNr, ArchivHeader.HAdrNrGes1, ArchivHeader.HAdrNrGes2, ArchivHeader.HAdrNrGes3, ArchivHeader.HBezugsArt1, ArchivHeader.HBezugsNr1, ArchivHeader.HBezugsArt2, ArchivHeader.HBezugsNr2, ArchivHeader.Kategorie, ArchivHeader.Benutzerfeld1, ArchivHeader.Benutzerfeld2, ArchivHeader.Benutzerfeld3, ArchivHeader.Benutzerfeld4, ArchivHeader.Benutzerfeld5, ArchivHeader.Privat, ArchivHeader.ManuellArchiviert, ArchivHeader.Geloescht, ArchivHeader.GeaendertVon, ArchivHeader.GeaendertAm, ArchivHeader.ErstelltVon, ArchivHeader.ErstelltAm, "
        ' The count subquery counts only this header's files that have at least one revision in
        ' the archive. The archive ID is inserted as digits.
        szSelect = szSelect & "(SELECT COUNT(*) FROM ArchivFiles AS AF WHERE AF.fkArchivHeader = ArchivHeader.ID AND AF.ID IN (SELECT AFR.fkArchivFiles FROM ArchivFilesRevision AS AFR WHERE AFR.fkArchive = " & iArchivID.ToString & ")) AS AnzArchivFiles, MAX(ArchivFilesRevision.Revision) AS MaxArchivFilesRevision, MAX(ArchivFilesRevision.Dateiendung) AS ArchivFileRevisionDateiendung, MAX(ArchivVerzeichnisLink.fkArchivVerzeichnis) AS ArchivVerzeichnisLinkID  "
        szSelect = szSelect & "FROM (((ArchivHeader LEFT JOIN ArchivFiles ON ArchivHeader.ID = ArchivFiles.fkArchivHeader) LEFT JOIN ArchivFilesRevision ON ArchivFiles.ID = ArchivFilesRevision.fkArchivFiles) LEFT JOIN ArchivRelations ON ArchivHeader.ID = ArchivRelations.fkArchivHeader) LEFT JOIN ArchivVerzeichnisLink ON ArchivHeader.ID = ArchivVerzeichnisLink.fkArchivHeader "
        ' Because WHERE tests a column of the LEFT JOINed revision table, headers without matching
        ' revisions drop out.
        szSelect = szSelect & "WHERE ArchivFilesRevision.fkArchive = " & iArchivID.ToString & " AND ArchivHeader.Geloescht = 0 "

        ' GroupBy ... 
        szSelect = szSelect & "GROUP BY ArchivHeader.ID, ArchivHeader.Betreff, ArchivHeader.Bemerkung, ArchivHeader.DokumentTyp, ArchivHeader.StrukturFix, ArchivHeader.HVorgangsArt, ArchivHeader.HVorgangsNr, ArchivHeader.HAdrNrGes1, ArchivHeader.HAdrNrGes2, ArchivHeader.HAdrNrGes3, ArchivHeader.HBezugsArt1, ArchivHeader.HBezugsNr1, ArchivHeader.HBezugsArt2, ArchivHeader.HBezugsNr2, ArchivHeader.Kategorie, ArchivHeader.Benutzerfeld1, ArchivHeader.Benutzerfeld2, ArchivHeader.Benutzerfeld3, ArchivHeader.Benutzerfeld4, ArchivHeader.Benutzerfeld5, ArchivHeader.Privat, ArchivHeader.ManuellArchiviert, ArchivHeader.Geloescht, ArchivHeader.GeaendertVon, ArchivHeader.GeaendertAm, ArchivHeader.ErstelltVon, ArchivHeader.ErstelltAm "

        Dim bHasFiles As Boolean = True
        ' Returns whatever getArchivItemsList builds from the statement, with the flag passed as
        ' True.
        Return getArchivItemsList(szSelect, bHasFiles)

    End Function

    ''' <summary>
    ''' Returns the next batch of at most iTop headers with IDs above iFromID, restricted to archive
    ''' iArchivID. The caller passes the last ID of the previous batch to continue.
    ''' </summary>
    Public Function getArchivItemsListNextPartInArchiv(iArchivID As Integer, iTop As Integer, iFromID As Integer) As List(Of clsArchivItem)

        Dim szSelect As String

        ' iTop goes straight into the statement. For example, iTop = 100 gives "SELECT TOP 100".
        szSelect = "SELECT TOP " & iTop.ToString & " "
        szSelect = szSelect & "ArchivHeader.ID, ArchivHeader.Betreff, ArchivHeader.Bemerkung, ArchivHeader.DokumentTyp, ArchivHeader.StrukturFix, ArchivHeader.HVorgangsArt, ArchivHeader.HVorgangsNr, ArchivHeader.HAdrNrGes1, ArchivHeader.HAdrNrGes2, ArchivHeader.HAdrNrGes3, ArchivHeader.HBezugsArt1, ArchivHeader.HBezugsNr1, ArchivHeader.HBezugsArt2, ArchivHeader.HBezugsNr2, ArchivHeader.Kategorie, ArchivHeader.Benutzerfeld1, ArchivHeader.Benutzerfeld2, ArchivHeader.Benutzerfeld3, ArchivHeader.Benutzerfeld4, ArchivHeader.Benutzerfeld5, ArchivHeader.Privat, ArchivHeader.ManuellArchiviert, ArchivHeader.Geloescht, ArchivHeader.GeaendertVon, ArchivHeader.GeaendertAm, ArchivHeader.ErstelltVon, ArchivHeader.ErstelltAm, "
        szSelect = szSelect & "(SELECT COUNT(*) FROM ArchivFiles AS AF WHERE AF.fkArchivHeader = ArchivHeader.ID AND AF.ID IN (SELECT AFR.fkArchivFiles FROM ArchivFilesRevision AS AFR WHERE AFR.fkArchive = " & iArchivID.ToString & ")) AS AnzArchivFiles, MAX(ArchivFilesRevision.Revision) AS MaxArchivFilesRevision, MAX(ArchivFilesRevision.Dateiendung) AS ArchivFileRevisionDateiendung, MAX(ArchivVerzeichnisLink.fkArchivVerzeichnis) AS ArchivVerzeichnisLinkID  "
        szSelect = szSelect & "FROM (((ArchivHeader LEFT JOIN ArchivFiles ON ArchivHeader.ID = ArchivFiles.fkArchivHeader) LEFT JOIN ArchivFilesRevision ON ArchivFiles.ID = ArchivFilesRevision.fkArchivFiles) LEFT JOIN ArchivRelations ON ArchivHeader.ID = ArchivRelations.fkArchivHeader) LEFT JOIN ArchivVerzeichnisLink ON ArchivHeader.ID = ArchivVerzeichnisLink.fkArchivHeader "
        ' Ascending ID order together with ID > iFromID makes each batch pick up right after the
        ' last one. For example, start with iFromID = 0. If the batch ends at ID 512, the next
        ' call passes 512, and the list comes back empty once no higher IDs remain.
        szSelect = szSelect & "WHERE ArchivHeader.ID > " & iFromID.ToString & " AND ArchivFilesRevision.fkArchive = " & iArchivID.ToString & " AND ArchivHeader.Geloescht = 0 "

        ' GroupBy ... 
        szSelect = szSelect & "GROUP BY ArchivHeader.ID, ArchivHeader.Betreff, ArchivHeader.Bemerkung, ArchivHeader.DokumentTyp, ArchivHeader.StrukturFix, ArchivHeader.HVorgangsArt, ArchivHeader.HVorgangsNr, ArchivHeader.HAdrNrGes1, ArchivHeader.HAdrNrGes2, ArchivHeader.HAdrNrGes3, ArchivHeader.HBezugsArt1, ArchivHeader.HBezugsNr1, ArchivHeader.HBezugsArt2, ArchivHeader.HBezugsNr2, ArchivHeader.Kategorie, ArchivHeader.Benutzerfeld1, ArchivHeader.Benutzerfeld2, ArchivHeader.Benutzerfeld3, ArchivHeader.Benutzerfeld4, ArchivHeader.Benutzerfeld5, ArchivHeader.Privat, ArchivHeader.ManuellArchiviert, ArchivHeader.Geloescht, ArchivHeader.GeaendertVon, ArchivHeader.GeaendertAm, ArchivHeader.ErstelltVon, ArchivHeader.ErstelltAm "

        ' OrderBy ... 
        szSelect = szSelect & "ORDER BY ArchivHeader.ID ASC"

        Dim bHasFiles As Boolean = True
        ' Same conversion as the method above, with the flag passed as True.
        Return getArchivItemsList(szSelect, bHasFiles)

    End Function

End Class
