#Region "Imports"

Imports ALVEDOR.Basics.Controls.bnNETControls.FilterAttribute
Imports C1.Win.C1FlexGrid

#End Region

Namespace bnNETFilter

    Friend Class clsFilterManagerFeld

#Region "Variablendeklaration"

        Public oDBParameter As New clsDbParameter()
        Public Property sID As String = ""
        Public tFilterdialog As FilterDialogType = FilterDialogType.Standard
        Public sName As String = ""
        Public Property sSQLWhereClause As String = ""
        Public Property sSQLOrderByClause As String = ""
        Public Property bActive As Boolean = True       '11.04.2012 neue Variable, da sonst Zeilen nicht mehr akutallisiert wurden
        Public Property sFilterElementText As String = ""      '01.08.2012 ID 919 Evtl Text von benutzerdefiniertem Element 
        Public Property bIsHauptfilter As Boolean = False

        '15.07.2014 Es kann ja auch mehrere Filter-Felder/Spalten aks oben/unten geben, damit man diese nachher in der 
        'Reihenfolge auch wieder erkennt, banalweise
        Public iIndexOfVisibleFilters As Integer = -1

        '26.09.2018 speichern die Werte der Vorbelegung ( Filterwert1, Filterwert2 ), banalweise "File","Dir" 
        'oder "Nil","Dir" für Dateiname contains(Nil) and Dateityp contains ("Dir")
        Public oWerte As New List(Of String)

        '28.08.2017 wissen ob gelockt, mit sperren und entsperren
        Public Property bLocked As Boolean = False

        '08.09.2017 ist vom Anwender gesetzt worden
        Public Property bFilterIsSet As Boolean = False

#End Region


        Public Shared Function serializeList(ByRef oList As List(Of clsFilterManagerFeld)) As String

            '22.06.2014 die Datenbindung erkennt nur die Änderung der übergeordneten Klasse, 
            'aber nicht die untergeordnete.
            'Deswegen wird am Ende eine Liste neu aufgset, die dann beim Durchlauf die sichtbaren Filter eines Durchlaufes
            'beinhaltet. Dann wird die Liste gefüllt. Anschließend wird geschaut, wie viele insgesamt geladen sind
            'und die Index-Posements neu gesetzt.


            Dim oListGrunddaten As New List(Of clsFilterManagerFeldGrunddaten)
            Dim oFeld As clsFilterManagerFeld


            For Each oFeld In oList
                '22.09.2010 Kombinationsfelder für Liste haben sSQLWhereClause="", da muss 
                'die sSQLWhereClause zur Laufzeit erst erzeugt werden
                '21.09.10 Ticket 1007 
                '04.12.2011 umfragen ob Strg.empty
                If (Not String.IsNullOrEmpty(oFeld.sSQLWhereClause)) Then
                    ' This sets the caller's field as well as the saved copy, so after saving, the
                    ' main filter is always active.
                    If oFeld.bIsHauptfilter = True Then
                        oFeld.bActive = True
                    End If

                    oListGrunddaten.Add(New clsFilterManagerFeldGrunddaten(oFeld))
                End If

            Next

            ' With no active conditions the result is an empty string rather than an empty XML
            ' list, and loading treats that as nothing to restore.
            If oListGrunddaten.Count = 0 Then
                Return ""
            End If

            Dim sReturnValue As String
            Dim ms As System.Type = GetType(List(Of clsFilterManagerFeldGrunddaten))
            '04.06.2014 Pfad nicht serialisieren , warn sonst exception 
            Dim oSerialize As New System.Runtime.Serialization.DataContractSerializer(ms)

            Dim sw As New System.IO.StringWriter
            Dim tw As New System.Xml.XmlTextWriter(sw)
            oSerialize.WriteObject(tw, oListGrunddaten)

            sReturnValue = sw.GetStringBuilder.ToString


            Return sReturnValue
        End Function

        Public Shared Function deserializeStringIntoList(ByRef s As String, ByRef oList As List(Of clsFilterManagerFeld)) As Boolean

            ' Null or empty text means nothing was saved, which is not an error. The fields are
            ' left as they are and True is returned.
            If String.IsNullOrEmpty(s) = True Then
                Return True
            End If

            Dim oSerialize As New System.Runtime.Serialization.DataContractSerializer(GetType(List(Of clsFilterManagerFeldGrunddaten)))
            Dim tw As New System.Xml.XmlReaderSettings
            Dim stream As New System.IO.StringReader(s)
            Dim tw2 As New System.Xml.XmlTextReader(stream)
            '12.09.2017 sonst Probleme mit Umlauten, bei der Werten RAW ö ß usw.
            tw2.Normalization = False
            ' No external resources are resolved while the saved XML is read.
            tw2.XmlResolver = Nothing
            Dim oListFeldatenDeResialisiert As List(Of clsFilterManagerFeldGrunddaten)
            oListFeldatenDeResialisiert = oSerialize.ReadObject(tw2)


            For Each oFeld In oList
                For Each oFeldDeresialisiert In oListFeldatenDeResialisiert
                    ' Entries match only by sID, and locked fields are skipped, so a locked field
                    ' keeps its current settings. A saved entry whose sID matches no unlocked
                    ' field is ignored.
                    If oFeldDeresialisiert.sID = oFeld.sID _
                        And oFeld.bLocked = False Then
                        oFeldDeresialisiert.copyToFilterManagerFeld(oFeld)
                        ' Each saved entry is applied to at most one field, so it is taken out of
                        ' the list. The Exit For right after is required, because the inner For
                        ' Each would fail if it went on after its list changed.
                        oListFeldatenDeResialisiert.Remove(oFeldDeresialisiert)
                        Exit For
                    End If
                Next

                ' Once every saved entry has been applied, the remaining fields cannot match
                ' anything.
                If oListFeldatenDeResialisiert.Count = 0 _
                    Then Exit For
            Next

            Return True
        End Function

    End Class


    ''' <summary>
    ''' The saved XML depends on this fixed name and namespace. Changing them would stop earlier
    ''' saved text from loading.
    ''' </summary>
    <System.Runtime.Serialization.DataContract(Name:="clsFilterManagerFeldGrunddaten",
                                               [Namespace]:="ALVEDOR.Common.Controls.bnNETControls.bnNETFilter")> _
    Friend Class clsFilterManagerFeldGrunddaten


