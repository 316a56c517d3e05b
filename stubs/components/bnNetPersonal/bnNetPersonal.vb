' Stand-in for bnNetPersonal.dll, a component of the ALVEDOR suite that is not in this repository: the
' members ALVEDOR.Connector binds to by reflection, each doing the plain work its name says; the holiday
' entitlement comes from the person's row of the table Personal (DBArten.Personal, data/Personal.sql).
Imports ALVEDOR.Basics.bnNETDbConn
Imports ALVEDOR.Basics.bnNETDBConnect

Namespace Global.ALVEDOR.Verwaltung.Personal

    Public Class clsPersVerwaltung


        Private ReadOnly m_oDBConnect As New DBConnect

        Public Sub New()
        End Sub

        Public Sub Dispose()
            Komponente.Schliessen(Me)
        End Sub

        Public Function Init(ByVal oInit As Global.ALVEDOR.Common.bnNETBasis.clsBnNETInit) As Boolean
            Return Init(Global.ALVEDOR.Common.bnNETBasis.clsBnNETInit.AppPath, Global.ALVEDOR.Common.bnNETBasis.clsBnNETInit.LoginInfo, Global.ALVEDOR.Common.bnNETBasis.clsBnNETInit.EigeneGrundDaten)
        End Function

        Public Function Init(ByVal oInit As Global.ALVEDOR.Common.bnNETBasis.clsBnNETInit, ByRef sParam As String) As Boolean
            Return Init(Global.ALVEDOR.Common.bnNETBasis.clsBnNETInit.AppPath, Global.ALVEDOR.Common.bnNETBasis.clsBnNETInit.LoginInfo, Global.ALVEDOR.Common.bnNETBasis.clsBnNETInit.EigeneGrundDaten, sParam)
        End Function

        Public Function Init(ByVal sAppPath As String, ByVal sLoginInfo As String, ByVal bEigeneGrundDaten As Boolean) As Boolean
            Komponente.Init(Me)
            m_oDBConnect.Init(sAppPath, sLoginInfo, bEigeneGrundDaten)
            Return True
        End Function

        Public Function Init(ByVal sAppPath As String, ByVal sLoginInfo As String, ByVal bEigeneGrundDaten As Boolean, ByRef sParam As String) As Boolean
            sParam = ""
            Return Init(sAppPath, sLoginInfo, bEigeneGrundDaten)
        End Function

        Public Function getGleitzeitkonto(ByVal PersNr As String) As Double
            Komponente.Aufruf(Me, "getGleitzeitkonto", "PersNr", PersNr)
            Return Nothing
        End Function

        Public Function getGleitzeitkontoGesamt(ByVal PersNr As String) As Double
            Komponente.Aufruf(Me, "getGleitzeitkontoGesamt", "PersNr", PersNr)
            Return Nothing
        End Function

        Public Function getGleitzeitkontoGesamt(ByVal PersNr As String, ByVal iJahrzahl As Integer) As Double
            Komponente.Aufruf(Me, "getGleitzeitkontoGesamt", "PersNr", PersNr, "iJahrzahl", iJahrzahl)
            Return Nothing
        End Function

        Public Function getRazProMonat(ByVal PersNr As String, ByVal iJahr As Integer, ByVal iMonat As Integer) As Double
            Komponente.Aufruf(Me, "getRazProMonat", "PersNr", PersNr, "iJahr", iJahr, "iMonat", iMonat)
            Return Nothing
        End Function

        Public Function getRazProTag(ByVal PersNr As String, ByVal RazTagesdatum As Date) As Double
            Komponente.Aufruf(Me, "getRazProTag", "PersNr", PersNr, "RazTagesdatum", RazTagesdatum)
            Return Nothing
        End Function

        ''' <summary>Der Urlaubsanspruch aus der Zeile des Mitarbeiters in der Tabelle Personal; 0, wenn es die Personalnummer dort nicht gibt.</summary>
        Public Function getUrlaubstage(ByVal PersNr As String) As Double
            Komponente.Aufruf(Me, "getUrlaubstage", "PersNr", PersNr)
            Using oDB As New clsConnDB, oRS As New clsConnRS
                oDB.OpenDatabase(m_oDBConnect.GetDBPfad(DBArten.Personal))
                oRS.Database = oDB
                oRS.SQL("SELECT PersonalNr, Urlaubstage FROM Personal", "Personal")
                While Not oRS.EOF
                    If CStr(oRS.Field("PersonalNr")) = Trim(PersNr) Then Return CDbl(oRS.Field("Urlaubstage"))
                    oRS.MoveNext()
                End While
            End Using
            Return 0
        End Function

        Public Sub getUrlaubstageVerfuegbar(ByVal PersNr As String, ByVal iJahreszahl As Integer, ByRef dblRestUrlaubVorjahr As Double, ByRef dblUrlaubsAnspruch As Double, ByRef dblUrlaubGenommen As Double)
            Komponente.Aufruf(Me, "getUrlaubstageVerfuegbar", "PersNr", PersNr, "iJahreszahl", iJahreszahl, "dblRestUrlaubVorjahr", dblRestUrlaubVorjahr, "dblUrlaubsAnspruch", dblUrlaubsAnspruch, "dblUrlaubGenommen", dblUrlaubGenommen)
        End Sub

        Public Sub showPersverwaltung(ByVal bModal As Boolean)
            Dim bOk As Boolean = Komponente.Fenster(Me, "showPersverwaltung", bModal, Nothing, "bModal", bModal)
        End Sub

        Public Sub showPersverwaltung(ByVal bModal As Boolean, ByVal iPersonalNummer As Integer)
            Dim bOk As Boolean = Komponente.Fenster(Me, "showPersverwaltung", bModal, Nothing, "bModal", bModal, "iPersonalNummer", iPersonalNummer)
        End Sub

    End Class

End Namespace
