' Plain property bag of Hauptversion, Nebenversion and SetupModus, with no logic or validation.
Namespace bnNETLizenz


    Public Class InitLizenzParams

        Public Property Hauptversion As Int32

        Public Property Nebenversion As Int32

        Public Property SetupModus As Boolean


    End Class


End Namespace
