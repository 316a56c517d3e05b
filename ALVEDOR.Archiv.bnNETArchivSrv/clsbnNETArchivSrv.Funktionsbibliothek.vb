#Region "Imports"
Imports System.Text
Imports System.IO
Imports ALVEDOR.Basics.bnNETDbConn
Imports ALVEDOR.Common.bnNETBasis.clsBnNETInit
Imports ALVEDOR.common.bnNETLizenzierung
Imports System.Xml.Serialization
Imports System.Security.Cryptography

Imports ALVEDOR.Basics
Imports System.Text.RegularExpressions
Imports System.Reflection.Assembly
Imports ICSharpCode.SharpZipLib.Core
Imports ICSharpCode.SharpZipLib.Zip
Imports ALVEDOR.Archiv
Imports ALVEDOR.Basics.bnNETBasis

#End Region

''' <summary>
''' Funktionsbibliothek
''' </summary>
''' <remarks></remarks>
Partial Public Class clsbnNETArchivSrv
    Implements ALVEDOR.Common.bnNETBasis.clsBnNETInit.IBnInit 'Nicht vergessen!!!!!!!!
#Region "Member vars"
    ''' <summary>
    ''' Pairs a connection string with an SQL statement as two public fields; the class has no
    ''' behaviour of its own beyond an empty constructor.
    ''' </summary>
    Private Class bParameters
        Public sConn As String
        Public sSQL As String

        Public Sub New()
            'Do nothing
        End Sub
    End Class

#End Region


