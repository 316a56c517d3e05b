''' <summary>
''' Supplies lookup queries and matching filter conditions for a few filter columns, each in a SQL
''' Server and an Access dialect. The constructor fills four lists in step, so one index selects a
''' lookup query and its where fragment in either dialect, and the IDs enum names those indexes. A
''' shared instance is created on first read of Instance, while the public constructor still lets
''' callers build independent copies. The where fragments carry composite-format placeholders such
''' as {0} and {1} for the values to be inserted.
''' </summary>
Public Class clsJoined
    ''' <summary>
    ''' The four lists are parallel: entry n of each belongs to the same filter column. Any addition
    ''' must go to all four at the same position, or later indexes fall out of step.
    ''' </summary>
    Public ListOfSQLAbfragen As List(Of String)
    Public ListOfAccessAbfragen As List(Of String)
    Public ListOfSQLWhere As List(Of String)
    Public ListOfAccessWhere As List(Of String)
    Private Shared _Instance As clsJoined
    ''' <summary>
    ''' The instance is created lazily on the first read, and later reads return the same object and
    ''' its lists.
    ''' </summary>
    Public Shared ReadOnly Property Instance() As clsJoined

        Get
            If _Instance Is Nothing Then

                _Instance = New clsJoined

            End If
            Return _Instance
        End Get
    End Property
    Public Sub New()
        ListOfSQLAbfragen = New List(Of String)
        ListOfAccessAbfragen = New List(Of String)
        ListOfSQLWhere = New List(Of String)
        ListOfAccessWhere = New List(Of String)
        Dim SQLText As String

        ' Collects each distinct calendar day that appears as a start or an end. It takes
        ' TerminVon and TerminBis from the linked MontStrgTermine row, and Montjourn.Termin and
        ' Montjourn.TerminBis for journal rows whose linked start or end is null. UNION merges the
        ' four parts and drops repeated days. WHERE 1=1 is always true and leaves a clause that
        ' further conditions can extend with AND.
        SQLText = <![CDATA[
            SELECT distinct CAST(MontStrgTermine.TerminVon AS DATE)  as genericfieldname 
            FROM Montjourn 
            INNER join MontStrgTermine on MontJourn.TerminId=montstrgtermine.TerminID 
					left outer join MontStrgPers  on MontStrgPers.fkTerminID=MontStrgTermine.TerminID                
					left outer join Personal  on MontStrgPers.PersNr = Personal.PersonalNr and MontStrgPers.PersArt=1 				    
					left outer join AdrAdressen  on MontJourn.ADRNRGES=AdrAdressen.AdrNrGes
	                left outer join adrOrte on AdrAdressen.ort=adrOrte.OrtID
                  left outer join Regie on Regie.ProjNr=MontJourn.VorgangsNr and montjourn.Vorgangsart=0
                  left outer join Projekt on Projekt.ProjNr=montjourn.VorgangsNr and montjourn.Vorgangsart=1
                  left outer join WartAuftraege on WartAuftraege.AuftragsNr=montjourn.VorgangsNr and montjourn.Vorgangsart=2
            WHERE 1=1   
            union 
            SELECT distinct CAST(MontStrgTermine.TerminBis AS DATE)  as genericfieldname 
            FROM Montjourn 
            INNER join MontStrgTermine on MontJourn.TerminId=montstrgtermine.TerminID 
					left outer join MontStrgPers  on MontStrgPers.fkTerminID=MontStrgTermine.TerminID                
					left outer join Personal  on MontStrgPers.PersNr = Personal.PersonalNr and MontStrgPers.PersArt=1 				    
					left outer join AdrAdressen  on MontJourn.ADRNRGES=AdrAdressen.AdrNrGes
	                left outer join adrOrte on AdrAdressen.ort=adrOrte.OrtID
                  left outer join Regie on Regie.ProjNr=MontJourn.VorgangsNr and montjourn.Vorgangsart=0
                  left outer join Projekt on Projekt.ProjNr=montjourn.VorgangsNr and montjourn.Vorgangsart=1
                  left outer join WartAuftraege on WartAuftraege.AuftragsNr=montjourn.VorgangsNr and montjourn.Vorgangsart=2
             WHERE 1=1   
            union 
            SELECT distinct CAST(Montjourn.Termin AS DATE)  as genericfieldname 
            FROM Montjourn 
            left outer join MontStrgTermine on MontJourn.TerminId=montstrgtermine.TerminID 
					left outer join MontStrgPers  on MontStrgPers.fkTerminID=MontStrgTermine.TerminID                
					left outer join Personal  on MontStrgPers.PersNr = Personal.PersonalNr and MontStrgPers.PersArt=1 				    
					left outer join AdrAdressen  on MontJourn.ADRNRGES=AdrAdressen.AdrNrGes
	                left outer join adrOrte on AdrAdressen.ort=adrOrte.OrtID
                  left outer join Regie on Regie.ProjNr=MontJourn.VorgangsNr and montjourn.Vorgangsart=0
                  left outer join Projekt on Projekt.ProjNr=montjourn.VorgangsNr and montjourn.Vorgangsart=1
                  left outer join WartAuftraege on WartAuftraege.AuftragsNr=montjourn.VorgangsNr and montjourn.Vorgangsart=2
            where (MontStrgTermine.TerminVon is null and not (Montjourn.TerminBis is null) and not(Montjourn.Termin is null))
            union 
            SELECT distinct CAST(Montjourn.TerminBis AS DATE)  as genericfieldname 
            FROM Montjourn 
            left outer join MontStrgTermine on MontJourn.TerminId=montstrgtermine.TerminID 
					left outer join MontStrgPers  on MontStrgPers.fkTerminID=MontStrgTermine.TerminID                
					left outer join Personal  on MontStrgPers.PersNr = Personal.PersonalNr and MontStrgPers.PersArt=1 				    
					left outer join AdrAdressen  on MontJourn.ADRNRGES=AdrAdressen.AdrNrGes
	                left outer join adrOrte on AdrAdressen.ort=adrOrte.OrtID
                  left outer join Regie on Regie.ProjNr=MontJourn.VorgangsNr and montjourn.Vorgangsart=0
                  left outer join Projekt on Projekt.ProjNr=montjourn.VorgangsNr and montjourn.Vorgangsart=1
                  left outer join WartAuftraege on WartAuftraege.AuftragsNr=montjourn.VorgangsNr and montjourn.Vorgangsart=2
            where (MontStrgTermine.TerminBis is null and not (Montjourn.TerminBis is null) and not(Montjourn.Termin is null))
            order by CAST(MontStrgTermine.TerminVon AS DATE) desc
        ]]>.Value
        ListOfSQLAbfragen.Add(SQLText)
        ListOfAccessAbfragen.Add(SQLText)

        ' A row with a scheduled start and end is kept when its span overlaps the range from {0}
        ' up to but not including {1}. It is dropped if the end lies before {0} or the start is at
        ' or after {1}. The journal terms apply only where MontStrgTermine.TerminBis is null.
        ' Example: a schedule from day 5 to day 8, with {0} day 6 and {1} day 10, fails both tests
        ' and is kept.
        SQLText = <![CDATA[
                (not  ( MontStrgTermine.TerminBis < {0} or 
                MontStrgTermine.TerminVon >= {1}  or 
                (MontJourn.TerminBis< {0} and MontStrgTermine.TerminBis is null) or
                (MontJourn.Termin >= {1} and MontStrgTermine.TerminBis is null) or 
                (MontJourn.Termin is null and MontStrgTermine.TerminBis is null ) ) )
        ]]>.Value
        ListOfSQLWhere.Add(SQLText)
        ListOfAccessWhere.Add(SQLText)

        ' Lists each person once who has a PersArt 1 assignment to a schedule with a journal
        ' entry. Each row gives a display text such as "Name (17)" and the number, behind a
        ' constant false bitfeld column. The inner joins drop people without such an assignment.
        SQLText = <![CDATA[
                SELECT  distinct cast(0 as bit) as bitfeld, 
                    Personal.Name + ' (' + convert(varchar,Personal.PersonalNr) + ')' as Test,
                                                Personal.PersonalNr
                FROM Personal 
                    inner join MontStrgPers  on MontStrgPers.PersNr = Personal.PersonalNr and MontStrgPers.PersArt=1 
			        inner join MontStrgTermine on MontStrgTermine.TerminID=MontStrgPers.fkTerminID
	                inner join MontJourn on MontJourn.TerminID=MontStrgTermine.TerminID
					left outer join AdrAdressen  on MontJourn.ADRNRGES=AdrAdressen.AdrNrGes
	                left outer join adrOrte on AdrAdressen.ort=adrOrte.OrtID
                  left outer join Regie on Regie.ProjNr=MontJourn.VorgangsNr and montjourn.Vorgangsart=0
                  left outer join Projekt on Projekt.ProjNr=montjourn.VorgangsNr and montjourn.Vorgangsart=1
                  left outer join WartAuftraege on WartAuftraege.AuftragsNr=montjourn.VorgangsNr and montjourn.Vorgangsart=2
               WHERE 1=1   
                order by Personal.Name + ' (' + convert(varchar,Personal.PersonalNr) + ')'
                ]]>.Value
        ListOfSQLAbfragen.Add(SQLText)
        ListOfAccessAbfragen.Add(SQLText)

        ' REM GEWICHT
        ListOfSQLWhere.Add("")
        ' Together with the SQL entry just above, this puts an empty condition at index 1 of both
        ' where lists, beside the staff query. The weight entries that follow therefore land at
        ' index 2.
        ListOfAccessWhere.Add("")
        ' Sorts qualification rows into two groups by weight. ISNULL maps a missing weight to -1,
        ' so only a weight above zero gives 'ja' and 1, while zero, negative and missing weights
        ' give 'nein' and 0. Grouping by both CASE expressions yields at most two rows, with the 0
        ' group first.
        ListOfSQLAbfragen.Add("Select cast(0 as bit) as bitfeld,  CASE WHEN ISNULL(Gewicht, -1) > 0  THEN 'ja' ELSE 'nein' END AS genericfieldname1, CASE WHEN ISNULL(Gewicht, -1) > 0  THEN 1 ELSE 0 END AS genericfieldname2  from hptl_lagerartikelqualifikation LEFT JOIN hptl_LagerGewichtRohstoffe ON hptl_LagerArtikelQualifikation.LagerNr = hptl_LagerGewichtRohstoffe.LagerNr group by CASE WHEN ISNULL(Gewicht, -1) > 0  THEN 'ja' ELSE 'nein' END, CASE WHEN ISNULL(Gewicht, -1) > 0  THEN 1 ELSE 0  END   order by genericfieldname2 asc;")
        ' In Access, IIf(Gewicht>0,1,0) is 1 for a weight above zero and 0 for zero, negative
        ' or missing weight, because a comparison with Null is not true.
        ListOfAccessAbfragen.Add("SELECT 0 AS bitfeld, IIf(Gewicht>0,'ja','nein') AS Ausdr1, IIf(Gewicht>0,1,0) AS genericfieldname FROM hptl_lagerartikelqualifikation LEFT JOIN hptl_LagerGewichtRohstoffe ON hptl_lagerartikelqualifikation.LagerNr = hptl_LagerGewichtRohstoffe.LagerNr GROUP BY IIf(Gewicht>0,1,0), IIf(Gewicht>0,'ja','nein') ORDER BY IIf(Gewicht>0,1,0);")

        ' {0} takes the chosen group codes. For example, "1" keeps only items with a positive
        ' weight and "0,1" keeps both groups. The expression must match the one in the lookup
        ' query so that the codes agree.
        ListOfSQLWhere.Add(" CASE WHEN ISNULL(Gewicht, -1) > 0  THEN 1 ELSE 0 END IN ({0}) ")
        ListOfAccessWhere.Add(" (IIf(Gewicht>0,1,0)) IN ({0}) ")

    End Sub

    ''' <summary>
    ''' Each value is an index into the four lists built by the constructor.
    ''' </summary>
    Public Enum IDs
        MonteursteuerungTermine = 0
        MonteursteuerungMonteure
        MonteursteuerungOrt
        ''' <summary>
        ''' Ort, PLZ and Strasse all equal 2; HauptlagerRohstoffVorhanden is the weight query at index 2.
        ''' </summary>
        MonteursteuerungPLZ = 2
        MonteursteuerungStrasse = 2
        HauptlagerRohstoffVorhanden = 2
    End Enum

End Class
