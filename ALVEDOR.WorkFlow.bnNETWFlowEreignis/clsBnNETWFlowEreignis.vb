' Reports a workflow event by loading the event activities configured for it and, for each one
' that should be created, saving an open activity with placeholders filled in, plus optional info
' text, extra users, co-worker addresses and a cloned archive document, then optionally opening
' it. Init must run first, because it stores the app path, login data and parameter in the shared
' clsBnNETInit settings from which EreignisMelden builds its services. SilentMode, set before
' reporting, makes "Wahlweise" creation automatic and suppresses every prompt and display.
' Placeholders arrive as "Kürzel=Wert" entries, pipe-joined in the COM-visible overload.
Imports System.Runtime.InteropServices
Imports System.Windows.Forms
Imports ALVEDOR.Archiv.bnNETArchivSrv
Imports ALVEDOR.Archiv.bnNETArchivSrv.clsEnums
Imports ALVEDOR.Archiv.bnNETArchivSrv.clsbnNETArchivSrv
Imports ALVEDOR.Basics.bnNETBasis
Imports ALVEDOR.WorkFlow.renvoNix.clsWorkFlowSrv
Imports ALVEDOR.Common.bnNETBasis
Imports ALVEDOR.Connector.WorkFlow.bnNETWorkFlow

''' <summary>
''' The three GUIDs repeat the ClassId, InterfaceId and EventsId constants below, so the attribute
''' and the constants must be changed together.
''' </summary>
<ComClass("A6DD1DE9-05B4-4454-9220-9A1AD34D9359", "14291518-4693-406C-9463-8804932037D1", "BEE4AD45-8363-4A10-8564-1A9170E6AF14")>
Public Class clsBnNETWFlowEreignis
Implements IDisposable

#Region "ClassGuid"
  Public Const ClassId = "A6DD1DE9-05B4-4454-9220-9A1AD34D9359"
  Public Const InterfaceId = "14291518-4693-406C-9463-8804932037D1"
  Public Const EventsId = "BEE4AD45-8363-4A10-8564-1A9170E6AF14"
#End Region