#Region "Funktion zu EnumMappinng"

    ''' <summary>
    ''' Liefert VorgangsArt als ENUM
    ''' </summary>
    ''' <param name="sBezeichnung"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function enum_GetEnumVorgangsArt(ByVal sBezeichnung As String) As clsEnums.enuVorgangsArt
        ' Maps a display text to the enum by plain string equality against three resource texts,
        ' so spelling, case and surrounding spaces must match exactly; any text that matches none
        ' of them yields _n1_Keine.
        Select Case sBezeichnung
            Case My.Resources.txtFunktionen.En0Regie
                Return clsEnums.enuVorgangsArt._0_Regie
            Case My.Resources.txtFunktionen.En1Projekt
                Return clsEnums.enuVorgangsArt._1_Projekt
            Case My.Resources.txtFunktionen.En2WartAnlage
                Return clsEnums.enuVorgangsArt._2_Wartungsanlage
            Case Else
                Return clsEnums.enuVorgangsArt._n1_Keine
        End Select

    End Function

    ''' <summary>
    ''' Liefert BezugsArt als ENUM
    ''' </summary>
    ''' <param name="sBezeichnung"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function enum_GetEnumBezugsArt(ByVal sBezeichnung As String) As clsEnums.enuBezugsArt
        ' Same lookup over the wider BezugsArt set; both empty text and unmatched text yield
        ' _n1_Keine, and if two resource texts were equal the first matching Case would win, so
        ' the order of the cases decides the result.
        Select Case sBezeichnung
            Case My.Resources.txtFunktionen.En0Regie
                Return clsEnums.enuBezugsArt._00_Regie
            Case My.Resources.txtFunktionen.En1Projekt
                Return clsEnums.enuBezugsArt._01_Projekt
            Case My.Resources.txtFunktionen.En2WartAnlage
                Return clsEnums.enuBezugsArt._02_Wartungsanlage
            Case My.Resources.txtFunktionen.En3WartAuftrag
                Return clsEnums.enuBezugsArt._03_Wartungsauftrag
            Case My.Resources.txtFunktionen.En4Adresse
                Return clsEnums.enuBezugsArt._04_Adresse
            Case My.Resources.txtFunktionen.En20Aktivitaet
                Return clsEnums.enuBezugsArt._20_Aktivität
            Case My.Resources.txtFunktionen.En21Geraet
                Return clsEnums.enuBezugsArt._21_Geraet
            Case My.Resources.txtFunktionen.En23Artikel
                Return clsEnums.enuBezugsArt._23_Artikel
            Case My.Resources.txtFunktionen.En24Personal
                Return clsEnums.enuBezugsArt._24_Personal
            Case ""
                Return clsEnums.enuBezugsArt._n1_Keine
            Case My.Resources.txtFunktionen.Vz100AngSi
                Return clsEnums.enuBezugsArt._n100_Angebot
            Case My.Resources.txtFunktionen.Vz110RecSi
                Return clsEnums.enuBezugsArt._n110_Rechnung
            Case My.Resources.txtFunktionen.Vz120LieSi
                Return clsEnums.enuBezugsArt._n120_Lieferschein
            Case My.Resources.txtFunktionen.Vz130GutSi
                Return clsEnums.enuBezugsArt._n130_Gutschrift
            Case My.Resources.txtFunktionen.Vz135EReSi
                Return clsEnums.enuBezugsArt._n135_Eingangsrechnung
            Case My.Resources.txtFunktionen.Vz140ABeSi
                Return clsEnums.enuBezugsArt._n140_Auftragsbestätigung
            Case My.Resources.txtFunktionen.Vz150MonSi
                Return clsEnums.enuBezugsArt._n150_Montageauftrag
            Case My.Resources.txtFunktionen.Vz160LeiSi
                Return clsEnums.enuBezugsArt._n160_Leistungsverzeichnis
            Case My.Resources.txtFunktionen.Vz165ALeSi
                Return clsEnums.enuBezugsArt._n165_AnlageLeistungsverzeichnis
            Case My.Resources.txtFunktionen.Vz170MahSi
                Return clsEnums.enuBezugsArt._n170_Mahnung
            Case My.Resources.txtFunktionen.Vz180BesSi
                Return clsEnums.enuBezugsArt._n180_Bestellung
            Case My.Resources.txtFunktionen.Vz190WVeSi
                Return clsEnums.enuBezugsArt._n190_Wartungsvertrag
            Case My.Resources.txtFunktionen.Vz200KaBeSi
                Return clsEnums.enuBezugsArt._n200_Kassenbeleg
            Case My.Resources.txtFunktionen.Vz210PreisspiegelSi
                Return clsEnums.enuBezugsArt._n210_Preisspiegel
            Case My.Resources.txtFunktionen.Vz220ArbeitszeitberichteSi
                Return clsEnums.enuBezugsArt._n220_Arbeitszeitberichte
            Case Else
                Return clsEnums.enuBezugsArt._n1_Keine
        End Select
    End Function

    ''' <summary>
    ''' Liefert List of clsEnumKeyValue der Belegungen der Vorgangsart
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function enum_getAuswahlVorgangsArt() As List(Of clsEnumKeyValue)
        ' Builds the selection list shown to users, with _n1_Keine always at index 0 followed by
        ' every other enum member; enum_getAuswahlVorgangsArtIndexOf relies on exactly this order.
        Dim myList As New List(Of clsEnumKeyValue)
        myList.Add(New clsEnumKeyValue(clsEnums.enuVorgangsArt._n1_Keine, enum_GetLabelVorgangsArt(clsEnums.enuVorgangsArt._n1_Keine)))
        ' [Enum].GetValues orders members by the unsigned binary value of their underlying number,
        ' so any negative member is listed after the non-negative ones.
        For Each myEnuValue As clsEnums.enuVorgangsArt In [Enum].GetValues(GetType(clsEnums.enuVorgangsArt))
            ' Skipping _n1_Keine here keeps it from appearing twice, since it was already added
            ' first.
            If myEnuValue <> clsEnums.enuVorgangsArt._n1_Keine Then myList.Add(New clsEnumKeyValue(CInt(myEnuValue), enum_GetLabelVorgangsArt(myEnuValue)))
        Next
        Return myList
    End Function

    ''' <summary>
    ''' Liefert List of clsEnumKeyValue der Belegungen der Bezugsart
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function enum_getAuswahlBezugsArt() As List(Of clsEnumKeyValue)
        ' BezugsArt counterpart of the list above: _n1_Keine first, then all other members in
        ' GetValues order, which puts the negative-numbered document kinds after the non-negative
        ' ones.
        Dim myList As New List(Of clsEnumKeyValue)
        myList.Add(New clsEnumKeyValue(clsEnums.enuBezugsArt._n1_Keine, enum_GetLabelBezugsArt(clsEnums.enuBezugsArt._n1_Keine)))
        For Each myEnuValue As clsEnums.enuBezugsArt In [Enum].GetValues(GetType(clsEnums.enuBezugsArt))
            If myEnuValue <> clsEnums.enuBezugsArt._n1_Keine Then myList.Add(New clsEnumKeyValue(CInt(myEnuValue), enum_GetLabelBezugsArt(myEnuValue)))
        Next
        Return myList
    End Function

    ''' <summary>
    ''' Liefert Listenindex von myVorgangsArt oder -1 in der Liste der ausgewählten Werte
    ''' </summary>
    ''' <param name="myVorgangsArt"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function enum_getAuswahlVorgangsArtIndexOf(ByVal myVorgangsArt As clsEnums.enuVorgangsArt) As Integer
        ' Rebuilds the full selection list on each call and counts entries until the Key equals
        ' the enum's integer value, so _n1_Keine always gives 0 and a value that is not an enum
        ' member gives -1.
        Dim iIdx As Integer = -1
        Dim iCnt As Integer = 0
        For Each myEnuValue As clsEnumKeyValue In enum_getAuswahlVorgangsArt()
            If myEnuValue.Key = myVorgangsArt Then
                iIdx = iCnt
                Exit For
            End If
            iCnt = iCnt + 1
        Next
        Return iIdx
    End Function

    ''' <summary>
    ''' Liefert Listenindex von myBezugsArt oder -1 in der Liste der ausgewählten Werte
    ''' </summary>
    ''' <param name="myBezugsArt"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function enum_getAuswahlBezugsArtIndexOf(ByVal myBezugsArt As clsEnums.enuBezugsArt) As Integer
        ' Same linear search over the BezugsArt selection list; the index returned matches a list
        ' built by enum_getAuswahlBezugsArt, and -1 means the value is not in that list.
        Dim iIdx As Integer = -1
        Dim iCnt As Integer = 0
        For Each myEnuValue As clsEnumKeyValue In enum_getAuswahlBezugsArt()
            If myEnuValue.Key = myBezugsArt Then
                iIdx = iCnt
                Exit For
            End If
            iCnt = iCnt + 1
        Next
        Return iIdx
    End Function

    ''' <summary>
    ''' Liefert Integer-Wert von myVorgangsArt 
    ''' </summary>
    ''' <param name="myVorgangsArt"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function enum_getAuswahlVorgangsArtInteger(ByVal myVorgangsArt As clsEnums.enuVorgangsArt) As Integer
        ' The -1 start value is always overwritten; the result is simply the underlying integer
        ' declared for the enum member, with no lookup or validation.
        Dim myRV As Integer = -1
        myRV = CInt(myVorgangsArt)
        Return myRV
    End Function

    ''' <summary>
    ''' Liefert Integer-Wert von myBezugsArt
    ''' </summary>
    ''' <param name="myBezugsArt"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function enum_getAuswahlBezugsArtInteger(ByVal myBezugsArt As clsEnums.enuBezugsArt) As Integer
        ' Returns the BezugsArt's underlying integer directly, so an out-of-range value cast into
        ' the enum is returned unchanged.
        Dim myRV As Integer = -1
        myRV = CInt(myBezugsArt)
        Return myRV
    End Function

    ''' <summary>
    ''' Liefert KeyValue Paar oder keine Belegung nicht Werteliste
    ''' </summary>
    ''' <param name="myVorgangsArt"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function enum_getEnumKeyValue(ByVal myVorgangsArt As clsEnums.enuVorgangsArt) As clsEnumKeyValue
        ' The key is the VorgangsArt integer, while the label comes from enum_GetLabelBezugsArt
        ' after casting the same integer into enuBezugsArt, so the text is the BezugsArt label
        ' that shares that number.
        Return New clsEnumKeyValue(CInt(myVorgangsArt), enum_GetLabelBezugsArt(CType(myVorgangsArt, clsEnums.enuBezugsArt)))
    End Function

    ''' <summary>
    ''' KeyValue Paar oder keine Belegung nicht Werteliste
    ''' </summary>
    ''' <param name="myBezugsArt"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function enum_getEnumKeyValue(ByVal myBezugsArt As clsEnums.enuBezugsArt) As clsEnumKeyValue
        ' Overload resolution by argument type picks this version for enuBezugsArt, pairing the
        ' integer value with its own BezugsArt label.
        Return New clsEnumKeyValue(CInt(myBezugsArt), enum_GetLabelBezugsArt(myBezugsArt))
    End Function


