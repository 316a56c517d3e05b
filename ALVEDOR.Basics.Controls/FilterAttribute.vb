Namespace bnNETControls

    ''' <summary>Kennzeichnet eine Eigenschaft einer Datenklasse als Filterfeld des Filtermanagers (004).</summary>
    <AttributeUsage(AttributeTargets.Property)>
    Public Class FilterAttribute
        Inherits Attribute

        ''' <summary>Der Dialog, mit dem das Feld gefiltert wird. Die Menü- und Grundabfrage-Namen sind andere Namen derselben Dialoge; Standard ist die Werteliste.</summary>
        Public Enum FilterDialogType
            Keiner = 1
            StrukturierteDaten = 2
            FestenWerteliste = 3
            StrukturierteDaten_ = 4
            Datum = 5
            DatumMitJoin = 6
            Zahlen = 7
            UserDefinedFilterDialog = 8
            Standard = StrukturierteDaten
            struktFilterMenueEins = StrukturierteDaten
            struktFilterMenueZwei = FestenWerteliste
            struktFilterMenueDrei = StrukturierteDaten_
            GrundabfrageDatum = Datum
            GrundabfrageMitJoinDatum = DatumMitJoin
        End Enum

        Public Property IsHauptfilter As Boolean
        Public Property Tabelle As String = ""
        ''' <summary>Spaltentyp: int, boolean, double, money, nvarchar, ntext, text, smalldatetime.</summary>
        Public Property Typ As String = ""
        Public Property Feld As String = ""
        Public Property Anzeigename As String = ""
        Public Property Filterdialog As FilterDialogType = FilterDialogType.Standard
        Public Property LookupID As Integer

    End Class

    ''' <summary>Kennzeichnet die Datenklasse: Join ihrer Tabellen und die Datenbanken (DBArten als Integer) des gemeinsamen Datenbestands.</summary>
    <AttributeUsage(AttributeTargets.Class)>
    Public Class FilterTabellenAttribute
        Inherits Attribute

        Public Property SQLJoin As String = ""
        Public Property listDB As New List(Of Integer)

    End Class

End Namespace
