''' <summary>
''' Klasse für Zuweisung bestimmter Vorgaben für die Neuanlange von Dateien im Archiv
''' </summary>
''' <remarks></remarks>
Public Class clsInitNeuanlageDefault
    Implements ICloneable

    ''' <summary>
    ''' Betreff (Anzahl der Zeichen bei Dateiimport nach Nummernkreisdefinition begrenzen!)
    ''' </summary>
    ''' <remarks></remarks>
    Public Betreff As String = ""

    ''' <summary>
    ''' Bemerkung
    ''' </summary>
    ''' <remarks></remarks>
    Public Bemerkung As String = ""

    ''' <summary>
    ''' Vorgangsart (mit Nummer 1 oder 2)
    ''' </summary>
    ''' <remarks></remarks>
    Public HVorgangsArt As clsEnums.enuVorgangsArt = clsEnums.enuVorgangsArt._n1_Keine

    ''' <summary>
    ''' Vorgangsnummer (mit Nummer 1 oder 2)
    ''' </summary>
    ''' <remarks></remarks>
    Public HVorgangsNr As String = ""

    ''' <summary>
    ''' Bezugsart 1
    ''' </summary>
    ''' <remarks></remarks>
    Public HBezugsArt1 As clsEnums.enuBezugsArt = clsEnums.enuBezugsArt._n1_Keine

    ''' <summary>
    ''' Bezugsnummer 1
    ''' </summary>
    ''' <remarks></remarks>
    Public HBezugsNr1 As String = ""

    ''' <summary>
    ''' Bezugsart 2
    ''' </summary>
    ''' <remarks></remarks>
    Public HBezugsArt2 As clsEnums.enuBezugsArt = clsEnums.enuBezugsArt._n1_Keine

    ''' <summary>
    ''' Bezugsnummer 2
    ''' </summary>
    ''' <remarks></remarks>
    Public HBezugsNr2 As String = ""

    ''' <summary>
    ''' Adresse 1
    ''' </summary>
    ''' <remarks></remarks>
    Public HAdrNrGes1 As String = ""

    ''' <summary>
    ''' Perso-Nr Adresse 2
    ''' </summary>
    ''' <remarks></remarks>
    Public HAdrNrGes2 As String = ""

    ''' <summary>
    ''' Adresse 3
    ''' </summary>
    ''' <remarks></remarks>
    Public HAdrNrGes3 As String = ""

    ''' <summary>
    ''' Dokumenttyp
    ''' </summary>
    ''' <remarks></remarks>
    Public DokumentTyp As String = ""

    ''' <summary>
    ''' Benutzerfeld 1
    ''' </summary>
    ''' <remarks></remarks>
    Public Benutzerfeld1 As String = ""

    ''' <summary>
    ''' Benutzerfeld 2
    ''' </summary>
    ''' <remarks></remarks>
    Public Benutzerfeld2 As String = ""

    ''' <summary>
    ''' Benutzerfeld 3
    ''' </summary>
    ''' <remarks></remarks>
    Public Benutzerfeld3 As String = ""

    ''' <summary>
    ''' Benutzerfeld 4
    ''' </summary>
    ''' <remarks></remarks>
    Public Benutzerfeld4 As String = ""

    ''' <summary>
    ''' Benutzerfeld 5
    ''' </summary>
    ''' <remarks></remarks>
    Public Benutzerfeld5 As String = ""

    ''' <summary>
    ''' Kategorie
    ''' </summary>
    ''' <remarks></remarks>
    Public Kategorie As String = ""

    ''' <summary>
    ''' Privat
    ''' </summary>
    ''' <remarks></remarks>
    Public Privat As Boolean = False

    ''' <summary>
    ''' OrdnerId des Ordners in dem eine Datei angelegt wird
    ''' </summary>
    ''' <remarks></remarks>
    Public OrdnerId As Integer = 0

    ''' <summary>
    ''' weitere Bezugsinformationen
    ''' </summary>
    ''' <remarks></remarks>
    Public WeitereBezuege As New clsArchivRelations

    ''' <summary>
    ''' MemberwiseClone is shallow. The clone and the original share the same WeitereBezuege object,
    ''' so changing relations on one changes them on the other. The string and value fields are
    ''' independent.
    ''' </summary>
    Public Function Clone() As Object Implements System.ICloneable.Clone
        Return MemberwiseClone()
    End Function

    ''' <summary>
    ''' Builds a clsNeuanlageInfos, the subclass kept for existing interfaces, field by field. A
    ''' field added to this class must also be added to the With block, otherwise it keeps its
    ''' initial value in the result.
    ''' </summary>
    Public Function ToNeuanlageInfos() As clsNeuanlageInfos
        Dim temp As New clsNeuanlageInfos
        With temp
            ' Betreff is copied unshortened. Per the field comment, limiting its length to the
            ' number range definition on file import is left to the caller.
            .Betreff = Betreff
            .Bemerkung = Bemerkung
            .HVorgangsArt = HVorgangsArt
            .HVorgangsNr = HVorgangsNr
            .HBezugsArt1 = HBezugsArt1
            .HBezugsNr1 = HBezugsNr1
            .HBezugsArt2 = HBezugsArt2
            .HBezugsNr2 = HBezugsNr2
            .HAdrNrGes1 = HAdrNrGes1
            .HAdrNrGes2 = HAdrNrGes2
            .HAdrNrGes3 = HAdrNrGes3
            .DokumentTyp = DokumentTyp
            .Benutzerfeld1 = Benutzerfeld1
            .Benutzerfeld2 = Benutzerfeld2
            .Benutzerfeld3 = Benutzerfeld3
            .Benutzerfeld4 = Benutzerfeld4
            .Benutzerfeld5 = Benutzerfeld5
            .Kategorie = Kategorie
            .Privat = Privat
            .OrdnerId = OrdnerId
            ' Assigned by reference: the result and this object share one clsArchivRelations
            ' instance.
            .WeitereBezuege = WeitereBezuege
        End With
        Return temp
    End Function

End Class
''' <summary>
''' Klasse die die Anbindung an Bestehende Schnittstellen gewährleistet
''' </summary>
''' <remarks></remarks>
Public Class clsNeuanlageInfos
    Inherits clsInitNeuanlageDefault
End Class