#End Region

#Region "Delegates"
    ''' <summary>
    ''' Declares a handler signature that takes no arguments and returns nothing, for notifications
    ''' raised when a revision is added.
    ''' </summary>
    Public Delegate Sub NewRevisionAddedEventHandler()
#End Region

#Region "Allgemeine nicht öffentliche Funktionen"
    ''' <summary>
    ''' Prüft, ob die Anlage eines Elementes automatisiert erfolgen kann
    ''' </summary>
    ''' <param name="oNeuanlageInfos"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function checkAutoArchivierung(ByRef oNeuanlageInfos As clsNeuanlageInfos) As Boolean
        ' Starts as True, so a Nothing argument and any kind not listed below (Case Else, for
        ' example Regie or Adresse) are archived automatically; only a listed kind whose auto_
        ' setting is False can turn automation off. The ByRef argument is never modified.
        Dim myRv As Boolean = True
        If oNeuanlageInfos IsNot Nothing Then
            With oNeuanlageInfos
                Select Case .HBezugsArt1
                    Case clsEnums.enuBezugsArt._n100_Angebot
                        If Me.objSettings.auto_Angebot = False Then myRv = False
                    Case clsEnums.enuBezugsArt._n110_Rechnung
                        If Me.objSettings.auto_Rechnung = False Then
                            myRv = False
                            ' For invoices, and likewise credit notes and cash receipts below,
                            ' active revision security overrides a disabled setting, so with
                            ' RevSicherAktiv True these kinds are always archived automatically.
                            If RevSicherAktiv Then myRv = True
                        End If
                    Case clsEnums.enuBezugsArt._n120_Lieferschein
                        If Me.objSettings.auto_Lieferschein = False Then myRv = False
                    Case clsEnums.enuBezugsArt._n130_Gutschrift
                        If Me.objSettings.auto_Gutschrift = False Then
                            myRv = False
                            If RevSicherAktiv Then myRv = True
                        End If
                    Case clsEnums.enuBezugsArt._n140_Auftragsbestätigung
                        If Me.objSettings.auto_Auftragsbestätigung = False Then myRv = False
                    Case clsEnums.enuBezugsArt._n150_Montageauftrag
                        If Me.objSettings.auto_Montageauftrag = False Then myRv = False
                    Case clsEnums.enuBezugsArt._n160_Leistungsverzeichnis
                        If Me.objSettings.auto_Leistungsverzeichnis = False Then myRv = False
                    Case clsEnums.enuBezugsArt._n165_AnlageLeistungsverzeichnis
                        If Me.objSettings.auto_AnlageLeistungsverzeichnis = False Then myRv = False
                    Case clsEnums.enuBezugsArt._n170_Mahnung
                        If Me.objSettings.auto_Mahnung = False Then myRv = False
                    Case clsEnums.enuBezugsArt._n180_Bestellung
                        If Me.objSettings.auto_Bestellung = False Then myRv = False
                    Case clsEnums.enuBezugsArt._n190_Wartungsvertrag
                        If Me.objSettings.auto_Wartungsvertrag = False Then myRv = False
                    Case clsEnums.enuBezugsArt._n220_Arbeitszeitberichte
                        ' Work-time reports are always archived automatically; no setting is
                        ' consulted.
                        myRv = True
                    Case clsEnums.enuBezugsArt._n200_Kassenbeleg
                        If Me.objSettings.auto_Kassenbeleg = False Then
                            myRv = False
                            If RevSicherAktiv Then myRv = True
                        End If
                    Case Else

                End Select
            End With
        End If

        Return myRv
    End Function

    ''' <summary>
    ''' Prüft, ob für das spezifische Dateiformat OCR stattfinden kann/muss
    ''' </summary>
    ''' <param name="sEndung"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function checkDateiEndungOCR(ByVal sEndung As String) As Boolean
        ' The extension must include its leading dot and is upper-cased first, so ".pdf" and
        ' ".PDF" behave alike; unknown extensions return False, and a Nothing argument throws on
        ' ToUpper.
        Dim myRv As Boolean = False
        Select Case sEndung.ToUpper
            Case ".LL"
                myRv = Me.objSettings.VolltextOCRLL
            Case ".PDF"
                myRv = Me.objSettings.VolltextOCRPDF
            Case ".DOC"
                myRv = Me.objSettings.VolltextOCROffice
            Case ".DOCX"
                myRv = Me.objSettings.VolltextOCROffice
            Case ".DOT"
                myRv = Me.objSettings.VolltextOCROffice
            Case ".DOTX"
                myRv = Me.objSettings.VolltextOCROffice
            Case ".XLS"
                myRv = Me.objSettings.VolltextOCROffice
            Case ".XLSX"
                myRv = Me.objSettings.VolltextOCROffice
            Case ".XLT"
                myRv = Me.objSettings.VolltextOCROffice
            Case ".XLTX"
                myRv = Me.objSettings.VolltextOCROffice
            Case ".EML"
                myRv = Me.objSettings.VolltextOCREMLMSG
            Case ".MSG"
                myRv = Me.objSettings.VolltextOCREMLMSG
            ' HTM and HTML files follow the VolltextOCRLL setting rather than a setting of their
            ' own.
            Case ".HTM", ".HTML"
                myRv = Me.objSettings.VolltextOCRLL
        End Select
        Return myRv
    End Function

    ''' <summary>
    ''' Prüft Dateizugriff
    ''' </summary>
    ''' <param name="sub_filename"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function checkFileAccessOK(ByVal sub_filename As String, ByRef sMessage As String) As Boolean
        ' Returns True only when the file exists and can be opened for binary reading while
        ' denying other writers; sMessage is written only on failure and keeps the caller's value
        ' on success.
        Dim mybln As Boolean = True
        ' FreeFile supplies the next unused VB file number; the FileClose in Finally releases it
        ' whether or not the open succeeded.
        Dim hdl As Integer = FreeFile()
        If IO.File.Exists(sub_filename) Then
            Try
                FileOpen(hdl, sub_filename, OpenMode.Binary, OpenAccess.Read, OpenShare.LockWrite)
            Catch
                ' Any exception from the open, for example when another process holds a write
                ' lock, is reported only through the formatted message containing the path.
                mybln = False
                sMessage = String.Format(My.Resources.txtNachrichten.clsArchivSrvErr64, sub_filename)
            Finally
                FileClose(hdl)
            End Try
        Else
            mybln = False
            sMessage = String.Format(My.Resources.txtNachrichten.clsArchivSrvErr65, sub_filename)
        End If
        Return mybln
    End Function
