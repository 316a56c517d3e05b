' Keeps an in-memory dictionary of links between one activity id and its auto-activity ids, keyed
' by the string "activityId|autoActivityId", and mirrors adds, deletes and loads in the workflow
' database through the server object's SQL helper. Each database method first checks whether the
' helper already holds an open workflow connection. If it does, the method treats it as a running
' transaction and leaves it open. Otherwise it opens the connection itself and closes and clears
' it before returning. The server object must be set through the constructor or WorkFlowServer
' before any of these methods run. Find clears the dictionary and refills it from a recordset, and
' the enumerators walk the dictionary's values.
Imports ALVEDOR.Basics.bnNETDbConn
''' <summary>
''' These three GUIDs must stay identical to the ClassId, InterfaceId and EventsId constants below,
''' because both sets identify the same COM class, interface and event interface.
''' </summary>
<ComClass("9C2AD604-1DC4-41bc-9475-B071CE16F8A2", "DEB95E93-B770-436d-8826-BE9AB7473A5D", "E0AF578A-3E28-4466-A06F-A1F5C8649B16")>
Public Class AktivitaetToAutoAktivitaeten
    Implements IEnumerable(Of AktivitaetToAutoAktivitaet)

#Region "COM-GUIDs"
    Public Const ClassId As String = "9C2AD604-1DC4-41bc-9475-B071CE16F8A2"
    Public Const InterfaceId As String = "DEB95E93-B770-436d-8826-BE9AB7473A5D"
    Public Const EventsId As String = "E0AF578A-3E28-4466-A06F-A1F5C8649B16"
#End Region

#Region "Memberdeklarationen"
    ' *** lokale WorkFlowServer-Klasse ***
    Private m_oWorkFlowSrv As clsWorkFlowSrv

    ' Aktivität zu AutoAktivitäten-Collection
    Private m_oAktiviätToAutoAktivitäten As New Dictionary(Of String, AktivitaetToAutoAktivitaet)

#End Region

#Region "Konstruktor/Destruktor"
    ''' <summary>
    ''' Parameterless constructor required for COM creation; it leaves the server reference Nothing,
    ''' so WorkFlowServer must be assigned before Add, Delete or Find, which all dereference it.
    ''' </summary>
    Sub New()

    End Sub

    Sub New(ByVal oWorkFlowSrv As clsWorkFlowSrv)
        ' *** Member zuweisen ***
        m_oWorkFlowSrv = oWorkFlowSrv
    End Sub

#End Region

