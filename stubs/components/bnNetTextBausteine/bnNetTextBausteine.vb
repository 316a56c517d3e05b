' Stand-in for bnNetTextBausteine.dll, a component of the ALVEDOR suite that is not in this repository: the
' members ALVEDOR.Connector binds to by reflection, each doing the plain work its name says.

Namespace Global.ALVEDOR.Common.bnNetTextBausteine

    Public Class clsTXControl
        Inherits System.Windows.Forms.UserControl

        Public Event Leave(ByVal sender As Object, ByVal e As EventArgs)

        Public Property TextControl1 As Global.TXTextControl.TextControl
        Public Property ButtonBar1 As Global.TXTextControl.ButtonBar
        Public Property menuStrip1 As System.Windows.Forms.MenuStrip

        ''' <summary>Der Editor: die Knopfleiste über dem Textfeld.</summary>
        Public Sub New()
            TextControl1 = New Global.TXTextControl.TextControl With {.Dock = DockStyle.Fill}
            ButtonBar1 = New Global.TXTextControl.ButtonBar With {.Dock = DockStyle.Top}
            Controls.Add(TextControl1)
            Controls.Add(ButtonBar1)
        End Sub

        Public Sub FileSave()
            Komponente.Aufruf(Me, "FileSave")
        End Sub

        Public Sub FileNew()
            Komponente.Aufruf(Me, "FileNew")
            TextControl1.Clear()
        End Sub

        Public Sub FileOpen()
            Komponente.Aufruf(Me, "FileOpen")
        End Sub

        Public Sub Print()
            Komponente.Aufruf(Me, "Print")
        End Sub

        Public Sub PrintPreview()
            Komponente.Aufruf(Me, "PrintPreview")
        End Sub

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

        Public Function SETRTF(ByVal BRTF As Boolean) As Boolean
            Komponente.Aufruf(Me, "SETRTF", "BRTF", BRTF)
            Return True
        End Function

        Public Function SETStatusBar(ByVal BVisible As Boolean) As Boolean
            Komponente.Aufruf(Me, "SETStatusBar", "BVisible", BVisible)
            Return True
        End Function

        Public Function GETTEXT(ByVal BRTF As Boolean, ByRef sUebergabeText As String) As Boolean
            Komponente.Aufruf(Me, "GETTEXT", "BRTF", BRTF)
            sUebergabeText = If(BRTF, TextControl1.Rtf, TextControl1.Text)
            Return True
        End Function

        Public Function SETTEXT(ByVal BRTF As Boolean, ByRef sUebergabeText As String) As Boolean
            Komponente.Aufruf(Me, "SETTEXT", "BRTF", BRTF, "sUebergabeText", sUebergabeText)
            If BRTF Then TextControl1.Rtf = sUebergabeText Else TextControl1.Text = sUebergabeText
            Return True
        End Function

        Public Function SETENABLE(ByVal bEnable As Boolean) As Boolean
            Komponente.Aufruf(Me, "SETENABLE", "bEnable", bEnable)
            TextControl1.Enabled = bEnable
            Return True
        End Function

        Public Sub UpdateSaveStatus()
            Komponente.Aufruf(Me, "UpdateSaveStatus")
        End Sub

        Public Sub Cut()
            Komponente.Aufruf(Me, "Cut")
            TextControl1.Cut()
        End Sub

        Public Sub Copy()
            Komponente.Aufruf(Me, "Copy")
            TextControl1.Copy()
        End Sub

        Public Sub Paste()
            Komponente.Aufruf(Me, "Paste")
            TextControl1.Paste()
        End Sub

        Public Sub Undo()
            Komponente.Aufruf(Me, "Undo")
            TextControl1.Undo()
        End Sub

        Public Sub Redo()
            Komponente.Aufruf(Me, "Redo")
            TextControl1.Redo()
        End Sub

        Public Sub Find()
            Komponente.Aufruf(Me, "Find")
        End Sub

        Public Function Focus() As Boolean
            Komponente.Aufruf(Me, "Focus")
            Return True
        End Function

    End Class

    Public Class clsbnnetTextBausteine

        Public Event FormGeschlossen()

        Public sstream As Global.TXTextControl.StringStreamType

        Public Sub New()
        End Sub

        Public Sub Dispose()
            Komponente.Schliessen(Me)
        End Sub

        Public Function Show(ByVal bModal As Boolean, ByVal vorgangsart As Global.ALVEDOR.Common.bnNetTextBausteine.clsbnnetTextBausteine.Vorgangsart, ByVal Vorgangsnummer As String, ByVal Caption As String, ByRef sParam As String) As Boolean
            Return Komponente.Fenster(Me, "Show", bModal, AddressOf Me.Geschlossen, "bModal", bModal, "vorgangsart", vorgangsart, "Vorgangsnummer", Vorgangsnummer, "Caption", Caption, "sParam", sParam)
        End Function

        Public Function Show(ByVal bModal As Boolean, ByVal vorgangsart As Global.ALVEDOR.Common.bnNetTextBausteine.clsbnnetTextBausteine.Vorgangsart, ByVal Vorgangsnummer As String, ByVal Wartungsart As Global.ALVEDOR.Common.bnNetTextBausteine.clsbnnetTextBausteine.Wartungsarten, ByVal Wartungsvorgangsnummer As String, ByVal Caption As String, ByRef sParam As String) As Boolean
            Return Komponente.Fenster(Me, "Show", bModal, AddressOf Me.Geschlossen, "bModal", bModal, "vorgangsart", vorgangsart, "Vorgangsnummer", Vorgangsnummer, "Wartungsart", Wartungsart, "Wartungsvorgangsnummer", Wartungsvorgangsnummer, "Caption", Caption, "sParam", sParam)
        End Function

        Public Function Show(ByVal bModal As Boolean, ByRef sUebergabetext As String, ByVal CursorPos As Integer, ByVal bIsRTF As Boolean, ByVal vorgangsart As Global.ALVEDOR.Common.bnNetTextBausteine.clsbnnetTextBausteine.Vorgangsart, ByVal Vorgangsnummer As String, ByVal Caption As String, ByRef sParam As String) As Boolean
            Return Komponente.Fenster(Me, "Show", bModal, AddressOf Me.Geschlossen, "bModal", bModal, "sUebergabetext", sUebergabetext, "CursorPos", CursorPos, "bIsRTF", bIsRTF, "vorgangsart", vorgangsart, "Vorgangsnummer", Vorgangsnummer, "Caption", Caption, "sParam", sParam)
        End Function

        Public Function Show(ByVal bModal As Boolean, ByRef sUebergabetext As String, ByVal CursorPos As Integer, ByVal bIsRTF As Boolean, ByVal vorgangsart As Global.ALVEDOR.Common.bnNetTextBausteine.clsbnnetTextBausteine.Vorgangsart, ByVal Vorgangsnummer As String, ByVal Wartungsart As Global.ALVEDOR.Common.bnNetTextBausteine.clsbnnetTextBausteine.Wartungsarten, ByVal Wartungsvorgangsnummer As String, ByVal Caption As String, ByRef sParam As String) As Boolean
            Return Komponente.Fenster(Me, "Show", bModal, AddressOf Me.Geschlossen, "bModal", bModal, "sUebergabetext", sUebergabetext, "CursorPos", CursorPos, "bIsRTF", bIsRTF, "vorgangsart", vorgangsart, "Vorgangsnummer", Vorgangsnummer, "Wartungsart", Wartungsart, "Wartungsvorgangsnummer", Wartungsvorgangsnummer, "Caption", Caption, "sParam", sParam)
        End Function

        Public Function ShowEditor(ByVal bModal As Boolean, ByRef sUebergabetext As String, ByVal bIsRTF As Boolean, ByVal vorgangsart As Global.ALVEDOR.Common.bnNetTextBausteine.clsbnnetTextBausteine.Vorgangsart, ByVal Vorgangsnummer As String, ByVal Caption As String, ByVal bReadonly As Boolean, ByRef sParam As String) As Boolean
            Return Komponente.Fenster(Me, "ShowEditor", bModal, AddressOf Me.Geschlossen, "bModal", bModal, "sUebergabetext", sUebergabetext, "bIsRTF", bIsRTF, "vorgangsart", vorgangsart, "Vorgangsnummer", Vorgangsnummer, "Caption", Caption, "bReadonly", bReadonly, "sParam", sParam)
        End Function

        Public Function ShowEditor(ByVal bModal As Boolean, ByRef sUebergabetext As String, ByVal bIsRTF As Boolean, ByVal vorgangsart As Global.ALVEDOR.Common.bnNetTextBausteine.clsbnnetTextBausteine.Vorgangsart, ByVal Vorgangsnummer As String, ByVal Wartungsart As Global.ALVEDOR.Common.bnNetTextBausteine.clsbnnetTextBausteine.Wartungsarten, ByVal Wartungsvorgangsnummer As String, ByVal Caption As String, ByVal bReadonly As Boolean, ByRef sParam As String) As Boolean
            Return Komponente.Fenster(Me, "ShowEditor", bModal, AddressOf Me.Geschlossen, "bModal", bModal, "sUebergabetext", sUebergabetext, "bIsRTF", bIsRTF, "vorgangsart", vorgangsart, "Vorgangsnummer", Vorgangsnummer, "Wartungsart", Wartungsart, "Wartungsvorgangsnummer", Wartungsvorgangsnummer, "Caption", Caption, "bReadonly", bReadonly, "sParam", sParam)
        End Function

        Public Function ShowEditor(ByVal bModal1 As Boolean, ByRef sUebergabetext1 As String, ByVal bIsRTF1 As Boolean, ByVal vorgangsart1 As Global.ALVEDOR.Common.bnNetTextBausteine.clsbnnetTextBausteine.Vorgangsart, ByVal Vorgangsnummer1 As String, ByVal Caption1 As String, ByVal bReadonly1 As Boolean, ByVal maxLengh As Integer, ByRef sParam1 As String) As Boolean
            Return Komponente.Fenster(Me, "ShowEditor", bModal1, AddressOf Me.Geschlossen, "bModal1", bModal1, "sUebergabetext1", sUebergabetext1, "bIsRTF1", bIsRTF1, "vorgangsart1", vorgangsart1, "Vorgangsnummer1", Vorgangsnummer1, "Caption1", Caption1, "bReadonly1", bReadonly1, "maxLengh", maxLengh, "sParam1", sParam1)
        End Function

        Public Function ShowEditor(ByVal bModal1 As Boolean, ByRef sUebergabetext1 As String, ByVal bIsRTF1 As Boolean, ByVal vorgangsart1 As Global.ALVEDOR.Common.bnNetTextBausteine.clsbnnetTextBausteine.Vorgangsart, ByVal Vorgangsnummer1 As String, ByVal Wartungsart1 As Global.ALVEDOR.Common.bnNetTextBausteine.clsbnnetTextBausteine.Wartungsarten, ByVal Wartungsvorgangsnummer1 As String, ByVal Caption1 As String, ByVal bReadonly1 As Boolean, ByVal maxLengh As Integer, ByRef sParam1 As String) As Boolean
            Return Komponente.Fenster(Me, "ShowEditor", bModal1, AddressOf Me.Geschlossen, "bModal1", bModal1, "sUebergabetext1", sUebergabetext1, "bIsRTF1", bIsRTF1, "vorgangsart1", vorgangsart1, "Vorgangsnummer1", Vorgangsnummer1, "Wartungsart1", Wartungsart1, "Wartungsvorgangsnummer1", Wartungsvorgangsnummer1, "Caption1", Caption1, "bReadonly1", bReadonly1, "maxLengh", maxLengh, "sParam1", sParam1)
        End Function

        Public Function TextBausteinNummer(ByVal p0 As Boolean, ByVal p1 As Global.ALVEDOR.Common.bnNetTextBausteine.clsbnnetTextBausteine.Vorgangsart, ByVal p2 As String, ByVal p3 As String, ByRef p4 As String, ByRef p5 As String) As Boolean
            Komponente.Aufruf(Me, "TextBausteinNummer", "p0", p0, "p1", p1, "p2", p2, "p3", p3, "p4", p4, "p5", p5)
            Return True
        End Function

        Public Function GetTexte(ByVal Textkey As String, ByVal brtf As Boolean, ByRef sParam As String) As String
            ' Ohne Textbaustein-Datenbank ist der Text eines Bausteins sein Schlüssel; als RTF in einem RTF-Rahmen.
            Komponente.Aufruf(Me, "GetTexte", "Textkey", Textkey, "brtf", brtf, "sParam", sParam)
            sParam = ""
            Return If(brtf, "{\rtf1 " & Textkey & "}", Textkey)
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

        Public Function ArchivFile(ByVal bModal As Boolean, ByRef ID As Integer, ByVal sDateiname As String, ByRef sParam As String) As Boolean
            Komponente.Aufruf(Me, "ArchivFile", "bModal", bModal, "ID", ID, "sDateiname", sDateiname, "sParam", sParam)
            Return True
        End Function

        Public Function Platzhalterfuellen(ByVal bisRTF As Boolean, ByRef sUebergabetext As String) As Boolean
            Komponente.Aufruf(Me, "Platzhalterfuellen", "bisRTF", bisRTF, "sUebergabetext", sUebergabetext)
            Return True
        End Function

        Private Sub Geschlossen()
            RaiseEvent FormGeschlossen()
        End Sub

        Public Enum Vorgangsart
            sonstiges = 0
            Regie = 1
            Projekt = 2
            Wartung = 3
            Adresse = 4
            Aktivitaet = 5
            Bestellwesen = 6
        End Enum

        Public Enum Wartungsarten
            keine = 0
            Anlage = 1
            Auftrag = 2
            Termin = 3
            Vertrag = 4
            Geraete = 5
        End Enum

    End Class

End Namespace
