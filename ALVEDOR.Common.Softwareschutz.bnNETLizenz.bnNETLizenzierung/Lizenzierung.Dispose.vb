Imports ALVEDOR.Common.Softwareschutz.bnNETLizenz.Contracts

Partial Public NotInheritable Class Lizenzierung

    ''' <summary>
    ''' Gibt den Connector (Dongle-Verbindung, Safenet-Sitzung, Lizenzdatei) und das elbeLia-Objekt frei.
    ''' </summary>
    Private Sub Dispose(ByVal disposing As Boolean)
        If disposedValue Then Exit Sub
        If disposing Then
            If _lizenzConnector IsNot Nothing Then
                RemoveHandler _lizenzConnector.ZeigeDialoge, AddressOf anzeigeDialoge
                _lizenzConnector.Dispose()
            End If
            If _objCC IsNot Nothing AndAlso Runtime.InteropServices.Marshal.IsComObject(_objCC) Then Runtime.InteropServices.Marshal.ReleaseComObject(_objCC)
        End If
        _objCC = Nothing
        _lizenzConnector = Nothing
        _lizenz = Nothing
        disposedValue = True
    End Sub

    ''' <summary>
    ''' Zeigt die Lizenz mit der Adressänderung (mit Änderungscode). Wurde der Lizenznehmer geändert,
    ''' meldet LizenzAdresseGeändert die neue Adresse. Im Demomodus gibt es keinen Lizenznehmer zu ändern.
    ''' </summary>
    Public Sub ÄndereLizenznehmer()
        If PrüfeElbeLiaLegacy() = EnumLegacyModus.Legacy Then
            _objCC_AnzeigeDialoge()
            Exit Sub
        End If
        If Demomodus OrElse _lizenzConnector Is Nothing Then Throw New InvalidOperationException("Die Lizenz wurde nicht ermittelt. Der Lizenznehmer kann nicht geändert werden.")

        RaiseEvent DialogAnzeigen(Me, New DialogAnzeigenEventArgs(EnumVordergründigeAnzeige.MIRAGE_ABFRAGEN))
        Dim ergebnis As EnumEndeStatus = _lizenzDialoge.anzeigeDialoge(EnumAnzeigeStatus.StandardAnzeige)
        RaiseEvent DialogAnzeigen(Me, New DialogAnzeigenEventArgs(EnumVordergründigeAnzeige.DEFAULT))

        If ergebnis = EnumEndeStatus.ProgrammNeustart AndAlso _lizenz.Lizenznehmer IsNot Nothing Then
            RaiseEvent LizenzAdresseGeändert(Me, New LizenzEingabeEventArgs(_lizenz.Lizenznehmer))
        End If
    End Sub

End Class