#Region "öffentliche Eigenschaften"
    Public Property WorkFlowServer() As clsWorkFlowSrv
        Set(ByVal value As clsWorkFlowSrv)
            m_oWorkFlowSrv = value
        End Set
        Get
            WorkFlowServer = m_oWorkFlowSrv
        End Get
    End Property

    ''' <summary>
    ''' Counts only entries held in memory (after Find or Add), not rows in the database.
    ''' </summary>
    Public ReadOnly Property Count() As Integer
        Get
            ' *** Count zurückgeben ***
            Count = m_oAktiviätToAutoAktivitäten.Count
        End Get
    End Property

    ''' <summary>
    ''' The getter throws KeyNotFoundException for an unknown key; the setter adds or replaces an
    ''' entry in memory only and writes nothing to the database.
    ''' </summary>
    Default Public Property Item(ByVal sKey As String) As AktivitaetToAutoAktivitaet
        Get
            Item = CType(m_oAktiviätToAutoAktivitäten(sKey), AktivitaetToAutoAktivitaet)
        End Get
        Set(ByVal Value As AktivitaetToAutoAktivitaet)
            m_oAktiviätToAutoAktivitäten.Item(sKey) = Value
        End Set
    End Property

#End Region

#Region "öffentliche Funktionen"
    ''' <summary>
    ''' Writes one link to the database and, on success, to the dictionary; for ids 12 and 34 the
    ''' key is "12|34". The query step only checks that the helper call succeeded, and any existing
    ''' dictionary entry with the same key makes Dictionary.Add throw after the insert has run.
    ''' </summary>
    Public Function Add(ByVal nAktivaetenId As Integer,
                        ByVal nAutoAktivitaetenId As Integer) As Boolean
        Dim sKey As String
        Dim bIsTransm As Boolean

        sKey = nAktivaetenId.ToString & "|" & _
                nAutoAktivitaetenId.ToString

        ' *** Prüfen ob TransAction gestartet ist ***
        If m_oWorkFlowSrv.SQL.dbWorkFlow Is Nothing Then
            If m_oWorkFlowSrv.SQL.dbOpenWorkFlow = False Then
                ' *** Fehler beim Öffnen der Datenbank ***
                Return False
            End If
        Else
            ' A connection opened by the caller means this call is part of its transaction, so
            ' none of the exits below may close it.
            bIsTransm = True
        End If

        ' *** prüfen ob Daten existieren ***
        If m_oWorkFlowSrv.SQL.QueryAktivitätToAutoAktivität(sKey) = False Then
            ' *** Fehler beim Find ***
            If bIsTransm = False Then
                ' Release the recordset and close the connection only when this method opened it,
                ' so the next caller finds dbWorkFlow Nothing and opens a fresh one.
                m_oWorkFlowSrv.SQL.rsAktivitätToAutoAktivität = Nothing
                m_oWorkFlowSrv.SQL.dbWorkFlow.CloseDatabase()
                m_oWorkFlowSrv.SQL.dbWorkFlow = Nothing
            End If
            Return False
        End If

        ' *** Daten einfügen ***
        If m_oWorkFlowSrv.SQL.InsertAktivitätToAutoAktivität(sKey, nAktivaetenId, nAutoAktivitaetenId) = False Then
            ' *** Fehler beim Insert ***
            If bIsTransm = False Then
                m_oWorkFlowSrv.SQL.rsAktivitätToAutoAktivität = Nothing
                m_oWorkFlowSrv.SQL.dbWorkFlow.CloseDatabase()
                m_oWorkFlowSrv.SQL.dbWorkFlow = Nothing
            End If
            Return False
        Else
            ' *** Neuanlage in die Collection ***
            m_oAktiviätToAutoAktivitäten.Add(sKey, New AktivitaetToAutoAktivitaet)
            ' The entry is built without the server object, unlike entries loaded in the recordset
            ' helper, and takes its key and ids from the values just inserted.
            With m_oAktiviätToAutoAktivitäten(sKey)
                .AktivitaetenToAutoAktivitaetenKey = sKey
                .AktivitaetenId = nAktivaetenId
                .AutoAktivitaetenId = nAutoAktivitaetenId
            End With

            ' *** Datenbank freigeben ***
            If bIsTransm = False Then
                m_oWorkFlowSrv.SQL.rsAktivitätToAutoAktivität = Nothing
                m_oWorkFlowSrv.SQL.dbWorkFlow.CloseDatabase()
                m_oWorkFlowSrv.SQL.dbWorkFlow = Nothing
            End If

            ' *** Update erfolgreich ***
            Return True
        End If

    End Function

    ''' <summary>
    ''' Opens the connection once before the loop, so every nested single Add sees dbWorkFlow set,
    ''' treats it as a transaction and leaves it open; the whole batch shares one connection. For an
    ''' empty array GetUpperBound(0) is -1, the loop is skipped and True is returned.
    ''' </summary>
    Public Function Add(ByVal nAktivitaetenId As Integer,
                        ByVal nAutoAktivitaetenIds() As Integer) As Boolean
        Dim bIsTransm As Boolean
        Dim i As Integer

        ' *** Prüfen ob TransAction gestartet ist ***
        If m_oWorkFlowSrv.SQL.dbWorkFlow Is Nothing Then
            If m_oWorkFlowSrv.SQL.dbOpenWorkFlow = False Then
                ' *** Fehler beim Öffnen der Datenbank ***
                Return False
            End If
        Else
            bIsTransm = True
        End If

        For i = 0 To nAutoAktivitaetenIds.GetUpperBound(0)
            ' Stops at the first failing id; links added earlier in this loop stay in the database
            ' and the dictionary.
            If Add(nAktivitaetenId, nAutoAktivitaetenIds(i)) = False Then
                ' *** Fehler beim Add ***
                If bIsTransm = False Then
                    m_oWorkFlowSrv.SQL.rsAktivitätToAutoAktivität = Nothing
                    m_oWorkFlowSrv.SQL.dbWorkFlow.CloseDatabase()
                    m_oWorkFlowSrv.SQL.dbWorkFlow = Nothing
                End If
                Return False
            End If
        Next

        ' *** Datenbank freigeben ***
        If bIsTransm = False Then
            m_oWorkFlowSrv.SQL.rsAktivitätToAutoAktivität = Nothing
            m_oWorkFlowSrv.SQL.dbWorkFlow.CloseDatabase()
            m_oWorkFlowSrv.SQL.dbWorkFlow = Nothing
        End If

        ' *** Update erfolgreich ***
        Return True

    End Function

    ''' <summary>
    ''' Deletes the link from both the database and the dictionary.
    ''' </summary>
    Public Overloads Function Delete(ByVal sAktivitaetenToAutoAktivitaetenKey As String) As Boolean
        Return Delete(sAktivitaetenToAutoAktivitaetenKey, False)
    End Function

    ''' <summary>
    ''' With bArrayOnly True only the dictionary entry is removed and the connection is never
    ''' touched. Dictionary.Remove on an unknown key just returns False, so the method still reports
    ''' success.
    ''' </summary>
    Public Overloads Function Delete(ByVal sAktivitaetenToAutoAktivitaetenKey As String, ByVal bArrayOnly As Boolean) As Boolean
        Dim bIsTransm As Boolean

        ' *** wenn auch in DB löschen ***
        If bArrayOnly = False Then
            ' *** Prüfen ob TransAction gestartet ist ***
            If m_oWorkFlowSrv.SQL.dbWorkFlow Is Nothing Then
                If m_oWorkFlowSrv.SQL.dbOpenWorkFlow = False Then
                    ' *** Fehler beim Öffnen der Datenbank ***
                    Return False
                End If
            Else
                bIsTransm = True
            End If

            If m_oWorkFlowSrv.SQL.DeleteAktivitätToAutoAktivität(sAktivitaetenToAutoAktivitaetenKey) = False Then
                ' On this failure path only the connection is closed; the recordset reference is
                ' not cleared as it is in Add and Find.
                If bIsTransm = False Then
                    ' *** Datenbank freigeben ***
                    m_oWorkFlowSrv.SQL.dbWorkFlow.CloseDatabase()
                    m_oWorkFlowSrv.SQL.dbWorkFlow = Nothing
                End If

                ' *** Fehler beim update ***
                Return False
            End If
        End If

        ' *** (Objekt aus Collection entfernen) ***
        m_oAktiviätToAutoAktivitäten.Remove(sAktivitaetenToAutoAktivitaetenKey)

        ' *** wenn auch in DB löschen ***
        If bArrayOnly = False Then
            If bIsTransm = False Then
                ' *** Datenbank freigeben ***
                m_oWorkFlowSrv.SQL.dbWorkFlow.CloseDatabase()
                m_oWorkFlowSrv.SQL.dbWorkFlow = Nothing
            End If
        End If

        ' *** Erfolgreich gelöscht ***
        Return True
    End Function

    ''' <summary>
    ''' Deletes every link of the activity in the database and then empties the dictionary.
    ''' </summary>
    Public Overloads Function Delete(ByVal nAktivitaetenId As Integer) As Boolean
        Return Delete(nAktivitaetenId, False)
    End Function

    ''' <summary>
    ''' After the database delete, the whole dictionary is cleared rather than only entries with
    ''' this activity id, which matches the single-activity contents Find loads. With bArrayOnly
    ''' True only that clearing happens.
    ''' </summary>
    Public Overloads Function Delete(ByVal nAktivitaetenId As Integer,
                                     ByVal bArrayOnly As Boolean) As Boolean
        Dim bIsTransm As Boolean


        ' *** wenn auch in DB löschen ***
        If bArrayOnly = False Then
            ' *** Prüfen ob TransAction gestartet ist ***
            If m_oWorkFlowSrv.SQL.dbWorkFlow Is Nothing Then
                If m_oWorkFlowSrv.SQL.dbOpenWorkFlow = False Then
                    ' *** Fehler beim Öffnen der Datenbank ***
                    Return False
                End If
            Else
                bIsTransm = True
            End If

            If m_oWorkFlowSrv.SQL.DeleteAktivitätToAutoAktivitäten(nAktivitaetenId) = False Then
                If bIsTransm = False Then
                    ' *** Datenbank freigeben ***
                    m_oWorkFlowSrv.SQL.dbWorkFlow.CloseDatabase()
                    m_oWorkFlowSrv.SQL.dbWorkFlow = Nothing
                End If

                ' *** Fehler beim update ***
                Return False
            End If
        End If

        ' *** (Objekt aus Collection entfernen) ***
        m_oAktiviätToAutoAktivitäten.Clear()

        ' *** wenn auch in DB löschen ***
        If bArrayOnly = False Then
            If bIsTransm = False Then
                ' *** Datenbank freigeben ***
                m_oWorkFlowSrv.SQL.dbWorkFlow.CloseDatabase()
                m_oWorkFlowSrv.SQL.dbWorkFlow = Nothing
            End If
        End If

        ' *** Erfolgreich gelöscht ***
        Return True

    End Function


    ''' <summary>
    ''' Empties the dictionary before anything else, so every failure leaves it empty. Return
    ''' Nothing in a Boolean function yields False, so a failed open or query reports False. No
    ''' matching rows still returns True with an empty dictionary.
    ''' </summary>
    Public Function Find(ByVal nAktivitaetenId As Integer) _
                        As Boolean

        ' *** Variablen deklarieren ***
        Dim bIsTransm As Boolean

        ' *** ArrayListe sauber machen ***
        m_oAktiviätToAutoAktivitäten.Clear()

        ' *** Prüfen ob TransAction gestartet ist ***
        If m_oWorkFlowSrv.SQL.dbWorkFlow Is Nothing Then
            If m_oWorkFlowSrv.SQL.dbOpenWorkFlow = False Then
                ' *** Fehler beim Öffnen der Datenbank ***
                Return Nothing
            End If
        Else
            bIsTransm = True
        End If

        ' *** Datensatz auslesen ***
        If m_oWorkFlowSrv.SQL.QueryAktivitätToAutoAktivitäten(nAktivitaetenId) = False Then
            ' *** Fehler beim Find ***
            If bIsTransm = False Then
                m_oWorkFlowSrv.SQL.rsAktivitätToAutoAktivitäten = Nothing
                m_oWorkFlowSrv.SQL.dbWorkFlow.CloseDatabase()
                m_oWorkFlowSrv.SQL.dbWorkFlow = Nothing
            End If
            Return Nothing
        End If

        ' *** prüfen ob Daten existieren ***
        If m_oWorkFlowSrv.SQL.rsAktivitätToAutoAktivitäten.RecordCount = 0 Then
            ' *** Datensatz nicht gefunden ***
            If bIsTransm = False Then
                m_oWorkFlowSrv.SQL.rsAktivitätToAutoAktivitäten = Nothing
                m_oWorkFlowSrv.SQL.dbWorkFlow.CloseDatabase()
                m_oWorkFlowSrv.SQL.dbWorkFlow = Nothing
            End If

            ' *** zurückgeben das nix da ist ! ***
            Return True

        Else
            ' *** Daten in die Collection laden ***
            If AktivitätToAutoAktivitätDataFromRecordset(m_oWorkFlowSrv.SQL.rsAktivitätToAutoAktivitäten) = False Then
                ' *** Fehler beim Auslesen ***
                m_oAktiviätToAutoAktivitäten.Clear()
                ' Partially loaded entries were already removed by the Clear above, so the caller
                ' never sees a half-filled collection.
                If bIsTransm = False Then
                    m_oWorkFlowSrv.SQL.rsAktivitätToAutoAktivitäten = Nothing
                    m_oWorkFlowSrv.SQL.dbWorkFlow.CloseDatabase()
                    m_oWorkFlowSrv.SQL.dbWorkFlow = Nothing
                End If
                Return False
            End If

            ' *** Datenbank freigeben ***
            If bIsTransm = False Then
                m_oWorkFlowSrv.SQL.rsAktivitätToAutoAktivitäten = Nothing
                m_oWorkFlowSrv.SQL.dbWorkFlow.CloseDatabase()
                m_oWorkFlowSrv.SQL.dbWorkFlow = Nothing
            End If

            ' *** alles i.O. ***
            Return True
        End If

    End Function
