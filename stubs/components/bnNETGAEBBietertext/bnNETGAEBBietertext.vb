' Stand-in for bnNETGAEBBietertext.dll, a component of the ALVEDOR suite that is not in this repository: the
' members ALVEDOR.Connector binds to by reflection, each doing the plain work its name says.

Namespace Global.ALVEDOR.Schnittstellen.GAEB

    Public Class clsNETGAEBBietertext


        Public Sub New()
        End Sub

        Public Sub Dispose()
            Komponente.Schliessen(Me)
        End Sub

        Public Function EditGAEPBietertextByPosition(ByRef oPosition As Global.ALVEDOR.Positionserfassung.bnNETPosSrv.Position, ByVal sVorgangsBezeichnung As String, ByVal sVorgangsadresse As String, ByVal bOENORM As Boolean) As Boolean
            Return Komponente.Fenster(Me, "EditGAEPBietertextByPosition", False, Nothing, "oPosition", oPosition, "sVorgangsBezeichnung", sVorgangsBezeichnung, "sVorgangsadresse", sVorgangsadresse, "bOENORM", bOENORM)
        End Function

        Public Function EditGAEPBietertextByPosition(ByRef oTextPosition As Global.ALVEDOR.Positionserfassung.bnNETPosSrv.TextPosition, ByVal sVorgangsBezeichnung As String, ByVal sVorgangsadresse As String, ByVal bOENORM As Boolean) As Boolean
            Return Komponente.Fenster(Me, "EditGAEPBietertextByPosition", False, Nothing, "oTextPosition", oTextPosition, "sVorgangsBezeichnung", sVorgangsBezeichnung, "sVorgangsadresse", sVorgangsadresse, "bOENORM", bOENORM)
        End Function

        Public Function EditGAEPBietertextByPosition(ByRef sVorgangsNr As String, ByVal enuVorgangsart As Global.ALVEDOR.Schnittstellen.GAEB.Vorgangsart, ByVal sVorgangsBezeichnung As String, ByVal sVorgangsadresse As String, ByVal sPosKey As String, ByVal bOENORM As Boolean) As Boolean
            Return Komponente.Fenster(Me, "EditGAEPBietertextByPosition", False, Nothing, "sVorgangsNr", sVorgangsNr, "enuVorgangsart", enuVorgangsart, "sVorgangsBezeichnung", sVorgangsBezeichnung, "sVorgangsadresse", sVorgangsadresse, "sPosKey", sPosKey, "bOENORM", bOENORM)
        End Function

        Public Function EditGAEPBietertextByProjekt(ByVal sVorgangsnr As String, ByVal enuVorgangsart As Global.ALVEDOR.Schnittstellen.GAEB.Vorgangsart, ByVal sVorgangsBezeichnung As String, ByVal sVorgangsadresse As String, ByVal bOENORM As Boolean) As Boolean
            Return Komponente.Fenster(Me, "EditGAEPBietertextByProjekt", False, Nothing, "sVorgangsnr", sVorgangsnr, "enuVorgangsart", enuVorgangsart, "sVorgangsBezeichnung", sVorgangsBezeichnung, "sVorgangsadresse", sVorgangsadresse, "bOENORM", bOENORM)
        End Function

        Public Function EnthaeltLangTextBieterergaenzungen(ByVal sLangText As String) As Boolean
            Komponente.Aufruf(Me, "EnthaeltLangTextBieterergaenzungen", "sLangText", sLangText)
            Return EnthaeltLuecke(sLangText)
        End Function

        Public Function EnthaeltLangTextXMLBieterergaenzungen(ByVal sLangTextXML As String) As Boolean
            Komponente.Aufruf(Me, "EnthaeltLangTextXMLBieterergaenzungen", "sLangTextXML", sLangTextXML)
            Return System.Text.RegularExpressions.Regex.IsMatch(If(sLangTextXML, ""), "<TextComplement\b[^>]*\bKind=""Bidder""")
        End Function

        Public Function EnthaeltPositionBieterergaenzungen(ByRef oPosition As Global.ALVEDOR.Positionserfassung.bnNETPosSrv.Position) As Boolean
            Komponente.Aufruf(Me, "EnthaeltPositionBieterergaenzungen", "oPosition", oPosition)
            Return EnthaeltLuecke(oPosition.Langtext)
        End Function

        Public Function EnthaeltTextPositionBieterergaenzungen(ByRef oPosition As Global.ALVEDOR.Positionserfassung.bnNETPosSrv.TextPosition) As Boolean
            Komponente.Aufruf(Me, "EnthaeltTextPositionBieterergaenzungen", "oPosition", oPosition)
            Return EnthaeltLuecke(oPosition.Langtext)
        End Function

        ''' <summary>Eine Bieterergänzung im Langtext ist die Lücke, die der Bieter ausfüllt: eine Punktreihe (mindestens drei Punkte).</summary>
        Private Shared Function EnthaeltLuecke(ByVal sLangText As String) As Boolean
            Return If(sLangText, "").Contains("...")
        End Function

        Public Function GetLTextBieterergaenzungen(ByVal sLLangText As String, ByRef sBietertextList As System.Collections.Generic.List(Of String), ByRef sMarkLblList As System.Collections.Generic.List(Of String), ByVal bOENORM As Boolean) As Boolean
            Komponente.Aufruf(Me, "GetLTextBieterergaenzungen", "sLLangText", sLLangText, "sBietertextList", sBietertextList, "sMarkLblList", sMarkLblList, "bOENORM", bOENORM)
            Return True
        End Function

        Public Function GetXMLTextBieterergaenzungen(ByVal sXMLLangText As String, ByRef sBietertextList As System.Collections.Generic.List(Of String), ByRef sMarkLblList As System.Collections.Generic.List(Of String)) As Boolean
            Komponente.Aufruf(Me, "GetXMLTextBieterergaenzungen", "sXMLLangText", sXMLLangText, "sBietertextList", sBietertextList, "sMarkLblList", sMarkLblList)
            Return True
        End Function

        Public Function Init(ByVal oInit As Global.ALVEDOR.Common.bnNETBasis.clsBnNETInit) As Boolean
            Komponente.Init(Me)
            Return True
        End Function

        Public Function Init(ByVal oInit As Global.ALVEDOR.Common.bnNETBasis.clsBnNETInit, ByRef sParam As String) As Boolean
            Komponente.Init(Me)
            sParam = ""
            Return True
        End Function

        Public Function Init(ByVal sAppPath As String, ByVal sLoginInfo As String, ByVal bEigeneGrundDaten As Boolean) As Boolean
            Komponente.Init(Me)
            Return True
        End Function

        Public Function Init(ByVal sAppPath As String, ByVal sLoginInfo As String, ByVal bEigeneGrundDaten As Boolean, ByRef sParam As String) As Boolean
            Komponente.Init(Me)
            sParam = ""
            Return True
        End Function

    End Class

    Public Enum Vorgangsart
        Projekt
        Regie
        Wartung
    End Enum

End Namespace
