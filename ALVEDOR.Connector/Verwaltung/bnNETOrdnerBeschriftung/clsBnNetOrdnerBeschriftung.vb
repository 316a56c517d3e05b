' Loads BnNetOrdnerBeschriftung.dll at run time and forwards calls to a class inside it through
' reflection, so this assembly has no compile-time reference to it. Either Init overload loads the
' library and creates the instance on its first successful call, then invokes the matching Init of
' the loaded object. showDialog works only after that, because it needs the created instance.
' Dispose only drops the three reflection references. Every public member catches its own
' exceptions, logs them with a hand icon and returns False or nothing instead of throwing.
Option Strict Off
Imports System.Reflection

Namespace Verwaltung.bnNETOrdnerBeschriftung
    Public Class clsBnNetOrdnerBeschriftung : Implements IDisposable

        ''' <summary>
        ''' Set together in initBnNetOrdnerBeschriftung and cleared together in
        ''' DisposeBnNetOrdnerBeschriftung; the instance field doubles as the "already loaded" flag.
        ''' </summary>
        Private assmBnNetOrdnerBeschriftung As System.Reflection.Assembly
        Private oBnNetOrdnerBeschriftung As Object
        Private oTypeBnNetOrdnerBeschriftung As Type

        ''' <summary>
        ''' Copies of the arguments of the first loading Init call, stored by initBase.
        ''' </summary>
        Private mAppPath As String
        Private mLoginInfo As String
        Private mEigeneGrdDaten As Boolean
        Private mParam As String


        Private oErrLog As ALVEDOR.Basics.bnNETBasis.clsBnNETErrorLog

        '// ---------------------------------------------------------------- Interface -----------------------------------------------------------------------//
        Public Function Init(ByVal sAppPath As String, ByVal sLoginInfo As String, ByVal bEigeneGrundDaten As Boolean) As Boolean
            Try
                Cursor.Current = Cursors.WaitCursor
                ' After the first successful load this returns True at once, so later arguments
                ' reach only the loaded Init and not the loading step.
                If Not initBnNetOrdnerBeschriftung(sAppPath, sLoginInfo, bEigeneGrundDaten) Then Return False
                Dim m As MethodInfo

                ' Selects the loaded Init overload with exactly (String, String, Boolean); if none
                ' matches, m is Nothing, the next line throws, and the Catch returns False.
                Dim args As Type() = New Type(2) {}
                args.SetValue(GetType(String), 0)
                args.SetValue(GetType(String), 1)
                args.SetValue(GetType(Boolean), 2)
                m = oTypeBnNetOrdnerBeschriftung.GetMethod("Init", args)

                ' The upper bound is the parameter count minus one, e.g. 3 parameters give indices
                ' 0 to 2.
                Dim paramsObj(CInt(m.GetParameters().Length - 1)) As Object
                paramsObj(0) = sAppPath
                paramsObj(1) = sLoginInfo
                paramsObj(2) = bEigeneGrundDaten
                Dim result = m.Invoke(oBnNetOrdnerBeschriftung, paramsObj)
                ' A boxed Boolean is required; any other return type makes DirectCast throw, which
                ' ends in the Catch and False.
                Return DirectCast(result, Boolean)
            Catch ex As Exception
                ALVEDOR.Basics.bnNETBasis.clsBnNETErrorLog.ErrorLog(ex, "Fehler im BnNetOrdnerBeschriftung Connector", "", MessageBoxIcon.Hand)
                Return False
            Finally
                Cursor.Current = Cursors.Default
            End Try
        End Function

        Public Function Init(ByVal sAppPath As String, ByVal sLoginInfo As String, ByVal bEigeneGrundDaten As Boolean, ByRef sParam As String) As Boolean
            Try
                Cursor.Current = Cursors.WaitCursor
                If Not initBnNetOrdnerBeschriftung(sAppPath, sLoginInfo, bEigeneGrundDaten) Then Return False
                Dim m As MethodInfo

                Dim args As Type() = New Type(3) {}
                args.SetValue(GetType(String), 0)
                args.SetValue(GetType(String), 1)
                args.SetValue(GetType(Boolean), 2)
                args.SetValue(GetType(String), 3)
                ' A by-value String and a ByRef String (String&) are different types to GetMethod,
                ' so the by-value form is tried first and the ByRef form second.
                m = oTypeBnNetOrdnerBeschriftung.GetMethod("Init", args)
                If m Is Nothing Then
                    args.SetValue(GetType(String).MakeByRefType(), 3)
                    m = oTypeBnNetOrdnerBeschriftung.GetMethod("Init", args)
                End If

                Dim paramsObj(CInt(m.GetParameters().Length - 1)) As Object
                paramsObj(0) = sAppPath
                paramsObj(1) = sLoginInfo
                paramsObj(2) = bEigeneGrundDaten
                paramsObj(3) = sParam
                Dim result = m.Invoke(oBnNetOrdnerBeschriftung, paramsObj)
                ' Invoke writes ByRef results back into the argument array, so this picks up a
                ' value set by the loaded method; with the by-value overload it is the unchanged
                ' input.
                sParam = DirectCast(paramsObj(3), String)
                Return DirectCast(result, Boolean)
            Catch ex As Exception
                ALVEDOR.Basics.bnNETBasis.clsBnNETErrorLog.ErrorLog(ex, "Fehler im BnNetOrdnerBeschriftung Connector", "", MessageBoxIcon.Hand)
                Return False
            Finally
                Cursor.Current = Cursors.Default
            End Try
        End Function

        Public Sub showDialog()
            Try
                Cursor.Current = Cursors.WaitCursor
                ' Requires an earlier Init that created the instance.
                If IsNothing(oBnNetOrdnerBeschriftung) Then Throw New Exception("Object BnNetOrdnerBeschriftung Connector is nothing.")
                Dim m As MethodInfo

                ' An empty type array selects the parameterless overload, and the array below then
                ' has upper bound -1, so it is empty.
                Dim args As Type() = New Type(-1) {}
                m = oTypeBnNetOrdnerBeschriftung.GetMethod("showDialog", args)

                Dim paramsObj(CInt(m.GetParameters().Length - 1)) As Object

                Dim result = m.Invoke(oBnNetOrdnerBeschriftung, paramsObj)
                Return
            Catch ex As Exception
                ALVEDOR.Basics.bnNETBasis.clsBnNETErrorLog.ErrorLog(ex, "Fehler im BnNetOrdnerBeschriftung Connector", "", MessageBoxIcon.Hand)
                Return
            Finally
                Cursor.Current = Cursors.Default
            End Try
        End Sub

        Public Sub Dispose() Implements IDisposable.Dispose
            Try
                DisposeBnNetOrdnerBeschriftung()
            Catch ex As Exception
                ALVEDOR.Basics.bnNETBasis.clsBnNETErrorLog.ErrorLog(ex, "Fehler beim Dispose", "", MessageBoxIcon.Hand)
            End Try
        End Sub

        '// --------------------------------------------------------------------------------------------------------------------------------------------------------//
        '  '//---- Interface


        Private Sub initBase(ByVal sAppPath As String, ByVal sLoginInfo As String, ByVal bEigeneGrdDaten As Boolean)
            mAppPath = sAppPath
            mLoginInfo = sLoginInfo
            mEigeneGrdDaten = bEigeneGrdDaten

            oErrLog = New ALVEDOR.Basics.bnNETBasis.clsBnNETErrorLog
            ' The shared error log is set up before loading, so load failures below are logged
            ' with this application path and login.
            ALVEDOR.Basics.bnNETBasis.clsBnNETErrorLog.Init(sAppPath, sLoginInfo, bEigeneGrdDaten)
        End Sub

        Private Function initBnNetOrdnerBeschriftung(ByVal sAppPath As String, ByVal sLoginInfo As String, ByVal bEigeneGrdDaten As Boolean) As Boolean
            ' If CreateInstance returned Nothing on an earlier call, this check fails again and
            ' loading is retried.
            If Not (IsNothing(oBnNetOrdnerBeschriftung)) Then Return True

            Try
                initBase(sAppPath, sLoginInfo, bEigeneGrdDaten)
                Cursor.Current = Cursors.WaitCursor
                Cursor.Show()

                ' The bin path is joined to the file name without adding a separator.
                Dim sTmpFile As String = getBinPath() & "BnNetOrdnerBeschriftung.dll"
                ' An assembly loaded this way stays loaded in the process; clearing the field
                ' later does not unload it.
                assmBnNetOrdnerBeschriftung = System.Reflection.Assembly.LoadFrom(sTmpFile)
                ' The same full type name is used for the instance and for the Type that supplies
                ' the MethodInfo objects.
                oBnNetOrdnerBeschriftung = assmBnNetOrdnerBeschriftung.CreateInstance("ALVEDOR.Verwaltung.bnNETOrdnerBeschriftung.clsBnNetOrdnerBeschriftung")
                oTypeBnNetOrdnerBeschriftung = assmBnNetOrdnerBeschriftung.GetType("ALVEDOR.Verwaltung.bnNETOrdnerBeschriftung.clsBnNetOrdnerBeschriftung")

                Return True
            Catch ex As Exception
                ALVEDOR.Basics.bnNETBasis.clsBnNETErrorLog.ErrorLog(ex, "Fehler in der BnNetOrdnerBeschriftung-init.", "", MessageBoxIcon.Hand)
                Return False
            Finally
                Cursor.Current = Cursors.Default
            End Try
        End Function

        Private Sub DisposeBnNetOrdnerBeschriftung()
            If Not (IsNothing(oBnNetOrdnerBeschriftung)) Then
                ' Only the references are cleared; no Dispose is called on the loaded object, and
                ' a later Init will load and create it again.
                assmBnNetOrdnerBeschriftung = Nothing
                oBnNetOrdnerBeschriftung = Nothing
                oTypeBnNetOrdnerBeschriftung = Nothing
            End If
        End Sub

        Private Function getBinPath() As String
            ' Appends "bin\" directly, so BNWINLOCAL_PATH must already end with a path separator.
            Dim sTmpBinPath As String = ALVEDOR.Basics.bnNETBasis.clsBnNETRessources.BNWINLOCAL_PATH & "bin\"
            Return sTmpBinPath
        End Function

    End Class
End Namespace
