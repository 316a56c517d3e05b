' Keeps process-wide startup settings in shared fields, so every instance and constructor reads
' and writes the same values: application path, tab-separated login info, the own-base-data flag
' and a parameter string. Constructors either take explicit values or copy them from another
' instance, and they always go through the shared property setters. Once AppPath, LoginInfo or
' EigeneGrundDaten has a value, assigning a different one calls ReportChange, which finds the
' nearest caller outside this assembly, copies a report and stack trace to the clipboard and shows
' a message box. The Reset methods clear a value so that the next assignment is not reported.
Option Strict On
Option Explicit On 

Imports Microsoft.VisualBasic
Imports System
Imports Microsoft.Win32
Imports System.Windows.Forms
Imports System.Diagnostics
Imports System.Reflection

Public Class clsBnNETInit
    ''' <summary>
    ''' Holds one full path per data area; the shared Datenbankpfade array stays Nothing until code
    ''' outside this class assigns it.
    ''' </summary>
    Public Structure DatenbankPfadeStructure
        Public AdressenPfadKomplett As String
        Public ProjektPfadKomplett As String
        Public RegiePfadKomplett As String
        Public JournalePfadKomplett As String
        Public GrunddatenPfadKomplett As String
        Public BestelldatenPfadKomplett As String
        Public BarverkaufPfadKomplett As String
        Public BarverkaufProtokollPfadKomplett As String
        Public WartungPfadKomplett As String
        Public GeschichtePfadKomplett As String
        Public TerminPfadKomplett As String
        Public ArchivdatenPfadKomplett As String
        Public PreisspiegelPfadKomplett As String
        Public HauptlagerPfadKomplett As String
        Public HauptlagerProtokollPfadKomplett As String
        Public ReferenzdatenPfadKomplett As String
        Public PersonalPfadKomplett As String
        Public BautagebuchPfadKomplett As String
        Public GeraetePfadKomplett As String
        Public EingangsRechnungsBuchPfadKomplett As String
        Public AktivitaetenmanagementPfadKomplett As String
        Public MontageauftragsjournalPfadKomplett As String
        Public ArtikelverzeichnisPfadKomplett As String
        Public BenutzerdatenPfadKomplett As String
    End Structure
    ''' <summary>
    ''' Lets a component be initialised either from an existing settings object or from raw path,
    ''' login and flag values.
    ''' </summary>
    Public Interface IBnInit
        Inherits IDisposable
        Function Init(ByVal oInit As clsBnNETInit) As Boolean
        Function Init(ByVal oInit As clsBnNETInit, ByRef sParam As String) As Boolean
        Function Init(ByVal sAppPath As String, ByVal sLoginInfo As String, ByVal bEigeneGrundDaten As Boolean) As Boolean
        Function Init(ByVal sAppPath As String, ByVal sLoginInfo As String, ByVal bEigeneGrundDaten As Boolean, ByRef sParam As String) As Boolean
    End Interface

    ''' <summary>
    ''' AppPath starts as "", which its setter treats as not yet set, so the first real assignment
    ''' is never reported.
    ''' </summary>
    Private Shared m_sAppPath As String = ""
    Private Shared m_sLoginInfo As String
    Private Shared m_bEigeneGrundDaten As Boolean
    ''' <summary>
    ''' A Boolean alone cannot tell an unset False from an assigned False, so this flag records
    ''' whether EigeneGrundDaten has been assigned once.
    ''' </summary>
    Private Shared _eigeneGrunddatenGesetzt As Boolean
    Private Shared m_sParam As String = ""

    Public Shared Datenbankpfade As DatenbankPfadeStructure() = Nothing


    Public Sub New()
    End Sub

    ''' <summary>
    ''' Because the properties are shared, a second instance built with different values overwrites
    ''' the first and triggers the change reports.
    ''' </summary>
    Public Sub New(ByVal sAppPath As String, ByVal sLoginInfo As String, ByVal bEigeneGrundDaten As Boolean)
        Me.AppPath = sAppPath
        Me.LoginInfo = sLoginInfo
        Me.EigeneGrundDaten = bEigeneGrundDaten
        Me.Param = ""
    End Sub

    Public Sub New(ByVal sAppPath As String, ByVal sLoginInfo As String, ByVal bEigeneGrundDaten As Boolean, ByRef sParam As String)
        Me.AppPath = sAppPath
        Me.LoginInfo = sLoginInfo
        Me.EigeneGrundDaten = bEigeneGrundDaten
        Me.Param = sParam
    End Sub


    ''' <summary>
    ''' Reading oInit's properties returns the same shared values, so this only reassigns them with
    ''' no report; Param is reset to "".
    ''' </summary>
    Public Sub New(ByVal oInit As clsBnNETInit)
        With oInit
            Me.AppPath = .AppPath
            Me.LoginInfo = .LoginInfo
            Me.EigeneGrundDaten = .EigeneGrundDaten
            Me.Param = ""
        End With
    End Sub

    Public Sub New(ByVal oInit As clsBnNETInit, ByRef sParam As String)
        With oInit
            Me.AppPath = .AppPath
            Me.LoginInfo = .LoginInfo
            Me.EigeneGrundDaten = .EigeneGrundDaten
            Me.Param = sParam
        End With
    End Sub

    Public Shared Property AppPath() As String
        Get
            Return m_sAppPath
        End Get
        Set(ByVal Value As String)
            ' The check is case-insensitive, so changing "C:\App" to "c:\app" is not reported.
            If m_sAppPath <> "" Then
                If m_sAppPath.ToUpper <> Value.ToUpper Then
                    ReportChange("AppPath wird geändert von '" & m_sAppPath & "' auf '" & Value & "'.")
                End If
            End If
            m_sAppPath = Value
        End Set
    End Property

    ''' <summary>
    ''' Clearing to "" makes the next AppPath assignment count as first, so it is not reported.
    ''' </summary>
    Public Shared Sub ResetAppPath()
        m_sAppPath = ""
    End Sub

    Public Shared Property LoginInfo() As String
        Get
            Return m_sLoginInfo
        End Get
        Set(ByVal sLoginInfo As String)
            Dim sPreviousFirmenId = ""
            ' The comparison is by firm id (the first tab field) only: changing "F1<tab>U1" to
            ' "F1<tab>U2" is not reported, but changing to "F2<tab>U1" is; nothing is reported
            ' while the current firm id is "".
            sPreviousFirmenId = GetFirmenId(sLoginInfo)
            If FirmenID <> "" Then
                If sPreviousFirmenId.ToUpper <> FirmenID.ToUpper Then
                    ReportChange("Logininfo wird geändert von '" & m_sLoginInfo & "' auf '" & sLoginInfo & "'.")
                End If
            End If
            m_sLoginInfo = sLoginInfo
        End Set
    End Property

    Public Shared Sub ResetLoginInfo()
        m_sLoginInfo = ""
    End Sub

    ''' <summary>
    ''' Returns the second tab field, or the whole string when there is no tab: "F1&lt;tab&gt;U7"
    ''' gives "U7", and "U7" gives "U7".
    ''' </summary>
    Public Shared ReadOnly Property BenutzerID() As String
        Get
            If m_sLoginInfo = "" Then
                Return ""
            End If

            Dim sInfos() = Split(m_sLoginInfo, vbTab)
            If UBound(sInfos) > 0 Then
                Return sInfos(1)
            Else
                Return sInfos(0)
            End If
        End Get
    End Property

    Public Shared ReadOnly Property FirmenID() As String
        Get
            Return GetFirmenId(m_sLoginInfo)
        End Get
    End Property

    Public Shared Property EigeneGrundDaten() As Boolean
        Get
            Return m_bEigeneGrundDaten
        End Get

        Set(ByVal value As Boolean)
            ' The first assignment never reports; later ones report only when the value actually
            ' flips.
            If _eigeneGrunddatenGesetzt Then
                If Not m_bEigeneGrundDaten = value Then
                    ReportChange("EigeneGrundDaten wird geändert von '" & CStr(m_bEigeneGrundDaten) & "' auf '" & CStr(value) & "'.")
                End If
            End If
            _eigeneGrunddatenGesetzt = True
            m_bEigeneGrundDaten = value
        End Set
    End Property

    Public Shared Property Param() As String
        Get
            Return m_sParam
        End Get

        Set(ByVal value As String)
            m_sParam = value
        End Set
    End Property

    ''' <summary>
    ''' A firm id exists only when the string contains a tab: "F1&lt;tab&gt;U7" gives "F1", while
    ''' "U7" gives "".
    ''' </summary>
    Private Shared Function GetFirmenId(ByVal sLoginInfo As String) As String
        If sLoginInfo = "" Then
            Return ""
        End If

        Dim sInfos() = Split(sLoginInfo, vbTab)
        If UBound(sInfos) > 0 Then
            Return sInfos(0)
        Else
            Return ""
        End If
    End Function

    ''' <summary>
    ''' Walks the frames from the innermost outward, building the full trace with one "Module:
    ''' Method" line per frame; it returns the first frame whose assembly name differs from this
    ''' one, or "" if there is none.
    ''' </summary>
    Private Shared Function GetCallingMethod(ByRef sStackTrace As String) As String
        Dim sCallingMethod As String = ""
        sStackTrace = ""
        Dim oStackTrace As New StackTrace()
        For Each sf As StackFrame In oStackTrace.GetFrames()
            If sStackTrace = "" Then
                sStackTrace = sf.GetMethod.Module.Name & ": " & sf.GetMethod.Name
            Else
                sStackTrace &= vbCrLf & sf.GetMethod.Module.Name & ": " & sf.GetMethod.Name
            End If
            If Not sf.GetMethod.Module.Assembly.GetName.Name = Assembly.GetExecutingAssembly.GetName.Name Then
                If sCallingMethod = "" Then
                    sCallingMethod = sf.GetMethod.Module.Name & ": " & sf.GetMethod.Name
                End If
            End If
        Next
        oStackTrace = Nothing
        Return sCallingMethod
    End Function

    ''' <summary>
    ''' The message box shows only the summary and caller, while the clipboard also gets the full
    ''' stack trace; any exception from the clipboard or the dialog is swallowed, so the calling
    ''' setter still stores the new value.
    ''' </summary>
    Private Shared Sub ReportChange(ByVal sInfo As String)
        Dim sCallingMethod As String = ""
        Dim sReportStacktrace As String
        Dim sStackTrace As String = ""
        sCallingMethod = GetCallingMethod(sStackTrace)
        sReportStacktrace = ""
        sReportStacktrace = sInfo & vbCrLf & "Aufrufer = '" & sCallingMethod & "'"
        Try
            Clipboard.Clear()
            Clipboard.SetText(sReportStacktrace & vbCrLf & "-------------------------" & vbCrLf & "StackTrace:" & vbCrLf & sStackTrace)
            MessageBox.Show(sReportStacktrace & vbCrLf & "Weitere Informationen in der Zwischenablage.", "bnNETBasis", MessageBoxButtons.OK, MessageBoxIcon.Information)
        Catch ex As Exception
        End Try
    End Sub

    Private Sub DummyForLoadingThirdParty()
    End Sub

    Public Shared Property Lizenzierung As Object

End Class
