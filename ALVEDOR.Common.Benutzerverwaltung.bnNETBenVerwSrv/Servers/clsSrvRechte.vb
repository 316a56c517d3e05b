' Supplies permission data for the user administration from two sources. Permission category trees
' are parsed from RechteVorgaben.xml and RechteOnline.xml under the application's Database folder,
' and per-user rights are read from the logRechte table. Each XML file is read lazily into its own
' SortedDictionary keyed by category name on first access, with NodeExtract recursing into
' subcategories and group entries; a failed load is reset so the next access retries. The three
' rights loaders run the same base query with different filters and return rights keyed by
' RechteID, wrapping failures in clsRightsException. checkMaxRecht caps a right according to the
' kind of object it applies to.
Option Explicit On
Option Infer Off


Imports System.Xml
Imports System.Xml.XPath
Imports ALVEDOR.Common.Benutzerverwaltung.bnNETBenVerwSrv.Datenobjekte
Imports ALVEDOR.Common.Benutzerverwaltung.bnNETBenVerwSrv.BenVerwExceptions
Imports ALVEDOR.Basics.bnNETDbConn

Namespace Servers

    ''' <summary>
    ''' Designates RechteKategorien as the default member, which reflection and late-bound calls use
    ''' when no member name is given.
    ''' </summary>
    <System.Reflection.DefaultMember("RechteKategorien")>
    Public Class clsSrvRechte
        Implements IDisposable

        Private disposedValue As Boolean

        Protected Overridable Sub Dispose(ByVal disposing As Boolean)
            If Not Me.disposedValue Then
                If disposing Then
                End If

                ' Both caches are cleared and dropped; since their getters rebuild on Nothing, any
                ' access after Dispose parses the XML files again.
                If myDictKategorien IsNot Nothing Then myDictKategorien.Clear()
                myDictKategorien = Nothing

                If myDictOnlKats IsNot Nothing Then myDictOnlKats.Clear()
                myDictOnlKats = Nothing
            End If
            Me.disposedValue = True
        End Sub

        Public Sub Dispose() Implements IDisposable.Dispose
            Dispose(True)
            ALVEDOR.Basics.bnNETBasis.clsGarbageCollection.GCSuppressFinalize(Me)
        End Sub

        ''' <summary>
        ''' Top-level categories from RechteVorgaben.xml keyed by Kategoriename; Nothing means not
        ''' loaded yet.
        ''' </summary>
        Private myDictKategorien As SortedDictionary(Of String, clsRechteKategorie)

        Private ReadOnly Property Kategorien() As SortedDictionary(Of String, clsRechteKategorie)
            Get
                ' The dictionary is assigned before loading; if ladeKategorien throws it is reset
                ' to Nothing, so the next access loads it again.
                If myDictKategorien Is Nothing Then
                    myDictKategorien = New SortedDictionary(Of String, clsRechteKategorie)

                    Try
                        ladeKategorien()
                    Catch
                        myDictKategorien = Nothing
                        Throw
                    End Try
                End If
                Return myDictKategorien
            End Get
        End Property
        ''' <summary>
        ''' Same structure as myDictKategorien, but filled from RechteOnline.xml.
        ''' </summary>
        Private myDictOnlKats As SortedDictionary(Of String, clsRechteKategorie)

        Private ReadOnly Property OnlineKategorien() As SortedDictionary(Of String, clsRechteKategorie)
            Get
                If myDictOnlKats Is Nothing Then
                    myDictOnlKats = New SortedDictionary(Of String, clsRechteKategorie)

                    Try
                        ladeOnlKategorien()
                    Catch
                        myDictOnlKats = Nothing
                        Throw
                    End Try
                End If
                Return myDictOnlKats
            End Get
        End Property


        ''' <summary>
        ''' Copies the values into a new array in the dictionary's key order. With no categories the
        ''' ReDim upper bound is -1, which yields an empty array rather than an error.
        ''' </summary>
        Public ReadOnly Property RechteKategorien() As clsRechteKategorie()
            Get
                Dim arrKats() As clsRechteKategorie
                ReDim arrKats(Kategorien.Values.Count - 1)

                Kategorien.Values.CopyTo(arrKats, 0)

                Return arrKats
            End Get
        End Property

        ''' <summary>
        ''' Lookup by exact key, loading the categories first if needed; a missing name throws
        ''' ArgumentException instead of returning Nothing.
        ''' </summary>
        Public ReadOnly Property RechteKategorien(ByVal Kategorie As String) As clsRechteKategorie
            Get
                If Not Kategorien.ContainsKey(Kategorie) Then Throw New ArgumentException(String.Format("Die gesuchte Kategorie '{0}' ist nicht vorhanden.", Kategorie))
                Return Kategorien(Kategorie)
            End Get
        End Property

        ''' <summary>
        ''' Same lookup rule as RechteKategorien(Kategorie), applied to the online categories.
        ''' </summary>
        Public ReadOnly Property OnlineRechteKategorien(ByVal Kategorie As String) As clsRechteKategorie
            Get
                If Not OnlineKategorien.ContainsKey(Kategorie) Then Throw New ArgumentException(String.Format("Die gesuchte Kategorie '{0}' ist nicht vorhanden.", Kategorie))
                Return OnlineKategorien(Kategorie)
            End Get
        End Property

        Public ReadOnly Property OnlineRechteKategorien() As clsRechteKategorie()
            Get
                Dim arrKats() As clsRechteKategorie
                ReDim arrKats(OnlineKategorien.Values.Count - 1)

                OnlineKategorien.Values.CopyTo(arrKats, 0)

                Return arrKats
            End Get
        End Property


        ''' <summary>
        ''' Only direct children of the root element Rechtevorgaben named Kategorie become top-level
        ''' entries, and other children are skipped. A missing root makes the For Each fail on
        ''' Nothing, and a repeated Kategoriename makes Add throw; in either case the getter resets
        ''' the cache and rethrows.
        ''' </summary>
        Private Sub ladeOnlKategorien()
            Dim objXML As New Xml.XmlDocument
            objXML.LoadXml(xmlOnlErmitteln)

            Dim objNodeKat As XmlNode
            Dim objKat As clsRechteKategorie

            For Each objNodeKat In objXML("Rechtevorgaben")
                If objNodeKat.Name = "Kategorie" Then
                    objKat = New clsRechteKategorie(objNodeKat.Attributes("Kategoriename").Value)

                    NodeExtract(objNodeKat, objKat)

                    myDictOnlKats.Add(objKat.Name, objKat)
                End If
            Next

        End Sub

        ''' <summary>
        ''' Same parsing as ladeOnlKategorien, but fed from RechteVorgaben.xml into
        ''' myDictKategorien.
        ''' </summary>
        Private Sub ladeKategorien()
            Dim objXML As New Xml.XmlDocument
            objXML.LoadXml(xmlErmitteln)

            Dim objNodeKat As XmlNode
            Dim objKat As clsRechteKategorie

            For Each objNodeKat In objXML("Rechtevorgaben")
                If objNodeKat.Name = "Kategorie" Then
                    objKat = New clsRechteKategorie(objNodeKat.Attributes("Kategoriename").Value)

                    NodeExtract(objNodeKat, objKat)

                    myDictKategorien.Add(objKat.Name, objKat)
                End If
            Next
        End Sub

        ''' <summary>
        ''' Walks the children of one category node. A child carrying Kategoriename becomes a
        ''' subcategory and is processed recursively to any depth, a child carrying Gruppenname
        ''' becomes a clsRecht added to the category, and any other child is ignored. Kategoriename
        ''' is tested first, so a node with both attributes is treated as a subcategory.
        ''' </summary>
        Private Sub NodeExtract(ByVal node As XmlNode, ByRef objKat As clsRechteKategorie)
            Dim objNodeR As XmlNode
            Dim objUnterkat As clsRechteKategorie = Nothing
            Dim objRZu As clsRecht

            For Each objNodeR In node
                If objNodeR.Attributes("Kategoriename") IsNot Nothing Then
                    objUnterkat = New clsRechteKategorie(objNodeR.Attributes("Kategoriename").Value)
                    NodeExtract(objNodeR, objUnterkat)
                    objKat.addUnterkategorie(objUnterkat)
                ElseIf objNodeR.Attributes("Gruppenname") IsNot Nothing Then
                    objRZu = New clsRecht(objNodeR.Attributes("Gruppenname").Value)
                    ' The first three characters of GruppenID are dropped and the rest is
                    ' converted to Integer, so a value such as abc42 gives ID 42. A value of three
                    ' characters or fewer, or a non-numeric remainder, throws.
                    objRZu.ID = CType(objNodeR.Attributes("GruppenID").Value.Substring(3), Integer)
                    objRZu.RechteTyp = CType(objNodeR.Attributes("Rechtetyp").Value, clsRecht.enumRechteTyp)
                    If objNodeR.HasChildNodes Then
                        objRZu.Infotext = objNodeR("Info").InnerText
                    End If

                    objKat.addRechteGruppe(objRZu)
                End If
            Next

        End Sub

        Private Shared Function xmlErmitteln() As String

            ' A missing file is reported as clsRightsException with the KonfigFehlt text. Read
            ' errors are wrapped with the same message and keep the original exception as the
            ' inner exception.
            If IO.File.Exists(ALVEDOR.Common.bnNETBasis.clsBnNETInit.AppPath & "Database\RechteVorgaben.xml") = False Then Throw _
                New clsRightsException(My.Resources.txtNachrichten.KonfigFehlt)

            Dim objIn As IO.StreamReader
            Dim strXML As String = String.Empty

            Try
                objIn = New IO.StreamReader(ALVEDOR.Common.bnNETBasis.clsBnNETInit.AppPath & "Database\RechteVorgaben.xml")

                strXML = objIn.ReadToEnd
                objIn.Close()
                objIn.Dispose()

            Catch ex As Exception
                Throw New clsRightsException(My.Resources.txtNachrichten.KonfigFehlt, ex)
            End Try

            Return strXML
        End Function

        Private Shared Function xmlOnlErmitteln() As String

            ' Same checks and wrapping as xmlErmitteln, applied to RechteOnline.xml.
            If IO.File.Exists(ALVEDOR.Common.bnNETBasis.clsBnNETInit.AppPath & "Database\RechteOnline.xml") = False Then Throw _
                New clsRightsException(My.Resources.txtNachrichten.KonfigFehlt)

            Dim objIn As IO.StreamReader
            Dim strXML As String = String.Empty

            Try
                objIn = New IO.StreamReader(ALVEDOR.Common.bnNETBasis.clsBnNETInit.AppPath & "Database\RechteOnline.xml")

                strXML = objIn.ReadToEnd
                objIn.Close()
                objIn.Dispose()

            Catch ex As Exception
                Throw New clsRightsException(My.Resources.txtNachrichten.KonfigFehlt, ex)
            End Try

            Return strXML
        End Function