#Region "Variablendeklaration"

        <System.Runtime.Serialization.DataMember()> _
        Public Property sSQLWhereClause As String = ""
        <System.Runtime.Serialization.DataMember()> _
        Public Property sFilterElementText As String = ""      '01.08.2012 ID 919 Evtl Text von benutzerdefiniertem Element 
        <System.Runtime.Serialization.DataMember()> _
        Public Property sID As String = ""
        <System.Runtime.Serialization.DataMember()> _
        Public Property iIndexOfVisibleFilters As Integer = -1
        <System.Runtime.Serialization.DataMember()> _
        Public Property bActive As Boolean = True       '11.04.2012 neue Variable, da sonst Zeilen nicht mehr akutallisiert wurden

        '26.09.2018 speichern die Werte der Vorbelegung ( Filterwert1, Filterwert2 ), banalweise "File","Dir" 
        '11.10.2018 nicht mehr privat, muss FilterManagerFeld speichern.
        <System.Runtime.Serialization.DataMember()> _
        Public oWerte As New List(Of String)

#End Region


#Region "Konstruktor"

        Public Sub New(ByRef oFeld As clsFilterManagerFeld)

            Me.sSQLWhereClause = oFeld.sSQLWhereClause
            Me.sFilterElementText = oFeld.sFilterElementText
            Me.iIndexOfVisibleFilters = oFeld.iIndexOfVisibleFilters
            Me.sID = oFeld.sID
            Me.bActive = oFeld.bActive

            '11.10.2018 oWerte
            Dim sWert As String
            For Each sWert In oFeld.oWerte
                Me.oWerte.Add(sWert)
            Next

        End Sub

        Public Sub New()

        End Sub

#End Region

#Region "Function"
        ''' <summary>
        ''' sID is not copied back because it is the key used to find this field.
        ''' </summary>
        Public Function copyToFilterManagerFeld(ByRef oFeld As clsFilterManagerFeld) As Boolean
            oFeld.sSQLWhereClause = Me.sSQLWhereClause
            oFeld.sFilterElementText = Me.sFilterElementText
            oFeld.iIndexOfVisibleFilters = Me.iIndexOfVisibleFilters
            oFeld.bActive = Me.bActive

            '11.10.2018 oWerte
            oFeld.oWerte.Clear()
            Dim sWert As String
            For Each sWert In Me.oWerte
                oFeld.oWerte.Add(sWert)
            Next

        End Function

#End Region


    End Class

    ''' <summary>
    ''' Apply lets every value through, so this filter never hides a row. IsActive only reports
    ''' bActive, and there is no editor.
    ''' </summary>
    Friend Class clsC1CustomDummyFilterErsetzt
        Implements IC1ColumnFilter


        Public Property Ranges As New List(Of String)
        Public bActive As Boolean = False
        Public Function Apply(value As Object) As Boolean Implements IC1ColumnFilter.Apply
            Return True
        End Function

        Public Function GetEditor() As IC1ColumnFilterEditor Implements IC1ColumnFilter.GetEditor
            Return Nothing
        End Function

        Public ReadOnly Property IsActive() As Boolean Implements IC1ColumnFilter.IsActive
            Get
                Return bActive
            End Get
        End Property

        Public Sub Reset() Implements IC1ColumnFilter.Reset

        End Sub
    End Class

End Namespace