#End Region

#Region "private Hilfsfunktionen"
    ''' <summary>
    ''' Reads rows until EOF, keying each entry by its AktivitaetenToAutoAktivitaetenKey field and
    ''' giving it the server object. Any exception, such as a duplicate key or a missing field, is
    ''' logged through ErrorLog and turns into False; Find then discards whatever was added.
    ''' </summary>
    Private Function AktivitätToAutoAktivitätDataFromRecordset(ByVal RS As clsConnRS) As Boolean
        Dim sKey As String

        Try
            ' *** Array sauber starten ***
            sKey = ""

            ' *** Records durchlaufen ***
            Do While RS.EOF = False

                ' *** Key holen ***
                sKey = CStr(RS.Field("AktivitaetenToAutoAktivitaetenKey"))

                ' *** Record der Collection hinzufügen ***
                m_oAktiviätToAutoAktivitäten.Add(sKey, New AktivitaetToAutoAktivitaet(m_oWorkFlowSrv))
                With m_oAktiviätToAutoAktivitäten(sKey)
                    ' *** Felder zuweisen ***
                    .AktivitaetenToAutoAktivitaetenKey = sKey
                    .AktivitaetenId = RS.Field("AktivitaetenId")
                    .AutoAktivitaetenId = RS.Field("AutoAktivitaetenId")
                    ' Marks freshly loaded entries as unchanged, so only later edits count as
                    ' changes.
                    .Changed = False
                End With

                ' *** zum nächsten Record ***
                RS.MoveNext(1)

            Loop

            ' *** Erfolg zurückgeben ***
            Return True

        Catch ex As Exception
            ' *** Fehler melden ***
            ErrorLog(ex, "Fehler beim Auslesen der verknüpften AutoAktivitäten!", enuLogType.Full, enuMessageType.MessageOnly, MsgBoxStyle.Exclamation, m_oWorkFlowSrv.oDefDim.LoginInfo, m_oWorkFlowSrv.APP_NAME, m_oWorkFlowSrv.sLogFile)

            ' *** Fehler zurückgeben ***
            Return False

        End Try

    End Function

    ''' <summary>
    ''' Hidden from COM; yields the dictionary values in the dictionary's own order. Changing the
    ''' collection while enumerating makes the enumerator throw on its next move.
    ''' </summary>
    <System.Runtime.InteropServices.ComVisible(False)> Public Function GetEnumerator() As System.Collections.Generic.IEnumerator(Of AktivitaetToAutoAktivitaet) Implements System.Collections.Generic.IEnumerable(Of AktivitaetToAutoAktivitaet).GetEnumerator
        Return Me.m_oAktiviätToAutoAktivitäten.Values.GetEnumerator
    End Function
    ''' <summary>
    ''' Non-generic form required by IEnumerable; it returns the same value enumerator.
    ''' </summary>
    Public Function GetEnumerator1() As System.Collections.IEnumerator Implements System.Collections.IEnumerable.GetEnumerator
        Return Me.m_oAktiviätToAutoAktivitäten.Values.GetEnumerator
    End Function
#End Region


End Class