#End Region

#Region "Hashing"

    ''' <summary>
    ''' Liefert MD5Hash falls dem Archiv zugeordnet
    ''' </summary>
    ''' <param name="sFile"></param>
    ''' <param name="ArchivID"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function MD5FileHash(ByVal sFile As String, ByVal ArchivID As Long, Optional ByVal bIsAccessArchivForSure As Boolean = False) As String
        ' Hashes the file content with MD5 and turns the 16-byte digest into 32 upper-case hex
        ' characters: BitConverter gives text like "AB-CD-…", and the dashes are removed.
        Dim oMD5 As New System.Security.Cryptography.MD5CryptoServiceProvider
        Dim sfileHash As String = ""
        Dim RevSich As clsRevisionssicherheit = Revisionssicherheit
        ' FileShare.Read lets other readers keep the file open while it is hashed, but a writer
        ' holding it blocks this open and the exception propagates to the caller.
        Dim stream As IO.FileStream = New FileStream(sFile, FileMode.Open, FileAccess.Read, FileShare.Read, 8192)

        ' The returned digest is discarded; the Hash property read below holds the same value once
        ' ComputeHash has finished.
        oMD5.ComputeHash(stream)
        stream.Close()

        Dim bytHash() As Byte = oMD5.Hash

        sfileHash = System.Text.RegularExpressions.Regex.Replace(BitConverter.ToString(bytHash), "-", "")

        'Hier weiter, wenn Revisionssicherheit genutzt wird, dann ist das berechnete Ergebnis entsprechend dem Revisionssicherheitsprinzip um den Blob Hash zu erweitern, dann in Klartext zu wandeln und wiederum MD5 zu berechnen
        If bIsAccessArchivForSure = False Then
            If Me.RevSicherAktiv = True Then
                ' The cached revision-security object is reused only for the same archive;
                ' otherwise a new one is built for ArchivID. This refresh happens only when
                ' RevSicherAktiv is True, so if it is False the cached object's status is checked
                ' as it stands.
                If RevSich.lArchivID <> ArchivID Then
                    RevSich = New clsRevisionssicherheit(Me.Path2ArchiveDB, Me.IsRevisionsSicherheitLizenzAktiv, ArchivID)
                End If
            End If
            ' For an archive that is revision-secure and OK, the hex hash is concatenated with the
            ' archive's sBlobHash, encoded and hashed again. The result therefore depends on that
            ' blob hash, and a stored value only matches a recomputation made against the same
            ' archive state.
            If RevSich.RevisionsSicherheitsStatus = clsbnNETArchivSrv.RevisionsSicherheitsTestErgebnis.ArchivRevisionssicherUndOK Then
                Dim Encoder As System.Text.Encoding = System.Text.Encoding.Default
                Dim EncodedMessage() As Byte = Encoder.GetBytes(sfileHash & RevSich.sBlobHash)
                bytHash = oMD5.ComputeHash(EncodedMessage)
                sfileHash = Replace(BitConverter.ToString(bytHash), "-", "")
            End If
        End If
        Return sfileHash
    End Function

    ''' <summary>
    ''' Liefert MD5Hash
    ''' </summary>
    ''' <param name="oFile"></param>
    ''' <param name="ArchivID"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function MD5BlobHash(ByVal oFile() As Byte, ByVal ArchivID As Long) As String
        ' Applies the same two-stage MD5 to an in-memory byte array. Unlike MD5FileHash there is
        ' no bypass flag, and the cached object is replaced for a different ArchivID regardless of
        ' RevSicherAktiv.
        Dim oMD5 As New System.Security.Cryptography.MD5CryptoServiceProvider
        Dim sBlobHash As String = ""
        Dim RevSich As clsRevisionssicherheit = Revisionssicherheit
        ' The MemoryStream reads directly from the passed array; a Nothing array makes this
        ' constructor throw.
        Dim stream As System.IO.MemoryStream = New System.IO.MemoryStream(oFile)

        oMD5.ComputeHash(stream)
        stream.Close()

        Dim bytHash() As Byte = oMD5.Hash

        sBlobHash = System.Text.RegularExpressions.Regex.Replace(BitConverter.ToString(bytHash), "-", "")

        'Hier weiter, wenn Revisionssicherheit genutzt wird, dann ist das berechnete Ergebnis entsprechend dem Revisionssicherheitsprinzip um den Blob Hash zu erweitern, dann in Klartext zu wandeln und wiederum MD5 zu berechnen

        If RevSich.lArchivID <> ArchivID Then
            RevSich = New clsRevisionssicherheit(Me.Path2ArchiveDB, Me.IsRevisionsSicherheitLizenzAktiv, ArchivID)
        End If

        If RevSich.RevisionsSicherheitsStatus = clsbnNETArchivSrv.RevisionsSicherheitsTestErgebnis.ArchivRevisionssicherUndOK Then
            Dim Encoder As System.Text.Encoding = System.Text.Encoding.Default
            Dim EncodedMessage() As Byte = Encoder.GetBytes(sBlobHash & RevSich.sBlobHash)
            bytHash = oMD5.ComputeHash(EncodedMessage)
            sBlobHash = Replace(BitConverter.ToString(bytHash), "-", "")
        End If

        Return sBlobHash
    End Function