#Region " Rechteberechnung "

        ''' <summary>
        ''' Base query shared by the three rights loaders: {0} receives the user ID and each loader
        ''' appends its own filter.
        ''' </summary>
        Private Const mySql_RechteBasis As String = "SELECT RechteID, Recht FROM logRechte WHERE BenutzerID = {0}"

        ''' <summary>
        ''' Loads the user's personal rights, meaning rows whose Gruppenrecht is 0 or NULL, keyed by
        ''' RechteID. A duplicate RechteID makes Add throw, and that is wrapped in
        ''' clsRightsException like any query error.
        ''' </summary>
        Friend Function getRechte(ByVal ID As Integer) As SortedList(Of Integer, enumRechte)
            Dim mySql As String = String.Format(mySql_RechteBasis & " AND (Gruppenrecht = 0 OR Gruppenrecht IS NULL)", ID)
            Dim myRechte As New SortedList(Of Integer, enumRechte)

            Using myConnDB As New ALVEDOR.Basics.bnNETDbConn.clsConnDB
                ' OpenDatabase sits outside the Try, so a failure to open propagates unwrapped.
                ' Once the connection is open, the Finally closes it before the Using block
                ' disposes it.
                myConnDB.OpenDatabase(clsSrvGrunddaten.SrvGrdDaten.clsSrvDB(clsSrvDB.enumDBType.Benutzerdaten), 0)

                Try
                    Using myConnRS As New ALVEDOR.Basics.bnNETDbConn.clsConnRS()
                        myConnRS.Database = myConnDB

                        myConnRS.SQL(mySql, "LadeRechte:" & ID.ToString, 0)

                        myConnRS.MoveFirst()
                        Do Until myConnRS.EOF
                            myRechte.Add(CInt(myConnRS.Field("RechteID")), DirectCast(myConnRS.Field("Recht"), enumRechte))

                            myConnRS.MoveNext()
                        Loop

                    End Using

                Catch ex As Exception
                    Throw New clsRightsException(String.Format(My.Resources.txtNachrichten.FehlerLadenID & vbNewLine & mySql, ID), ex)
                Finally
                    myConnDB.CloseDatabase()
                End Try

            End Using

            Return myRechte

        End Function

        ''' <summary>
        ''' Like getRechte, but limited to RechteID above 99000, so the smallest possible key is
        ''' 99001. Here the connection is opened inside the Try, so failures to open are wrapped as
        ''' well.
        ''' </summary>
        Friend Function getOnlineRechte(ByVal ID As Integer) As SortedList(Of Integer, enumRechte)
            Dim mySql As String = String.Format(mySql_RechteBasis & " AND (Gruppenrecht = 0 OR Gruppenrecht IS NULL) AND RechteID > 99000", ID)
            Dim myRechte As New SortedList(Of Integer, enumRechte)

            Dim myConnRS As New ALVEDOR.Basics.bnNETDbConn.clsConnRS
            Dim myConnDB As ALVEDOR.Basics.bnNETDbConn.clsConnDB = Nothing

            Try
                myConnDB = New ALVEDOR.Basics.bnNETDbConn.clsConnDB
                myConnDB.OpenDatabase(clsSrvGrunddaten.SrvGrdDaten.clsSrvDB(clsSrvDB.enumDBType.Benutzerdaten), 0)

                myConnRS.Database = myConnDB

                myConnRS.SQL(mySql, "LadeRechte:" & ID.ToString, 0)

                myConnRS.MoveFirst()
                Do Until myConnRS.EOF
                    myRechte.Add(CInt(myConnRS.Field("RechteID")), DirectCast(myConnRS.Field("Recht"), enumRechte))

                    myConnRS.MoveNext()
                Loop

            Catch ex As Exception
                Throw New clsRightsException(String.Format(My.Resources.txtNachrichten.FehlerLadenID & vbNewLine & mySql, ID), ex)

            Finally
                myConnRS.Dispose()
                myConnRS = Nothing

                If myConnDB IsNot Nothing Then
                    myConnDB.CloseDatabase()
                    myConnDB.Dispose()
                    myConnDB = Nothing
                End If

            End Try

            Return myRechte

        End Function


        ''' <summary>
        ''' Loads the rights flagged as group rights. Gruppenrecht &lt;&gt; 0 excludes NULL rows, so
        ''' this query and getRechte together cover each of the user's rows exactly once.
        ''' </summary>
        Friend Function getGruppenRechte(ByVal ID As Integer) As SortedList(Of Integer, enumRechte)
            Dim mySql As String = String.Format(mySql_RechteBasis & " AND Gruppenrecht <> 0 ", ID)
            Dim myRechte As New SortedList(Of Integer, enumRechte)

            Dim myConnRS As New ALVEDOR.Basics.bnNETDbConn.clsConnRS
            Dim myConnDB As ALVEDOR.Basics.bnNETDbConn.clsConnDB = Nothing

            Try
                myConnDB = New ALVEDOR.Basics.bnNETDbConn.clsConnDB
                myConnDB.OpenDatabase(clsSrvGrunddaten.SrvGrdDaten.clsSrvDB(clsSrvDB.enumDBType.Benutzerdaten), 0)

                myConnRS.Database = myConnDB

                myConnRS.SQL(mySql, "LadeRechte:" & ID.ToString, 0)

                myConnRS.MoveFirst()
                Do Until myConnRS.EOF
                    myRechte.Add(CInt(myConnRS.Field("RechteID")), DirectCast(myConnRS.Field("Recht"), enumRechte))

                    myConnRS.MoveNext()
                Loop

            Catch ex As Exception
                Throw New clsRightsException(String.Format(My.Resources.txtNachrichten.FehlerLadenID & vbNewLine & mySql, ID), ex)

            Finally
                myConnRS.Dispose()
                myConnRS = Nothing

                If myConnDB IsNot Nothing Then
                    myConnDB.CloseDatabase()
                    myConnDB.Dispose()
                    myConnDB = Nothing
                End If

            End Try

            Return myRechte

        End Function

