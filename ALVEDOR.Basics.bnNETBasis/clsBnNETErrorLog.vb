Imports System.IO
Imports System.Windows.Forms

''' <summary>
''' Was die Teile am Fehlerprotokoll außer ErrorLog(ex, Titel[, Meldung][, Icon]) aufrufen.
''' Der Rest der Klasse steht in 013 (clsBnNETErrorLog.vb).
''' </summary>
Partial Public Class clsBnNETErrorLog

    Private Shared m_bBubbleUp As Boolean = False

    ''' <summary>Ist BubbleUp gesetzt, werfen Aufrufer einen Fehler nach dem Protokollieren weiter.</summary>
    Public Shared Property BubbleUp() As Boolean
        Get
            Return m_bBubbleUp
        End Get
        Set(ByVal value As Boolean)
            m_bBubbleUp = value
        End Set
    End Property

    ''' <summary>
    ''' Meldet, dass ein revisionssicheres Archiv verändert wurde: Eintrag in das Ereignisprotokoll
    ''' und Hinweis an den Benutzer (im SilentMode als gespeicherte Meldung).
    ''' </summary>
    Public Shared Sub MeldungRevisionssicherheitManipuliert(ByVal sBenutzerID As String)
        Dim sMeldung As String = "Das revisionssichere Archiv wurde außerhalb des Programms verändert." & vbCrLf & _
                                 "Der Benutzer '" & sBenutzerID & "' erhält bis zur Prüfung nur Leserechte." & vbCrLf & _
                                 "Bitte wenden Sie sich an Ihren Administrator."
        clsEventLogger.logEvent(sMeldung, "Revisionssicherheit")
        If SilentMode Then
            SilentErrorMessage("") = sMeldung
        Else
            MessageBox.Show(sMeldung, "Revisionssicherheit", MessageBoxButtons.OK, MessageBoxIcon.Warning)
        End If
    End Sub

End Class
