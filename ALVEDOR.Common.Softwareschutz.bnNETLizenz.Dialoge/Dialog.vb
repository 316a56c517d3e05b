' Shows one of several modal license forms, chosen by the display status passed to anzeigeDialoge,
' and returns that form's ReturnCode. Each form is built with the connector stored through the
' write-only LizenzConnector property, so that property must be set before anzeigeDialoge is
' called with any nonzero status. Each helper catches any exception from building or showing its
' form. It then calls the shared error log's Init, ErrorLog and Dispose in that order and returns
' Nothing, which for an enum is its zero value.
Imports combit.ListLabel19
Imports ALVEDOR.Common.Softwareschutz.bnNETLizenz.bnNETMirage
Imports System.Convert
Imports System.Web.Services.Protocols
Imports ALVEDOR.Common.Softwareschutz.bnNETLizenz.bnNETHASP
Imports ALVEDOR.Common.Softwareschutz.bnNETLizenz.Contracts
Imports ALVEDOR.Common.Softwareschutz.bnNETLizenz.Verschlüsselung


Public Class Dialog
    Implements Contracts.IDialog

    ''' <summary>
    ''' Only the LizenzConnector setter assigns this, and every form constructor below receives it.
    ''' </summary>
    Private _connector As ILizenzConnector
    Public WriteOnly Property LizenzConnector As ILizenzConnector Implements IDialog.LizenzConnector
        Set(value As ILizenzConnector)
            _connector = value
        End Set
    End Property

    Public Function anzeigeDialoge(ByVal AnzeigeStatus As Contracts.EnumAnzeigeStatus) As Contracts.EnumEndeStatus Implements IDialog.anzeigeDialoge

        ' A status of 0 passes this check even without a connector and is then dispatched by the
        ' Select like any other value.
        If _connector Is Nothing AndAlso AnzeigeStatus <> 0 Then
            Throw New InvalidOperationException("Der Lizenzconnector wurde nicht übergeben.")
        End If

        Select Case AnzeigeStatus
            Case EnumAnzeigeStatus.Demo
                Return AnzeigeDialogDemo()
            Case EnumAnzeigeStatus.AnzeigeDialogAktivierung
                Return AnzeigeDialogAktivierung()
            Case EnumAnzeigeStatus.AnzeigeDialogStandard
                Return AnzeigeDialogStandard()
            Case EnumAnzeigeStatus.AnzeigeDialogStandardOhneUmzug
                Return AnzeigeDialogStandardOhneUmzug()
            Case EnumAnzeigeStatus.AnzeigeAdressEingabeDongle
                Return AnzeigeAdressEingabeDongle()
            Case Else
                ' Any value not handled by the five cases, including undefined enum values, ends
                ' here with the value's text in the exception.
                Throw New ArgumentOutOfRangeException("AnzeigeStatus", AnzeigeStatus.ToString, "Unzureichende Option für Anzeige gewählt")
        End Select
    End Function

    Private Function AnzeigeDialogAktivierung() As EnumEndeStatus
        Try
            ' Nothing gives the enum's zero value, and it stays that way if ReturnCode was never
            ' set by the form.
            Dim enResult As EnumEndeStatus = Nothing
            Using myForm As New frmLizenzOhneAktivierung(_connector)

                myForm.ShowDialog()
                ' ReturnCode is read inside the Using block, before the form is disposed at End
                ' Using.
                enResult = myForm.ReturnCode

            End Using
            Return enResult
        Catch ex As Exception
            ' The error log is initialised from the application's global init data before logging
            ' and disposed right after, so each failure opens and closes its own log session.
            ALVEDOR.Basics.bnNETBasis.clsBnNETErrorLog.Init(ALVEDOR.Common.bnNETBasis.clsBnNETInit.AppPath, ALVEDOR.Common.bnNETBasis.clsBnNETInit.LoginInfo, ALVEDOR.Common.bnNETBasis.clsBnNETInit.EigeneGrundDaten, ALVEDOR.Common.bnNETBasis.clsBnNETInit.Param)
            ALVEDOR.Basics.bnNETBasis.clsBnNETErrorLog.ErrorLog(ex, "Lizenz-Oberfläche", ex.Message, MessageBoxIcon.Error)
            ALVEDOR.Basics.bnNETBasis.clsBnNETErrorLog.Dispose()
            ' Failure returns the zero enum value, which the caller cannot tell apart from a form
            ' that returned that value itself.
            Return Nothing
        End Try
    End Function

    Private Function AnzeigeDialogDemo() As EnumEndeStatus
        Try
            Using myForm As New frmLizenzDemo(_connector)
                myForm.ShowDialog()
                ' Returning inside Using still disposes the form, after ReturnCode has been read.
                Return myForm.ReturnCode
            End Using
        Catch ex As Exception
            ALVEDOR.Basics.bnNETBasis.clsBnNETErrorLog.Init(ALVEDOR.Common.bnNETBasis.clsBnNETInit.AppPath, ALVEDOR.Common.bnNETBasis.clsBnNETInit.LoginInfo, ALVEDOR.Common.bnNETBasis.clsBnNETInit.EigeneGrundDaten, ALVEDOR.Common.bnNETBasis.clsBnNETInit.Param)
            ALVEDOR.Basics.bnNETBasis.clsBnNETErrorLog.ErrorLog(ex, "Lizenz-Oberfläche", ex.Message, MessageBoxIcon.Error)
            ALVEDOR.Basics.bnNETBasis.clsBnNETErrorLog.Dispose()
            Return Nothing
        End Try
    End Function

    Private Function AnzeigeDialogStandard() As EnumEndeStatus
        Try
            Using myForm As New frmLizenzanzeigeStandard(_connector)
                myForm.ShowDialog()
                Return myForm.ReturnCode
            End Using
        Catch ex As Exception
            ALVEDOR.Basics.bnNETBasis.clsBnNETErrorLog.Init(ALVEDOR.Common.bnNETBasis.clsBnNETInit.AppPath, ALVEDOR.Common.bnNETBasis.clsBnNETInit.LoginInfo, ALVEDOR.Common.bnNETBasis.clsBnNETInit.EigeneGrundDaten, ALVEDOR.Common.bnNETBasis.clsBnNETInit.Param)
            ALVEDOR.Basics.bnNETBasis.clsBnNETErrorLog.ErrorLog(ex, "Lizenz-Oberfläche", ex.Message, MessageBoxIcon.Error)
            ALVEDOR.Basics.bnNETBasis.clsBnNETErrorLog.Dispose()
            Return Nothing
        End Try
    End Function

    Private Function AnzeigeDialogStandardOhneUmzug() As EnumEndeStatus
        Try
            ' This differs from AnzeigeDialogStandard only in the extra True passed to the same
            ' form's constructor.
            Using myForm As New frmLizenzanzeigeStandard(_connector, True)
                myForm.ShowDialog()
                Return myForm.ReturnCode
            End Using
        Catch ex As Exception
            ALVEDOR.Basics.bnNETBasis.clsBnNETErrorLog.Init(ALVEDOR.Common.bnNETBasis.clsBnNETInit.AppPath, ALVEDOR.Common.bnNETBasis.clsBnNETInit.LoginInfo, ALVEDOR.Common.bnNETBasis.clsBnNETInit.EigeneGrundDaten, ALVEDOR.Common.bnNETBasis.clsBnNETInit.Param)
            ALVEDOR.Basics.bnNETBasis.clsBnNETErrorLog.ErrorLog(ex, "Lizenz-Oberfläche", ex.Message, MessageBoxIcon.Error)
            ALVEDOR.Basics.bnNETBasis.clsBnNETErrorLog.Dispose()
            Return Nothing
        End Try
    End Function

    Private Function AnzeigeAdressEingabeDongle() As EnumEndeStatus
        Try
            Using myForm As New frmAdressänderung(_connector)
                ' The property is set before ShowDialog, so the form already has it when it opens.
                myForm.AktivierungsCodeAusblenden = True
                myForm.ShowDialog()
                Return myForm.ReturnCode
            End Using
        Catch ex As Exception
            ALVEDOR.Basics.bnNETBasis.clsBnNETErrorLog.Init(ALVEDOR.Common.bnNETBasis.clsBnNETInit.AppPath, ALVEDOR.Common.bnNETBasis.clsBnNETInit.LoginInfo, ALVEDOR.Common.bnNETBasis.clsBnNETInit.EigeneGrundDaten, ALVEDOR.Common.bnNETBasis.clsBnNETInit.Param)
            ALVEDOR.Basics.bnNETBasis.clsBnNETErrorLog.ErrorLog(ex, "Lizenz-Oberfläche", ex.Message, MessageBoxIcon.Error)
            ALVEDOR.Basics.bnNETBasis.clsBnNETErrorLog.Dispose()
            Return Nothing
        End Try
    End Function
End Class