#End Region

#Region "Ini-File"
    ''' <summary>
    ''' Reads one value from an INI-style file by scanning it line by line, matching section and key
    ''' case-insensitively. On success it returns True and puts the value in sDefault, which serves
    ''' as the output. If the section or key is missing it returns False and leaves sDefault
    ''' unchanged; if the file is missing or any exception occurs it returns False with sDefault set
    ''' to "".
    ''' </summary>
    Public Function IniRead(ByVal sSection As String, ByVal sKey As String, ByRef sDefault As String, ByVal sFileName As String) As Boolean
        Dim sLine As String
        Dim bWasFound As Boolean = False
        Dim bKeyFound As Boolean = False

        Try

            ' This exception is caught by the Catch below, so the caller sees False and an empty
            ' sDefault rather than an error.
            If System.IO.File.Exists(sFileName) = False Then
                Throw New Exception("Konfigurationsdatei fehlt!")
            End If

            Dim oReader As System.IO.StreamReader = New System.IO.StreamReader(sFileName)

            sLine = oReader.ReadLine

            ' sLine muss so aussehen: [Sectionname] ==> Groß geschrieben
            Do Until sLine Is Nothing
                ' Only the whole line is trimmed, so spaces around the header are allowed but
                ' spaces inside the brackets must match; "[Archiv]" matches section "ARCHIV".
                If sLine.Trim.ToUpper = "[" & sSection.ToUpper & "]" Then
                    bWasFound = True
                    Exit Do
                End If
                sLine = oReader.ReadLine
            Loop

            ' bWasFound = FALSE ==> Section wurde nicht gefunden! 
            If bWasFound = False Then
                oReader.Close()
                Return False
            End If

            sLine = oReader.ReadLine

            Do Until sLine Is Nothing
                ' A line starting with "[" ends the current section, so the key search never
                ' continues into the next section; an indented header does not count as a section
                ' end here.
                If sLine.StartsWith("[") Then
                    Exit Do
                End If
                ' Only the text before the first "=" is compared, after trimming; a line without
                ' "=" is compared as a whole. For example, " Pfad = C:\x " matches the key "pfad".
                If sLine.Split("="c)(0).Trim.ToUpper = sKey.ToUpper Then
                    bKeyFound = True
                    Exit Do
                End If
                sLine = oReader.ReadLine
            Loop

            oReader.Close()

            ' bKeyFound = FALSE ==> Key wurde nicht gefunden! 
            If bKeyFound = False Then
                Return False
            End If

            ' Takes everything after the first "=" and trims it, so later "=" signs are kept:
            ' "Conn = a=b" yields "a=b". If the matched line has no "=", IndexOf gives -1, the
            ' start becomes 0 and the length becomes Length, so the whole trimmed line is
            ' returned.
            sDefault = sLine.Substring(sLine.IndexOf("=") + 1, sLine.Length - sLine.IndexOf("=") - 1).Trim

        Catch
            sDefault = ""
            Return False
        End Try

        Return True

    End Function
#End Region

#Region "Liefert Boolean ArchivItem als gelöscht markieren"
    ''' <summary>
    ''' Kompensation der Fehler RDB-613 // RDB-607 // RDB-622
    ''' Nachträgliches Überprüfen der erfolgreichen Archivierung eines PDF-Files
    ''' </summary>
    ''' <param name="sGUID"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function gibtEsArchivItemMitGUID(ByVal sGUID As String, ByRef oResult As clsArchiveResult) As Boolean
        ' Checks after the fact that an archive relation exists for the GUID and, when it names a
        ' revision, that the revision row exists, then deletes that relation. It returns True only
        ' when all of this succeeds; otherwise it logs the error, copies the message into
        ' oResult.sMessage and returns False.
        Dim dbconAccess As ALVEDOR.Basics.bnNETDbConn.clsConnDB = Nothing
        Dim iError As Short
        Dim bIsError As Boolean
        Dim sPath As String
        Dim sErrMessage As String
        Dim bReturn As Boolean = False
        Try
            Dim bIsFound As Boolean = False
            ' The XCData literal carries the multi-line SQL text; it ends inside an open quote
            ' after the literal prefix, so the value searched in BezugsNr is that prefix directly
            ' followed by the GUID.
            Dim sql As String = New System.Xml.Linq.XCData("
    Select ArchivRelations.ID, ArchivRelations.Bezugsbemerkung from 
    ArchivHeader
    inner join ArchivRelations
    on ArchivHeader.ID = ArchivRelations.fkArchivHeader
    where ArchivRelations.BezugsNr='@@@GUID").Value
            ' Single quotes in the GUID are doubled so that the text stays inside the SQL string
            ' literal, and the closing quote is appended afterwards.
            sql = sql & Replace(sGUID, "'", "''") & "'"
            iError = 0
            bIsError = True
            sErrMessage = ""
            sPath = ""
            dbconAccess = New ALVEDOR.Basics.bnNETDbConn.clsConnDB
            Using rsAccess As New ALVEDOR.Basics.bnNETDbConn.clsConnRS
                dbconAccess.OpenDatabase(Me.Path2ArchiveDB, iError, bIsError, sPath, sErrMessage)
                rsAccess.Database = dbconAccess
                rsAccess.SQL(sql, "ArchItems", iError)
                If rsAccess.RecordCount > 0 Then
                    ' A non-empty Bezugsbemerkung is used as the ID of an ArchivFilesRevision row;
                    ' if that row is missing, the exception is raised before the delete, so the
                    ' relation is left in place.
                    If rsAccess.Field("Bezugsbemerkung") IsNot System.DBNull.Value AndAlso rsAccess.Field("Bezugsbemerkung").ToString <> "" Then
                        Dim sSQL As String = "Select  ID FROM ArchivFilesRevision WHERE ID = " & rsAccess.Field("Bezugsbemerkung").ToString
                        Using rsCheck As New ALVEDOR.Basics.bnNETDbConn.clsConnRS
                            rsCheck.Database = dbconAccess
                            rsCheck.SQL(sSQL, "ArchivRevisionsCheck", iError)
                            If rsCheck.RecordCount = 0 Then
                                Throw New Exception("Archivierung war nicht erfolgreich. Nachträgliche Überprüfung ergab negatives Ergebnis.")
                            End If
                        End Using
                    End If

                    ' The relation is deleted only after the checks pass, so a successful check
                    ' consumes the GUID entry and a second call with the same GUID takes the "no
                    ' record" path and fails.
                    Dim csql As String = "DELETE FROM ArchivRelations WHERE ArchivRelations.ID = " & rsAccess.Field("ID").ToString
                    Using rsDel As New ALVEDOR.Basics.bnNETDbConn.clsConnRS
                        rsDel.Database = dbconAccess
                        rsDel.SQL(csql, "ArchivBezugLoeschen", iError)
                    End Using
                Else
                    ' A missing relation reports the same message as a missing revision, so the
                    ' caller cannot tell the two failures apart from oResult.sMessage.
                    Throw New Exception("Archivierung war nicht erfolgreich. Nachträgliche Überprüfung ergab negatives Ergebnis.")
                End If
            End Using
            bReturn = True
        Catch ex As Exception
            ' oResult must not be Nothing, because this Catch block writes to it and an exception
            ' here would escape the method.
            ALVEDOR.Basics.bnNETBasis.clsBnNETErrorLog.ErrorLog(ex, "bnNETArchivSrv", My.Resources.txtNachrichten.clsArchivSrvErr29, System.Windows.Forms.MessageBoxIcon.Error)
            oResult.sMessage = ex.Message
            bReturn = False
        Finally
            ' The connection is closed only if it was actually opened, on both the success and the
            ' failure path.
            If dbconAccess IsNot Nothing AndAlso dbconAccess.SQLOpend = True Then dbconAccess.CloseDatabase()
        End Try
        Return bReturn

    End Function
#End Region

#Region "Interface IDisposable"
    ''' <summary>
    ''' Disposes the Lucene service only when called with disposing True, while the temp-folder
    ''' cleanup runs on every first call; disposedValue turns later calls into no-ops.
    ''' </summary>
    Protected Overridable Sub Dispose(disposing As Boolean)
        If Not Me.disposedValue Then
            If disposing Then
                ' Die Objekte verwalten (vom Framework verwaltete Objekte)
                If _objLuceneSrv IsNot Nothing Then
                    _objLuceneSrv.Dispose()
                    _objLuceneSrv = Nothing
                End If
            End If


            ' Die Objekte nicht verwalten (nicht vom Framework verwaltete Objekte) und den Finalizer überschreiben
            ' Große Felder auf NULL setzen
            Try
                If DeleteTmpFolderAtDispose Then
                    ' Removes the bnNETArchiv folder under the user's temp path recursively with
                    ' all its contents; any IO error, such as a file still open, is swallowed, so
                    ' the folder may remain in part.
                    Dim tmpPfad As New IO.DirectoryInfo(IO.Path.GetTempPath & "bnNETArchiv\")
                    If tmpPfad.Exists = True Then tmpPfad.Delete(True)
                    tmpPfad = Nothing
                End If
            Catch
                'stillschweigend ignorieren..
            End Try

        End If
        Me.disposedValue = True
    End Sub

    ''' <summary>
    ''' Runs the full cleanup with disposing True, then passes this instance to
    ''' clsGarbageCollection.GCSuppressFinalize.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        ' Ändern Sie diesen Code nicht. Fügen Sie oben in "Dispose(disposing As Boolean)" Bereinigungscode ein.
        Dispose(True)
        ALVEDOR.Basics.bnNETBasis.clsGarbageCollection.GCSuppressFinalize(Me)
    End Sub

#End Region

End Class