#Region "Init"
  ''' <summary>
  ''' Title of the Yes/No dialogs; it stays empty until Init has run.
  ''' </summary>
  Private APP_NAME As String = ""

  Public Function Init(sAppPath As String, sLoginInfo As String, bEigeneGrundDaten As Boolean) As Boolean
    ' Passes an empty parameter string, so callers without a parameter get the same shared setup.
    Return Init(sAppPath, sLoginInfo, bEigeneGrundDaten, "")
  End Function

  ''' <summary>
  ''' The values go into shared clsBnNETInit settings, not into this instance, so a later Init call
  ''' from any instance replaces what every instance uses.
  ''' </summary>
  Public Function Init(sAppPath As String, sLoginInfo As String, bEigeneGrundDaten As Boolean, ByRef sParam As String) As Boolean
    'Setzen der Initialisierungsdaten.
    clsBnNETInit.AppPath = sAppPath
    clsBnNETInit.LoginInfo = sLoginInfo
    clsBnNETInit.EigeneGrundDaten = bEigeneGrundDaten
    clsBnNETInit.Param = sParam

    APP_NAME = ALVEDOR.Basics.bnNETBasis.clsBnNETRessources.GetAppName("Ereignisaktivitäten")
    Return True
  End Function
#End Region

#Region "Disopse"
  ''' <summary>
  ''' Set on the first Dispose call; Dispose(Boolean) has no cleanup work in either branch, so
  ''' repeated calls have no further effect.
  ''' </summary>
  Private disposedValue As Boolean    ' So ermitteln Sie überflüssige Aufrufe.

  ' IDisposable
  Protected Overridable Sub Dispose(disposing As Boolean)
    If Not Me.disposedValue Then
      If disposing Then
      End If
    End If
    Me.disposedValue = True
  End Sub

#Region " IDisposable Support "
  ' Dieser Code wird von Visual Basic hinzugefügt, um das
  '  verwerfbare Muster richtig zu implementieren.
  Public Sub Dispose() Implements IDisposable.Dispose
    ' Ändern Sie diesen Code nicht. Fügen Sie Bereinigungscode in Dispose(disposing As Boolean) oben ein.
    Dispose(True)
    clsGarbageCollection.GCSuppressFinalize(Me)
  End Sub
#End Region
#End Region

#Region "Properties"
  Private _bSilentMode As Boolean
  ''' <summary>
  ''' When True, AktivitätAnlegen creates "Wahlweise" activities without asking, and
  ''' AktivitätAnzeigen never shows a created activity.
  ''' </summary>
  Public Property SilentMode As Boolean
    Get
      Return _bSilentMode
    End Get
    Set(value As Boolean)
      _bSilentMode = value
    End Set
  End Property

#End Region

#Region "Ereignis melden"
  ''' <summary>
  ''' Turns "a=1|b=2" into {"a=1", "b=2"}; an empty string leaves the array Nothing, which
  ''' PlatzhalterAuslesen treats as no placeholders.
  ''' </summary>
  Public Sub EreignisMelden(oEreignisParams As clsBnNETWFlowEreignisParams, sPlatzhalter As String)
    Dim sKwerte() As String = Nothing
    If sPlatzhalter <> "" Then
      sKwerte = Split(sPlatzhalter, "|")
    End If
    EreignisMelden(oEreignisParams, sKwerte)
  End Sub

  ''' <summary>
  ''' Hidden from COM, so COM clients use the pipe-joined string overload above.
  ''' </summary>
  <ComVisible(False)>
  Public Sub EreignisMelden(oEreignisParams As clsBnNETWFlowEreignisParams, sPlatzhalter() As String)
    'Variablen dimensionieren
    Dim bOK As Boolean
    ' One workflow service is created per report, and every collection and activity below is bound
    ' to it.
    Dim cWorkFlowSrv As New WorkFlow.renvoNix.clsWorkFlowSrv(clsBnNETInit.AppPath, clsBnNETInit.LoginInfo, clsBnNETInit.EigeneGrundDaten, False)
    Dim aEreignisAktivtaeten As New WorkFlow.renvoNix.EreignisAktivitaeten(cWorkFlowSrv)

    aEreignisAktivtaeten.Find(oEreignisParams.Ereignis)

    ' With no configured activities for the event, nothing is created, no dialog appears and no
    ' archive service is opened.
    If aEreignisAktivtaeten.Count > 0 Then
      Dim cIntWorkFlow As clsNETWorkFlow = Nothing
      ' The viewer exists only outside silent mode, which matches AktivitätAnzeigen returning
      ' False in silent mode.
      If _bSilentMode = False Then
        cIntWorkFlow = New clsNETWorkFlow
        cIntWorkFlow.Init(clsBnNETInit.AppPath, clsBnNETInit.LoginInfo, clsBnNETInit.EigeneGrundDaten, False)
      End If
      Dim aAktivitaet As New WorkFlow.renvoNix.Aktivitaeten(cWorkFlowSrv)
      Dim oAktivitaet As New WorkFlow.renvoNix.Aktivitaet(cWorkFlowSrv)
      ' The instances built without the service are used only as builders: a new entry is filled
      ' at index 0 and then handed to the service-bound collection's Add.
      Dim aIUser As New WorkFlow.renvoNix.Users
      Dim aUser As New WorkFlow.renvoNix.Users(cWorkFlowSrv)
      Dim aIInfo As New WorkFlow.renvoNix.Infos
      Dim aInfo As New WorkFlow.renvoNix.Infos(cWorkFlowSrv)
      Dim aIAdr As New WorkFlow.renvoNix.Adressen
      Dim aAdr As New WorkFlow.renvoNix.Adressen(cWorkFlowSrv)
      ' Created lazily at the first activity that has an archive item, reused for the rest of the
      ' loop and disposed after it.
      Dim cArchCom As clsbnNETArchivSrv = Nothing
      Dim sVorgangsNr As String = ""
      Dim sBezugsNr As String = ""
      Dim sItemNr As String = ""
      Dim aArchivItemsIDs As New List(Of Integer)
      Dim aArchivItems As List(Of clsArchivItem)
      Dim oVorgangsArt As clsEnums.enuVorgangsArt
      Dim oBezugsArt As clsEnums.enuBezugsArt

      For nAnz = 0 To aEreignisAktivtaeten.Count - 1
        ' Placeholders are parsed anew from the same input on every pass, so each activity starts
        ' from the same list.
        Dim oPlatzhalter() As T_Platzhalter = PlatzhalterAuslesen(sPlatzhalter)
        'Soll überhaupt eine Aktivität angelegt werden?
        bOK = AktivitätAnlegen(aEreignisAktivtaeten(nAnz).Anlegen, ReplacePlatzhalter(aEreignisAktivtaeten(nAnz).Betreff, oPlatzhalter))
        If bOK = False Then
          Continue For
        End If

        'Aktivität
        With oAktivitaet
          .Vorgang = oEreignisParams.Vorgang
          .VorgangsNr = oEreignisParams.VorgangsNr
          .AdrNrGes = oEreignisParams.Adresse
          .Art = aEreignisAktivtaeten(nAnz).Art
          ' Left keeps at most 255 characters and returns shorter text unchanged.
          .Betreff = Left(ReplacePlatzhalter(aEreignisAktivtaeten(nAnz).Betreff, oPlatzhalter), 255)
          If aEreignisAktivtaeten(nAnz).WiedervorlageUhrzeit <> "" Then
            ' The follow-up date is today plus Wiedervorlage days with the configured time
            ' appended; for example, 3 days with "14:30" gives the date three days ahead followed
            ' by " 14:30", and without a time " 00:00" is appended.
            .DatumWiederVorlage = Now.AddDays(aEreignisAktivtaeten(nAnz).Wiedervorlage).Date & " " & aEreignisAktivtaeten(nAnz).WiedervorlageUhrzeit
          Else
            .DatumWiederVorlage = Now.AddDays(aEreignisAktivtaeten(nAnz).Wiedervorlage).Date & " 00:00"
          End If
          .DatumErfasst = Now
          .UserErfasst = clsBnNETInit.BenutzerID
          .Status = WorkFlow.renvoNix.clsWorkFlowSrv.enuStatus.Offen
          ' "EIGEN" matches in any letter case and makes the reporting user the owner, falling
          ' back to the logged-in user when the event parameters carry none.
          If aEreignisAktivtaeten(nAnz).BenutzerId.ToUpper = "EIGEN" Then
            If oEreignisParams.BenutzerId <> "" Then
              .Eigentümer = oEreignisParams.BenutzerId
            Else
              .Eigentümer = clsBnNETInit.BenutzerID
            End If
          Else
            .Eigentümer = aEreignisAktivtaeten(nAnz).BenutzerId
          End If
          .ErfassungsArt = WorkFlow.renvoNix.Aktivitaet.enuErfassungsArt.AusEreignis
          .AbteilungsNr = aEreignisAktivtaeten(nAnz).AbteilungsNr
          .Selekt = aEreignisAktivtaeten(nAnz).Selekt
          ' Only user fields 1 to 10 get placeholder replacement and are cut to 50 characters;
          ' fields 11 to 20 are copied unchanged.
          .BenutzerFeld1 = Left(ReplacePlatzhalter(aEreignisAktivtaeten(nAnz).BenutzerFeld1, oPlatzhalter), 50)
          .BenutzerFeld2 = Left(ReplacePlatzhalter(aEreignisAktivtaeten(nAnz).BenutzerFeld2, oPlatzhalter), 50)
          .BenutzerFeld3 = Left(ReplacePlatzhalter(aEreignisAktivtaeten(nAnz).BenutzerFeld3, oPlatzhalter), 50)
          .BenutzerFeld4 = Left(ReplacePlatzhalter(aEreignisAktivtaeten(nAnz).BenutzerFeld4, oPlatzhalter), 50)
          .BenutzerFeld5 = Left(ReplacePlatzhalter(aEreignisAktivtaeten(nAnz).BenutzerFeld5, oPlatzhalter), 50)
          .BenutzerFeld6 = Left(ReplacePlatzhalter(aEreignisAktivtaeten(nAnz).BenutzerFeld6, oPlatzhalter), 50)
          .BenutzerFeld7 = Left(ReplacePlatzhalter(aEreignisAktivtaeten(nAnz).BenutzerFeld7, oPlatzhalter), 50)
          .BenutzerFeld8 = Left(ReplacePlatzhalter(aEreignisAktivtaeten(nAnz).BenutzerFeld8, oPlatzhalter), 50)
          .BenutzerFeld9 = Left(ReplacePlatzhalter(aEreignisAktivtaeten(nAnz).BenutzerFeld9, oPlatzhalter), 50)
          .BenutzerFeld10 = Left(ReplacePlatzhalter(aEreignisAktivtaeten(nAnz).BenutzerFeld10, oPlatzhalter), 50)
          .BenutzerFeld11 = aEreignisAktivtaeten(nAnz).BenutzerFeld11
          .BenutzerFeld12 = aEreignisAktivtaeten(nAnz).BenutzerFeld12
          .BenutzerFeld13 = aEreignisAktivtaeten(nAnz).BenutzerFeld13
          .BenutzerFeld14 = aEreignisAktivtaeten(nAnz).BenutzerFeld14
          .BenutzerFeld15 = aEreignisAktivtaeten(nAnz).BenutzerFeld15
          .BenutzerFeld16 = aEreignisAktivtaeten(nAnz).BenutzerFeld16
          .BenutzerFeld17 = aEreignisAktivtaeten(nAnz).BenutzerFeld17
          .BenutzerFeld18 = aEreignisAktivtaeten(nAnz).BenutzerFeld18
          .BenutzerFeld19 = aEreignisAktivtaeten(nAnz).BenutzerFeld19
          .BenutzerFeld20 = aEreignisAktivtaeten(nAnz).BenutzerFeld20
          .ProjektAmpelKennzeichen = aEreignisAktivtaeten(nAnz).ProjektAmpelKennzeichen
          .ProjektAmpelSortierung = aEreignisAktivtaeten(nAnz).ProjektAmpelSortierung
          .ProjektAmpelAnzahlTage = aEreignisAktivtaeten(nAnz).ProjektAmpelAnzahlTage
        End With
        ' Infos, users and addresses below read oAktivitaet.AktivitaetenId after this Add, so they
        ' must stay after it.
        aAktivitaet.Add(oAktivitaet)

        'Infos anlegen
        If aEreignisAktivtaeten(nAnz).Info1 <> "" Then
          ' The info is dated now, and its user is the owner chosen above.
          aIInfo.NewInfo()
          With aIInfo(0)
            .AktivitätenId = oAktivitaet.AktivitaetenId
            .DatumErfasst = Now.ToString
            .UserErfasst = clsBnNETInit.BenutzerID
            .Info = ReplacePlatzhalter(aEreignisAktivtaeten(nAnz).Info1, oPlatzhalter)
            .InfoArt = 0
            .InfoDatum = Now.ToString
            .InfoUser = oAktivitaet.Eigentümer
          End With
          aInfo.Add(aIInfo(0))
        End If

        'Users anlegen
        If aEreignisAktivtaeten(nAnz).Users <> "" Then
          ' Users are separated by "||"; "U1||U2" adds two user entries, each with the activity's
          ' follow-up date.
          Dim asUsers = Split(aEreignisAktivtaeten(nAnz).Users, "||")
          For nUser = 0 To asUsers.GetUpperBound(0)
            aIUser.NewUser(0)
            With aIUser(0)
              .AktivitätenId = oAktivitaet.AktivitaetenId
              .BenutzerId = asUsers(nUser)
              .DatumWiederVorlage = oAktivitaet.DatumWiederVorlage
            End With
            aUser.Add(aIUser(0))
          Next
        End If

        'Mitbearbeiter anlegen
        If aEreignisAktivtaeten(nAnz).Adressen <> "" Then
          ' Entries are separated by "||", and each holds "address|remark";
          ' "1001|Kunde||1002|Lieferant" first splits into "1001|Kunde" and "1002|Lieferant". Each
          ' entry needs a "|", because sSplit(1) is read.
          Dim asAdressen = Split(aEreignisAktivtaeten(nAnz).Adressen, "||")
          For nAdresse = 0 To asAdressen.GetUpperBound(0)
            aIAdr.NewAdresse()
            With aIAdr(0)
              .AktivitätenId = oAktivitaet.AktivitaetenId
              Dim sSplit = asAdressen(nAdresse).Split("|")
              .AdrNrGes = sSplit(0)
              .Bemerkung = sSplit(1)
            End With
            aAdr.Add(aIAdr(0))
          Next
        End If

        'Archivdokumente anhängen
        If aEreignisAktivtaeten(nAnz).ArchivItemId > -1 Then
          ' The archive service is opened at most once per report.
          If cArchCom Is Nothing Then
            cArchCom = New clsbnNETArchivSrv
            cArchCom.Init(clsBnNETInit.AppPath, clsBnNETInit.LoginInfo, clsBnNETInit.EigeneGrundDaten)
          End If
          ' The list is cleared on each pass, so every lookup asks for just this activity's single
          ' archive item.
          aArchivItemsIDs.Clear()
          aArchivItemsIDs.Add(aEreignisAktivtaeten(nAnz).ArchivItemId)
          aArchivItems = cArchCom.getArchivItemsListByIDs(aArchivItemsIDs)

          ' If the id finds no archive item, the activity is kept without an attachment.
          If aArchivItems.Count > 0 Then
            ' Regie numbers go into the Vorgang number. Address, project
            ' and maintenance numbers go into the Bezug number. All other kinds leave both empty.
            oVorgangsArt = GetVorgangsArt(oAktivitaet.Vorgang, sVorgangsNr, oAktivitaet.VorgangsNr)
            oBezugsArt = GetBezugsArt(oAktivitaet.Vorgang, sBezugsNr, oAktivitaet.VorgangsNr)

            ' The clone gets the first reference from the event's Vorgang, the second pointing to
            ' the new activity, and the activity's address.
            Dim oNeuAnlageInfos As New clsNeuanlageInfos
            With oNeuAnlageInfos
              .HVorgangsArt = oVorgangsArt
              .HVorgangsNr = sVorgangsNr
              .HBezugsArt1 = oBezugsArt
              .HBezugsNr1 = sBezugsNr
              .HBezugsArt2 = clsEnums.enuBezugsArt._20_Aktivität
              .HBezugsNr2 = oAktivitaet.AktivitaetenId
              .HAdrNrGes1 = oAktivitaet.AdrNrGes
            End With
            ALVEDOR.Basics.bnNETBasis.clsBnNETErrorLog.SilentMode = True
            cArchCom.archiveFilesCloneExt(oNeuAnlageInfos, aArchivItems(0), sItemNr, True)
          End If
        End If
        ALVEDOR.Basics.bnNETBasis.clsBnNETErrorLog.SilentMode = False

        'Aktivität anzeigen?
        If AktivitätAnzeigen(aEreignisAktivtaeten(nAnz).Anzeigen, oAktivitaet.Betreff) = True Then
          ' cIntWorkFlow is Nothing only in silent mode, where AktivitätAnzeigen returns False, so
          ' this call is reached only with a viewer.
          cIntWorkFlow.WorkFlowManagement(False, oAktivitaet.AktivitaetenId)
        End If
      Next

      ' Only a service that was actually opened in the loop is disposed.
      If cArchCom Is Nothing = False Then
        cArchCom.Dispose()
      End If

    End If
  End Sub

  ''' <summary>
  ''' None never creates, Automatisch always creates, Wahlweise asks the user unless in silent mode
  ''' (then it creates), and any other value creates.
  ''' </summary>
  Private Function AktivitätAnlegen(nAnlegen As WorkFlow.renvoNix.EreignisAktivitaet.enuAnlegen, sBetreff As String) As Boolean
    Select Case nAnlegen
      Case WorkFlow.renvoNix.EreignisAktivitaet.enuAnlegen.None
        Return False
      Case WorkFlow.renvoNix.EreignisAktivitaet.enuAnlegen.Automatisch
        Return True
      Case WorkFlow.renvoNix.EreignisAktivitaet.enuAnlegen.Wahlweise
        If _bSilentMode = True Then
          Return True
        End If
        Dim nAntwort As DialogResult = MessageBox.Show("Eregnisaktivität '" & sBetreff & "' anlegen?", APP_NAME, MessageBoxButtons.YesNo, MessageBoxIcon.Question)
        If nAntwort = vbYes Then
          Return True
        Else
          Return False
        End If
      Case Else
        Return True 'Default soll angelegt werden
    End Select
  End Function

  ''' <summary>
  ''' Silent mode is checked before the setting, so nothing is shown regardless of the configured
  ''' value; otherwise None, Automatisch and Wahlweise mirror AktivitätAnlegen, and unknown values
  ''' show.
  ''' </summary>
  Private Function AktivitätAnzeigen(nAnzeigen As WorkFlow.renvoNix.EreignisAktivitaet.enuAnzeigen, sBetreff As String) As Boolean
    If _bSilentMode = True Then
      Return False
    End If
    Select Case nAnzeigen
      Case WorkFlow.renvoNix.EreignisAktivitaet.enuAnzeigen.None
        Return False
      Case WorkFlow.renvoNix.EreignisAktivitaet.enuAnzeigen.Automatisch
        Return True
      Case WorkFlow.renvoNix.EreignisAktivitaet.enuAnzeigen.Wahlweise
        Dim nAntwort As DialogResult = MessageBox.Show("Aus Ereignisaktivität '" & sBetreff & "' erstellte Aktivität anzeigen?", APP_NAME, MessageBoxButtons.YesNo, MessageBoxIcon.Question)
        If nAntwort = vbYes Then
          Return True
        Else
          Return False
        End If
      Case Else
        Return True 'Default soll angezeigt werden
    End Select
  End Function

  ''' <summary>
  ''' Sets sVorgangsNr to the activity's number only for Regie. Every
  ''' other case clears it.
  ''' </summary>
  Friend Function GetVorgangsArt(nVorgang As WorkFlow.renvoNix.clsWorkFlowSrv.enuVorgang, ByRef sVorgangsNr As String, sVorgangsNrAktivität As String) As enuVorgangsArt

    ' Only Regie yields a Vorgang type; every other value, including unknown ones, returns Keine
    ' with an empty number, so the caller's sVorgangsNr never keeps a value from an earlier
    ' activity.
    Select Case nVorgang
      Case WorkFlow.renvoNix.clsWorkFlowSrv.enuVorgang.None
        sVorgangsNr = ""
        Return enuVorgangsArt._n1_Keine
      Case WorkFlow.renvoNix.clsWorkFlowSrv.enuVorgang.Regie
        sVorgangsNr = sVorgangsNrAktivität
        Return enuVorgangsArt._0_Regie
      Case WorkFlow.renvoNix.clsWorkFlowSrv.enuVorgang.Adresse
        sVorgangsNr = ""
        Return enuVorgangsArt._n1_Keine
      Case WorkFlow.renvoNix.clsWorkFlowSrv.enuVorgang.Projekt
        sVorgangsNr = ""
        Return enuVorgangsArt._n1_Keine
      Case WorkFlow.renvoNix.clsWorkFlowSrv.enuVorgang.Wartung
        sVorgangsNr = ""
        Return enuVorgangsArt._n1_Keine
      Case WorkFlow.renvoNix.clsWorkFlowSrv.enuVorgang.Sonstiges
        sVorgangsNr = ""
        Return enuVorgangsArt._n1_Keine
      Case Else
        sVorgangsNr = ""
        Return enuVorgangsArt._n1_Keine
    End Select
  End Function

  ''' <summary>
  ''' This is the counterpart of GetVorgangsArt. It passes the activity's number on only for
  ''' address, project and maintenance, and clears it in every other case.
  ''' </summary>
  Friend Function GetBezugsArt(nBezug As WorkFlow.renvoNix.clsWorkFlowSrv.enuVorgang, ByRef sBezugsNr As String, sVorgangsNrAktivität As String) As enuBezugsArt
    ' Each Vorgang value maps to at most one of the two references: Regie here returns Keine,
    ' because GetVorgangsArt already carries that number.
    Select Case nBezug
      Case WorkFlow.renvoNix.clsWorkFlowSrv.enuVorgang.None
        sBezugsNr = ""
        Return enuBezugsArt._n1_Keine
      Case WorkFlow.renvoNix.clsWorkFlowSrv.enuVorgang.Regie
        sBezugsNr = ""
        Return enuBezugsArt._n1_Keine
      Case WorkFlow.renvoNix.clsWorkFlowSrv.enuVorgang.Adresse
        sBezugsNr = sVorgangsNrAktivität
        Return enuBezugsArt._04_Adresse
      Case WorkFlow.renvoNix.clsWorkFlowSrv.enuVorgang.Projekt
        sBezugsNr = sVorgangsNrAktivität
        Return enuBezugsArt._01_Projekt
      Case WorkFlow.renvoNix.clsWorkFlowSrv.enuVorgang.Wartung
        sBezugsNr = sVorgangsNrAktivität
        Return enuBezugsArt._02_Wartungsanlage
      Case WorkFlow.renvoNix.clsWorkFlowSrv.enuVorgang.Sonstiges
        sBezugsNr = ""
        Return enuBezugsArt._n1_Keine
      Case Else
        sBezugsNr = ""
        Return enuBezugsArt._n1_Keine
    End Select
  End Function
#End Region

#Region "Platzhalter"
  ''' <summary>
  ''' One placeholder: the text to find and the value that replaces it.
  ''' </summary>
  Private Structure T_Platzhalter
    Friend Kürzel As String
    Friend Wert As String
  End Structure

  ''' <summary>
  ''' Placeholders are applied one after another in array order, so a value that contains a later
  ''' Kürzel is itself replaced; each value is trimmed first, so "#NR#= 4711 " turns "Auftrag #NR#"
  ''' into "Auftrag 4711".
  ''' </summary>
  Private Function ReplacePlatzhalter(sText As String, oPlatzhalter() As T_Platzhalter) As String
    If oPlatzhalter Is Nothing Then
      Return sText
    End If
    For nAnz = 0 To oPlatzhalter.GetUpperBound(0)
      sText = Replace(sText, oPlatzhalter(nAnz).Kürzel, oPlatzhalter(nAnz).Wert.Trim)
    Next
    Return sText
  End Function

  ''' <summary>
  ''' Each entry is split at "="; "a=b=c" gives Kürzel "a" and Wert "b", with the rest dropped, and
  ''' an entry without "=" has no sSplit(1) to read.
  ''' </summary>
  Private Function PlatzhalterAuslesen(sPlatzhalter() As String) As T_Platzhalter()
    If sPlatzhalter Is Nothing Then
      Return Nothing
    End If
    ' The result has the same bounds as the input, one placeholder per entry.
    Dim oPlatzhalter(sPlatzhalter.GetUpperBound(0)) As T_Platzhalter
    For nAnz = 0 To sPlatzhalter.GetUpperBound(0)
      Dim sSplit() = sPlatzhalter(nAnz).Split("=")
      With oPlatzhalter(nAnz)
        .Kürzel = sSplit(0)
        .Wert = sSplit(1)
      End With
    Next
    Return oPlatzhalter
  End Function
#End Region

End Class
