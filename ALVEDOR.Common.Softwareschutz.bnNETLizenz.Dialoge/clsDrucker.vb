' Prints one license sheet through a List & Label wrapper (clsLL), which is created in the
' constructor and released in Dispose. Print registers the print fields and starts a list job with
' the given form file. It fills job variables from the licensee and data fields from the license,
' then prints and ends the job. Finally it routes the result by nDestination: a preview, a storage
' print of the generated file, or a read of the export file list.
Imports System.Convert
Imports combit.ListLabel19
Imports ALVEDOR.Common.Softwareschutz.bnNETLizenz.bnNETMirage
Imports ALVEDOR.Common.Softwareschutz.bnNETLizenz.Contracts
Imports ALVEDOR.Basics.bnNETBasis.clsGarbageCollection

Friend Class clsDrucker
    Implements IDisposable

    ''' <summary>
    ''' Set after the first Dispose so that later calls skip disposing myLL again.
    ''' </summary>
    Private disposedValue As Boolean ' Dient zur Erkennung redundanter Aufrufe.

    Private bDruckRoutinenGeladen As Boolean
    Private nDruckVonSeite As Integer
    Private nDruckBisSeite As Integer
    Private nSeitenZahl As Integer

    Private myLL As clsLL

    ''' <summary>
    ''' Nothing in this class changes the page range afterwards, so the storage print in Print
    ''' always covers page 1 to page 1.
    ''' </summary>
    Friend Sub New()
        nDruckVonSeite = 1
        nDruckBisSeite = 1
        nSeitenZahl = 1
        myLL = New clsLL
    End Sub

    ' IDisposable
    Public Sub Dispose() Implements IDisposable.Dispose
        ' Ändern Sie diesen Code nicht. Fügen Sie Bereinigungscode in Dispose(disposing As Boolean) weiter oben ein.
        Dispose(True)
        GCSuppressFinalize(Me)
    End Sub

    Protected Overridable Sub Dispose(disposing As Boolean)
        If Not Me.disposedValue Then
            If disposing Then
                ' myLL is released only on an explicit Dispose (disposing = True), and only the
                ' first time.
                myLL.Dispose()
            End If
        End If
        Me.disposedValue = True
    End Sub

    ''' <summary>
    ''' Übergabeparameter:
    ''' ptrHandle    = Übergabe Handle für Druck über externe Anwendungen
    ''' </summary>
    ''' <param name="ptrHandle"></param>
    ''' <param name="sFormularPath">Pfad zum Formular</param>
    ''' <param name="nDestination">Mit 0 Drucker, mit 1 PDF-Druck</param>
    ''' <param name="nGezählteSätze"></param>
    ''' <param name="Lizenz">Übergabeparameter für die Daten. Aus dieser Lizenz werden Seriennummer, Name und InstallationsCodeTeil A übernommen.</param>
    Friend Function Print(ByRef ptrHandle As IntPtr, ByVal sFormularPath As String, ByVal nDestination As Integer,
                          ByVal nGezählteSätze As Integer, Lizenz As ILizenz) As Boolean
        Dim bPrintFilter As Boolean = False
        Dim nPassenderDSatz As Integer = 1

        Dim bResult As Boolean
        Dim nErr As Integer = 0
        Dim sZusatzInfo As String = ""
        Dim sFileDestination As String

        Try

            Call myLL.DefineDruckFelder()

            With myLL.LL.Core
                ' If StartDruck fails, Print returns False before any variable or field is
                ' defined.
                If myLL.StartDruck(LlProject.List, sFormularPath, True, LlBoxType.BridgeMeter, ptrHandle, "alvedor-bnWin.net", 0) = False Then
                    Return False
                End If

                ' Below you have the code that loops through your variables
                .LlDefineVariableStart()
                .LlDefineVariable("Name", Lizenz.Lizenznehmer.Name)
                .LlDefineVariable("Firmenname", Lizenz.Lizenznehmer.Firmenname)
                .LlDefineVariable("Strasse", Lizenz.Lizenznehmer.Strasse)
                .LlDefineVariable("PLZ", Lizenz.Lizenznehmer.PLZ)
                .LlDefineVariable("Ort", Lizenz.Lizenznehmer.Ort)
                .LlDefineVariable("Fax", String.Empty)
                .LlDefineVariable("eMail", String.Empty)
                ' The variables hold the licensee's address, and Fax and eMail are always empty
                ' strings; LlPrint follows directly after they are defined.
                .LlPrint()

                .LlDefineFieldStart()
                .LlDefineField("Seriennummer", Lizenz.Seriennummer.ToString)
                ' The exact type comparison matches MirageLizenz itself only, so a derived type
                ' also gets an empty InstCode.
                If Lizenz.GetType Is GetType(MirageLizenz) Then
                    .LlDefineField("InstCode", CType(Lizenz, MirageLizenz).InstallationsCodeTeilA)
                Else
                    .LlDefineField("InstCode", String.Empty)
                End If

                ' While LlPrintFields returns -998, LlPrint is called and the fields are printed
                ' again; any other return value ends the loop.
                While .LlPrintFields = -998
                    .LlPrint()
                End While

                ' The job is ended before any output is routed, so the preview and storage print
                ' below work on the finished file.
                .LlPrintEnd(0)

                ' For example, "D:\Vorlagen\Blatt.kqu" gives getTempDir() & "Blatt.ll"; Replace
                ' changes every "kqu" in the file name, not only the extension.
                sFileDestination = clsLL.getTempDir() & sFormularPath.Substring(sFormularPath.LastIndexOf("\") + 1).Replace("kqu", "ll")

                ' A value of 2 shows a preview, 0 and 1 both print the stored file, and any other
                ' value reads the export file list into sFileDestination.
                Select Case nDestination
                    Case 2
                        .LlPreviewDisplay(sFormularPath, clsLL.getTempDir(), ptrHandle)
                    Case 0, 1
                        Try
                            ' The two branches differ only in the application name passed to the
                            ' storage print.
                            If ALVEDOR.Basics.bnNETBasis.clsBnNETRessources.IS_SOLTERIA Then
                                LlCore.LlStgsysStoragePrint(sFileDestination, clsLL.getTempDir(), "", "", nDruckVonSeite, nDruckBisSeite, 1, LlStgsysPrintFlag.AbortableMeter, "Solteria winSOFT", ptrHandle)
                            Else
                                LlCore.LlStgsysStoragePrint(sFileDestination, clsLL.getTempDir(), "", "", nDruckVonSeite, nDruckBisSeite, 1, LlStgsysPrintFlag.AbortableMeter, "alvedor-bnWin.net", ptrHandle)
                            End If
                        Catch ex As LL_Exception_Exception
                            ' Only a List & Label exception from the storage print ends Print here
                            ' with False; other exceptions go on to the outer handlers or to the
                            ' caller.
                            Return False
                        End Try
                    Case Else
                        sFileDestination = myLL.LL.Core.LlGetOptionString(LlOptionString.ExportFileList)

                End Select
            End With

            Return True

        Catch myULLex As LL_User_Aborted_Exception
            If bPrintFilter = True Then myLL.LL.Core.LlPrintEnd(0)
            Return True
        Catch myLLex As LL_Exception_Exception
            If bPrintFilter = True Then myLL.LL.Core.LlPrintEnd(0)
            Return False
        End Try

    End Function

End Class
