Namespace My.Resources

    '''<summary>
    '''  Eine stark typisierte Ressourcenklasse zum Suchen von lokalisierten Zeichenfolgen usw.
    '''</summary>
    <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Resources.Tools.StronglyTypedResourceBuilder", "4.0.0.0"),  _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
    Friend Class txtNachrichten

        Private Shared resourceMan As Global.System.Resources.ResourceManager

        Private Shared resourceCulture As Global.System.Globalization.CultureInfo

        Friend Sub New()
            MyBase.New()
        End Sub

        '''<summary>
        '''  Gibt die zwischengespeicherte ResourceManager-Instanz zurück, die von dieser Klasse verwendet wird.
        '''</summary>
        <Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Friend Shared ReadOnly Property ResourceManager() As Global.System.Resources.ResourceManager
            Get
                If Object.ReferenceEquals(resourceMan, Nothing) Then
                    Dim temp As Global.System.Resources.ResourceManager = New Global.System.Resources.ResourceManager("ALVEDOR.Archiv.bnNETArchivSrv.txtNachrichten", GetType(txtNachrichten).Assembly)
                    resourceMan = temp
                End If
                Return resourceMan
            End Get
        End Property

        '''<summary>
        '''  Überschreibt die CurrentUICulture-Eigenschaft des aktuellen Threads für alle
        '''  Ressourcenzuordnungen, die diese stark typisierte Ressourcenklasse verwenden.
        '''</summary>
        <Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Friend Shared Property Culture() As Global.System.Globalization.CultureInfo
            Get
                Return resourceCulture
            End Get
            Set
                resourceCulture = value
            End Set
        End Property

        Friend Shared ReadOnly Property clsArchivSrv001() As String
            Get
                Return ResourceManager.GetString("clsArchivSrv001", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property clsArchivSrv002() As String
            Get
                Return ResourceManager.GetString("clsArchivSrv002", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property clsArchivSrv003() As String
            Get
                Return ResourceManager.GetString("clsArchivSrv003", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property clsArchivSrv004() As String
            Get
                Return ResourceManager.GetString("clsArchivSrv004", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property clsArchivSrv005() As String
            Get
                Return ResourceManager.GetString("clsArchivSrv005", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property clsArchivSrv006() As String
            Get
                Return ResourceManager.GetString("clsArchivSrv006", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property clsArchivSrv007() As String
            Get
                Return ResourceManager.GetString("clsArchivSrv007", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property clsArchivSrv008() As String
            Get
                Return ResourceManager.GetString("clsArchivSrv008", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property clsArchivSrv009() As String
            Get
                Return ResourceManager.GetString("clsArchivSrv009", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property clsArchivSrv010() As String
            Get
                Return ResourceManager.GetString("clsArchivSrv010", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property clsArchivSrv011() As String
            Get
                Return ResourceManager.GetString("clsArchivSrv011", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property clsArchivSrv012() As String
            Get
                Return ResourceManager.GetString("clsArchivSrv012", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property clsArchivSrv013() As String
            Get
                Return ResourceManager.GetString("clsArchivSrv013", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property clsArchivSrv014() As String
            Get
                Return ResourceManager.GetString("clsArchivSrv014", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property clsArchivSrv015() As String
            Get
                Return ResourceManager.GetString("clsArchivSrv015", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property clsArchivSrv016() As String
            Get
                Return ResourceManager.GetString("clsArchivSrv016", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property clsArchivSrv017() As String
            Get
                Return ResourceManager.GetString("clsArchivSrv017", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property clsArchivSrv018() As String
            Get
                Return ResourceManager.GetString("clsArchivSrv018", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property clsArchivSrv019() As String
            Get
                Return ResourceManager.GetString("clsArchivSrv019", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property clsArchivSrv020() As String
            Get
                Return ResourceManager.GetString("clsArchivSrv020", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property clsArchivSrv021() As String
            Get
                Return ResourceManager.GetString("clsArchivSrv021", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property clsArchivSrv022() As String
            Get
                Return ResourceManager.GetString("clsArchivSrv022", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property clsArchivSrv023() As String
            Get
                Return ResourceManager.GetString("clsArchivSrv023", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property clsArchivSrv024() As String
            Get
                Return ResourceManager.GetString("clsArchivSrv024", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property clsArchivSrv025() As String
            Get
                Return ResourceManager.GetString("clsArchivSrv025", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property clsArchivSrvErr01() As String
            Get
                Return ResourceManager.GetString("clsArchivSrvErr01", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property clsArchivSrvErr02() As String
            Get
                Return ResourceManager.GetString("clsArchivSrvErr02", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property clsArchivSrvErr03() As String
            Get
                Return ResourceManager.GetString("clsArchivSrvErr03", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property clsArchivSrvErr04() As String
            Get
                Return ResourceManager.GetString("clsArchivSrvErr04", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property clsArchivSrvErr05() As String
            Get
                Return ResourceManager.GetString("clsArchivSrvErr05", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property clsArchivSrvErr06() As String
            Get
                Return ResourceManager.GetString("clsArchivSrvErr06", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property clsArchivSrvErr07() As String
            Get
                Return ResourceManager.GetString("clsArchivSrvErr07", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property clsArchivSrvErr08() As String
            Get
                Return ResourceManager.GetString("clsArchivSrvErr08", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property clsArchivSrvErr09() As String
            Get
                Return ResourceManager.GetString("clsArchivSrvErr09", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property clsArchivSrvErr10() As String
            Get
                Return ResourceManager.GetString("clsArchivSrvErr10", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property clsArchivSrvErr100() As String
            Get
                Return ResourceManager.GetString("clsArchivSrvErr100", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property clsArchivSrvErr101() As String
            Get
                Return ResourceManager.GetString("clsArchivSrvErr101", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property clsArchivSrvErr11() As String
            Get
                Return ResourceManager.GetString("clsArchivSrvErr11", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property clsArchivSrvErr12() As String
            Get
                Return ResourceManager.GetString("clsArchivSrvErr12", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property clsArchivSrvErr13() As String
            Get
                Return ResourceManager.GetString("clsArchivSrvErr13", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property clsArchivSrvErr14() As String
            Get
                Return ResourceManager.GetString("clsArchivSrvErr14", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property clsArchivSrvErr15() As String
            Get
                Return ResourceManager.GetString("clsArchivSrvErr15", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property clsArchivSrvErr16() As String
            Get
                Return ResourceManager.GetString("clsArchivSrvErr16", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property clsArchivSrvErr17() As String
            Get
                Return ResourceManager.GetString("clsArchivSrvErr17", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property clsArchivSrvErr18() As String
            Get
                Return ResourceManager.GetString("clsArchivSrvErr18", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property clsArchivSrvErr19() As String
            Get
                Return ResourceManager.GetString("clsArchivSrvErr19", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property clsArchivSrvErr20() As String
            Get
                Return ResourceManager.GetString("clsArchivSrvErr20", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property clsArchivSrvErr21() As String
            Get
                Return ResourceManager.GetString("clsArchivSrvErr21", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property clsArchivSrvErr22() As String
            Get
                Return ResourceManager.GetString("clsArchivSrvErr22", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property clsArchivSrvErr23() As String
            Get
                Return ResourceManager.GetString("clsArchivSrvErr23", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property clsArchivSrvErr24() As String
            Get
                Return ResourceManager.GetString("clsArchivSrvErr24", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property clsArchivSrvErr25() As String
            Get
                Return ResourceManager.GetString("clsArchivSrvErr25", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property clsArchivSrvErr26() As String
            Get
                Return ResourceManager.GetString("clsArchivSrvErr26", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property clsArchivSrvErr27() As String
            Get
                Return ResourceManager.GetString("clsArchivSrvErr27", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property clsArchivSrvErr28() As String
            Get
                Return ResourceManager.GetString("clsArchivSrvErr28", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property clsArchivSrvErr29() As String
            Get
                Return ResourceManager.GetString("clsArchivSrvErr29", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property clsArchivSrvErr30() As String
            Get
                Return ResourceManager.GetString("clsArchivSrvErr30", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property clsArchivSrvErr31() As String
            Get
                Return ResourceManager.GetString("clsArchivSrvErr31", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property clsArchivSrvErr32() As String
            Get
                Return ResourceManager.GetString("clsArchivSrvErr32", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property clsArchivSrvErr33() As String
            Get
                Return ResourceManager.GetString("clsArchivSrvErr33", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property clsArchivSrvErr34() As String
            Get
                Return ResourceManager.GetString("clsArchivSrvErr34", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property clsArchivSrvErr35() As String
            Get
                Return ResourceManager.GetString("clsArchivSrvErr35", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property clsArchivSrvErr36() As String
            Get
                Return ResourceManager.GetString("clsArchivSrvErr36", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property clsArchivSrvErr37() As String
            Get
                Return ResourceManager.GetString("clsArchivSrvErr37", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property clsArchivSrvErr38() As String
            Get
                Return ResourceManager.GetString("clsArchivSrvErr38", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property clsArchivSrvErr39() As String
            Get
                Return ResourceManager.GetString("clsArchivSrvErr39", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property clsArchivSrvErr40() As String
            Get
                Return ResourceManager.GetString("clsArchivSrvErr40", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property clsArchivSrvErr41() As String
            Get
                Return ResourceManager.GetString("clsArchivSrvErr41", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property clsArchivSrvErr42() As String
            Get
                Return ResourceManager.GetString("clsArchivSrvErr42", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property clsArchivSrvErr43() As String
            Get
                Return ResourceManager.GetString("clsArchivSrvErr43", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property clsArchivSrvErr44() As String
            Get
                Return ResourceManager.GetString("clsArchivSrvErr44", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property clsArchivSrvErr45() As String
            Get
                Return ResourceManager.GetString("clsArchivSrvErr45", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property clsArchivSrvErr46() As String
            Get
                Return ResourceManager.GetString("clsArchivSrvErr46", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property clsArchivSrvErr47() As String
            Get
                Return ResourceManager.GetString("clsArchivSrvErr47", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property clsArchivSrvErr48() As String
            Get
                Return ResourceManager.GetString("clsArchivSrvErr48", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property clsArchivSrvErr49() As String
            Get
                Return ResourceManager.GetString("clsArchivSrvErr49", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property clsArchivSrvErr50() As String
            Get
                Return ResourceManager.GetString("clsArchivSrvErr50", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property clsArchivSrvErr51() As String
            Get
                Return ResourceManager.GetString("clsArchivSrvErr51", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property clsArchivSrvErr52() As String
            Get
                Return ResourceManager.GetString("clsArchivSrvErr52", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property clsArchivSrvErr53() As String
            Get
                Return ResourceManager.GetString("clsArchivSrvErr53", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property clsArchivSrvErr54() As String
            Get
                Return ResourceManager.GetString("clsArchivSrvErr54", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property clsArchivSrvErr55() As String
            Get
                Return ResourceManager.GetString("clsArchivSrvErr55", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property clsArchivSrvErr56() As String
            Get
                Return ResourceManager.GetString("clsArchivSrvErr56", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property clsArchivSrvErr57() As String
            Get
                Return ResourceManager.GetString("clsArchivSrvErr57", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property clsArchivSrvErr58() As String
            Get
                Return ResourceManager.GetString("clsArchivSrvErr58", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property clsArchivSrvErr59() As String
            Get
                Return ResourceManager.GetString("clsArchivSrvErr59", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property clsArchivSrvErr60() As String
            Get
                Return ResourceManager.GetString("clsArchivSrvErr60", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property clsArchivSrvErr61() As String
            Get
                Return ResourceManager.GetString("clsArchivSrvErr61", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property clsArchivSrvErr62() As String
            Get
                Return ResourceManager.GetString("clsArchivSrvErr62", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property clsArchivSrvErr63() As String
            Get
                Return ResourceManager.GetString("clsArchivSrvErr63", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property clsArchivSrvErr64() As String
            Get
                Return ResourceManager.GetString("clsArchivSrvErr64", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property clsArchivSrvErr65() As String
            Get
                Return ResourceManager.GetString("clsArchivSrvErr65", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property clsArchivSrvErr66() As String
            Get
                Return ResourceManager.GetString("clsArchivSrvErr66", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property clsArchivSrvErr67() As String
            Get
                Return ResourceManager.GetString("clsArchivSrvErr67", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property clsArchivSvrErr100() As String
            Get
                Return ResourceManager.GetString("clsArchivSvrErr100", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property DateiZuGross() As String
            Get
                Return ResourceManager.GetString("DateiZuGross", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property DokuwareFehler() As String
            Get
                Return ResourceManager.GetString("DokuwareFehler", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property DokuwareKeineRelations2() As String
            Get
                Return ResourceManager.GetString("DokuwareKeineRelations2", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property FehlerBeimEinfügenStandardVerzeichnisse() As String
            Get
                Return ResourceManager.GetString("FehlerBeimEinfügenStandardVerzeichnisse", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property FehlerProjekt() As String
            Get
                Return ResourceManager.GetString("FehlerProjekt", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property FehlerProjektLesen() As String
            Get
                Return ResourceManager.GetString("FehlerProjektLesen", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property FehlerRegie() As String
            Get
                Return ResourceManager.GetString("FehlerRegie", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property FehlerRegieLesen() As String
            Get
                Return ResourceManager.GetString("FehlerRegieLesen", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property FehlerWartung() As String
            Get
                Return ResourceManager.GetString("FehlerWartung", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property FehlerWartungLesen() As String
            Get
                Return ResourceManager.GetString("FehlerWartungLesen", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property FrmBezugFrei01() As String
            Get
                Return ResourceManager.GetString("FrmBezugFrei01", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property FrmBezugFrei02() As String
            Get
                Return ResourceManager.GetString("FrmBezugFrei02", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property FrmBezugFrei03() As String
            Get
                Return ResourceManager.GetString("FrmBezugFrei03", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property FrmBezugFrei04() As String
            Get
                Return ResourceManager.GetString("FrmBezugFrei04", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ALVEDOR2DWEx1() As String
            Get
                Return ResourceManager.GetString("ALVEDOR2DWEx1", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ALVEDOR2DWNoTemp() As String
            Get
                Return ResourceManager.GetString("ALVEDOR2DWNoTemp", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property RechtAllgFehlt() As String
            Get
                Return ResourceManager.GetString("RechtAllgFehlt", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property RechtAllgLesen() As String
            Get
                Return ResourceManager.GetString("RechtAllgLesen", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property RechtAllgSchreiben() As String
            Get
                Return ResourceManager.GetString("RechtAllgSchreiben", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property RechtVzFehlt() As String
            Get
                Return ResourceManager.GetString("RechtVzFehlt", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property RechtVzLesen() As String
            Get
                Return ResourceManager.GetString("RechtVzLesen", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property RechtVzSchreiben() As String
            Get
                Return ResourceManager.GetString("RechtVzSchreiben", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property RevisionssicherheitManipuliert() As String
            Get
                Return ResourceManager.GetString("RevisionssicherheitManipuliert", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Revisionssicherheitverletzt001() As String
            Get
                Return ResourceManager.GetString("Revisionssicherheitverletzt001", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property RevisionssicherheitverletztBlob() As String
            Get
                Return ResourceManager.GetString("RevisionssicherheitverletztBlob", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property RevisionssicherheitverletztBlob01() As String
            Get
                Return ResourceManager.GetString("RevisionssicherheitverletztBlob01", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property RevisionssicherheitverletztBlob02() As String
            Get
                Return ResourceManager.GetString("RevisionssicherheitverletztBlob02", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property RevisionssicherheitverletztBlob03() As String
            Get
                Return ResourceManager.GetString("RevisionssicherheitverletztBlob03", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property VorlageNichtImportiert() As String
            Get
                Return ResourceManager.GetString("VorlageNichtImportiert", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property VorlagePrivat() As String
            Get
                Return ResourceManager.GetString("VorlagePrivat", resourceCulture)
            End Get
        End Property
    End Class
End Namespace
