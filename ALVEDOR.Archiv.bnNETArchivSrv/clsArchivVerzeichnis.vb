''' <summary>
''' Represents one archive folder with its child folders and a per-group rights string of the form
''' "groupID=right|groupID=right". GetRechteItems parses that string into a dictionary, and
''' RechteDicToString writes a dictionary back. SetRechteItems and AddRechteItem go through these
''' two, so the string keeps that format. GetRechtVZEffektiv combines the parsed rights with a
''' user's groups to pick the right that applies to the folder.
''' </summary>
Public Class clsArchivVerzeichnis
    Public ID As Integer = -1
    Public ParentID As Integer = -1
    Public Bezeichnung As String = ""
    Public Beschreibung As String = ""
    ''' <summary>
    ''' Empty means the folder has no rights of its own, which makes GetRechtVZEffektiv use the
    ''' general right instead.
    ''' </summary>
    Private _Rechte As String = ""
    Public GeaendertVon As String = ""
    Public GeaendertAm As Date
    Public ErstelltVon As String = ""
    Public ErstelltAm As Date
    ''' <summary>
    ''' Starts as an empty list, so HasChilds stays False until children are added.
    ''' </summary>
    Public ArchivVzChildItems As List(Of clsArchivVerzeichnis) = New List(Of clsArchivVerzeichnis)

    ReadOnly Property Rechte As String
        Get
            Return _Rechte
        End Get
    End Property

    ReadOnly Property HasChilds As Boolean
        Get
            If ArchivVzChildItems.Count > 0 Then
                Return True
            Else
                Return False
            End If
        End Get
    End Property

    ''' <summary>
    ''' Stores the string as given; GetRechteItems later skips any parts that do not parse.
    ''' </summary>
    Public Sub SetRechte(ByVal sRechte As String)
        _Rechte = sRechte
    End Sub

    ''' <summary>
    ''' Nothing or an empty dictionary clears the rights and so turns folder-specific rights off;
    ''' the result is always True.
    ''' </summary>
    Public Function SetRechteItems(ByVal dicRechteItems As Dictionary(Of Integer, Integer)) As Boolean
        If dicRechteItems IsNot Nothing Then
            If dicRechteItems.Count > 0 Then
                _Rechte = RechteDicToString(dicRechteItems)
            Else
                _Rechte = ""
            End If
        Else
            _Rechte = ""
        End If
        Return True
    End Function

    Public Function GetRechteItems() As Dictionary(Of Integer, Integer)
        Dim myRechteItems As New Dictionary(Of Integer, Integer)
        ' A string with neither separator, such as "5", yields an empty dictionary.
        If _Rechte.Contains("|") Or _Rechte.Contains("=") Then
            Dim aRechteItems As String() = _Rechte.Split("|")

            For Each sRechteItem In aRechteItems
                ' Parts without exactly one "=" or with a non-integer side are skipped, and for a
                ' repeated group ID the first entry wins. For example, "3=2|x=1|3=4|7=1" gives
                ' {3:2, 7:1}.
                If sRechteItem.Contains("=") Then
                    Dim aRechteItem As String() = sRechteItem.Split("=")
                    If aRechteItem.Length() = 2 Then
                        Dim iGruppenID As Integer = -1
                        Dim iRecht As Integer = -1
                        If Integer.TryParse(aRechteItem(0), iGruppenID) = True Then
                            If Integer.TryParse(aRechteItem(1), iRecht) = True Then
                                If myRechteItems.ContainsKey(iGruppenID) = False Then
                                    myRechteItems.Add(iGruppenID, iRecht)
                                End If
                            End If
                        End If
                    End If
                End If
            Next


        End If

        Return myRechteItems
    End Function


    ''' <summary>
    ''' When folder rights are set, the result is the highest right among the user's groups, or 0 if
    ''' none of them is listed or the string does not parse; the general right is then ignored even
    ''' if it is higher. For example, rights "3=2|7=1" with groups {7, 9} and a general right of 3
    ''' give 1.
    ''' </summary>
    Public Function GetRechtVZEffektiv(ByVal listGruppenIDs As List(Of Integer), ByVal iRechtAllgemein As Integer) As Integer
        Dim iRechtEffektiv As Integer = 0

        '09.01.2013 wenn an diesem Archiv-Verzeichnis Spezialrechte vergeben wurden, ...

        If _Rechte <> "" Then
            '... dann ermittle zuerst das höchste Recht der Gruppen eines Users ...

            '... und entnimm aus der Dictionary von Rechti pro Gruppe für denUser die höchste Rechtestufe.
            For Each keyRecht In GetRechteItems()
                If listGruppenIDs.Contains(keyRecht.Key) Then
                    If keyRecht.Value > iRechtEffektiv Then
                        iRechtEffektiv = keyRecht.Value
                    End If
                End If
            Next

        Else
            '... ansonsten gelten die Archiv_gemeinsam_alle-rechte.
            iRechtEffektiv = iRechtAllgemein
        End If

        Return iRechtEffektiv
    End Function

    Public Sub AddRechteItem(ByVal iGruppenID As Integer, ByVal iRecht As Integer)
        Dim sRechte As String = ""
        ' Replaces an existing group's right or adds a new group, then rewrites the whole string.
        ' If nothing parsable was stored, the string becomes just "group=right", which drops any
        ' unparsable text.
        Dim dicRechteItems As Dictionary(Of Integer, Integer) = GetRechteItems()
        If dicRechteItems IsNot Nothing Then
            If dicRechteItems.Count > 0 Then
                If dicRechteItems.ContainsKey(iGruppenID) = True Then
                    dicRechteItems(iGruppenID) = iRecht
                Else
                    dicRechteItems.Add(iGruppenID, iRecht)
                End If
                sRechte = RechteDicToString(dicRechteItems)
            Else
                sRechte = iGruppenID.ToString + "=" + iRecht.ToString
            End If
        Else
            sRechte = iGruppenID.ToString + "=" + iRecht.ToString
        End If
        _Rechte = sRechte
    End Sub

    ''' <summary>
    ''' Joins the entries in the dictionary's enumeration order with "|" between them and none at
    ''' the ends; for example, {3:2, 7:1} gives "3=2|7=1", and an empty dictionary gives "".
    ''' </summary>
    Private Function RechteDicToString(ByVal dicRechteItems As Dictionary(Of Integer, Integer)) As String
        Dim sRechte As String = ""
        Dim i As Integer = 0
        For Each keyValue In dicRechteItems
            If i > 0 Then
                sRechte += "|"
            End If
            sRechte += keyValue.Key.ToString + "=" + keyValue.Value.ToString
            i += 1
        Next

        Return sRechte
    End Function
End Class
