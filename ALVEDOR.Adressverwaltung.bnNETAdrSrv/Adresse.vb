''' <summary>Eine Adresse, bestimmt durch ihre Gesamt-Adressnummer (Firma + Adressnummer).</summary>
Public Class Adresse
    Public AdrNrGes As String = ""
    Public Name As String = ""
    ''' <summary>Debitoren- bzw. Kreditorennummer der Buchhaltung.</summary>
    Public DebitKreditNr As String = ""
End Class

''' <summary>Mehrere Adressen, z. B. die Empfänger einer SMS.</summary>
Public Class Adressen
    Inherits System.Collections.Generic.List(Of Adresse)

    Private ReadOnly _oAdrSrv As clsNETAdrSrv

    Public Sub New()
    End Sub

    ''' <summary>Eine Adressliste, die Find aus den Adressen des Adressservers füllt.</summary>
    Public Sub New(ByVal oAdrSrv As clsNETAdrSrv)
        _oAdrSrv = oAdrSrv
    End Sub

    ''' <summary>Lädt die Adresse mit der Gesamt-Adressnummer sAdrNrGes (iModus 2) in die Liste.</summary>
    Public Overloads Sub Find(ByVal sAdrNrGes As String, ByVal iModus As Integer)
        Clear()
        Using oDB As New ALVEDOR.Basics.bnNETDbConn.clsConnDB, oRS As New ALVEDOR.Basics.bnNETDbConn.clsConnRS
            oDB.OpenDatabase(_oAdrSrv.Pfad)
            oRS.Database = oDB
            oRS.SQL("SELECT * FROM AdrAdressen", "AdrAdressen")
            While Not oRS.EOF
                If CStr(oRS.Field("AdrNrGes")) = sAdrNrGes Then
                    Dim oAdresse As New Adresse With {.AdrNrGes = sAdrNrGes, .Name = CStr(If(IsDBNull(oRS.Field("Name")), "", oRS.Field("Name")))}
                    Try
                        oAdresse.DebitKreditNr = CStr(oRS.Field("DebitKreditNr"))
                    Catch
                    End Try
                    Add(oAdresse)
                End If
                oRS.MoveNext()
            End While
        End Using
    End Sub
End Class

''' <summary>Ein Ansprechpartner einer Adresse.</summary>
Public Class Kontakt
    Public AdrNrGes As String = ""
    Public Name As String = ""
    Public Telefon As String = ""
End Class

''' <summary>Mehrere Ansprechpartner.</summary>
Public Class Kontakte
    Inherits System.Collections.Generic.List(Of Kontakt)
End Class

''' <summary>Eine Zahlungskondition einer Adresse.</summary>
Public Class Kondition
    Public KonditionsNr As Integer
    Public Bezeichnung As String = ""
End Class