#End Region

        ''' <summary>
        ''' Caps a right at the highest level allowed for the object kind of the given clsRecht: a
        ''' status above the cap is replaced by the capped value, and anything else is returned
        ''' unchanged. For example, RechteTyp Zeile with a status of 40 yields Schreiben, while a
        ''' status of 20 is returned as 20.
        ''' </summary>
        Friend Shared Function checkMaxRecht(ByVal objRecht As clsRecht, ByVal Rechtstatus As enumRechte) As enumRechte

            Select Case objRecht.RechteTyp

                ' Dialog and Feld have empty branches, so their status passes through without a
                ' cap.
                Case clsRecht.enumRechteTyp.Dialog

                Case clsRecht.enumRechteTyp.Feld

                Case clsRecht.enumRechteTyp.Klasse
                    If CInt(Rechtstatus) > 10 Then Return enumRechte.Lesen

                Case clsRecht.enumRechteTyp.Objekt
                    If CInt(Rechtstatus) > 30 Then Return enumRechte.Löschen

                Case clsRecht.enumRechteTyp.Zeile
                    If CInt(Rechtstatus) > 20 Then Return enumRechte.Schreiben

                ' VB Case blocks do not fall through, so Dokument gets no cap and does not share
                ' the Dateiordner limit.
                Case clsRecht.enumRechteTyp.Dokument
                Case clsRecht.enumRechteTyp.Dateiordner
                    If CInt(Rechtstatus) > 20 Then Return enumRechte.Schreiben

                Case clsRecht.enumRechteTyp.Dateien
                    If CInt(Rechtstatus) > 30 Then Return enumRechte.Löschen
            End Select

            Return Rechtstatus
        End Function

    End Class

End Namespace
