Imports System.Reflection
Imports System.IO
Imports System.Drawing
Imports System.Windows.Forms



#If BNNETBASICS Then
Partial Public Class clsBnNETRessources
#Else
<Obsolete("bnNETBasics.dll benutzen", False)> _
Friend Class clsBnNETRessources
#End If

	Public Enum enuCursors
		ContextMenu = 1
		ContextMenuHand = 2
	End Enum

	Private Enum enuIconSize
		Icon16x16 = 0
		Icon32x32 = 1
	End Enum

    Private Shared m_SpellCheckObject As Object

#Region " public properties "

	Public Property MODUL_NAME() As String
		Get
			Return m_sModulName
		End Get
		Set(ByVal Value As String)
			m_sModulName = Value
		End Set
	End Property
	Public ReadOnly Property APP_NAME() As String
		Get
			If m_sModulName Is Nothing OrElse m_sModulName = "" Then
				Return m_sBnwinName
			Else
				Return m_sModulName & " für " & m_sBnwinName
			End If
		End Get
	End Property
	Public ReadOnly Property APP_ICON16x16() As Icon
		Get
			Return GetAppIcon(enuIconSize.Icon16x16)
		End Get
	End Property
	Public ReadOnly Property APP_ICON32x32() As Icon
		Get
			Return GetAppIcon(enuIconSize.Icon32x32)
		End Get
	End Property
	Public ReadOnly Property APP_ICON16x16AsImage() As Image
		Get
			Return GetIcon(enuIconSize.Icon16x16)
		End Get
	End Property
	Public ReadOnly Property APP_ICON32x32AsImage() As Image
		Get
			Return GetIcon(enuIconSize.Icon32x32)
		End Get
	End Property
	Public ReadOnly Property APP_ICON16x16AsBitmap() As Bitmap
		Get
			Return GetIcon(enuIconSize.Icon16x16)
		End Get
	End Property
	Public ReadOnly Property APP_ICON32x32AsBitmap() As Bitmap
		Get
			Return GetIcon(enuIconSize.Icon32x32)
		End Get
	End Property
	Private Function GetIcon(ByVal nIconSize As enuIconSize) As Image
		Dim oIcon As Icon = GetAppIcon(nIconSize)
		If oIcon Is Nothing Then
			Return Nothing
		End If
		Using oIcon
			Return oIcon.ToBitmap
		End Using
	End Function
	''' <summary>Liest das Symbol aus den Ressourcen; es hält die Daten selbst, ohne Handle von Windows.</summary>
	Private Function GetAppIcon(ByVal nIconSize As enuIconSize) As Icon
		Dim oAssembly As Assembly = Me.GetType.Assembly
		Dim oManifestStream As UnmanagedMemoryStream

		Dim sFileName As String
		If nIconSize = enuIconSize.Icon16x16 Then
			sFileName = m_sIconName16x16
		Else
			sFileName = m_sIconName32x32
		End If
		oManifestStream = oAssembly.GetManifestResourceStream("ALVEDOR.Common.bnNETBasis." & sFileName)

		If Not oManifestStream Is Nothing Then
			Using oManifestStream
				If nIconSize = enuIconSize.Icon16x16 Then
					Return New Icon(oManifestStream, 16, 16)
				Else
					Return New Icon(oManifestStream, 32, 32)
				End If
			End Using
		Else
			Return Nothing
		End If
	End Function
	Public Shared ReadOnly Property BNWINLOCAL_PATH() As String
		Get
			Dim sPath As String = Environment.GetEnvironmentVariable("ProgramFiles(x86)")
			If sPath = "" Then sPath = Environment.GetEnvironmentVariable("ProgramFiles")
			If Not sPath.EndsWith("\") Then sPath &= "\"
			Return sPath & m_sPathBnwinLocal & "\"
		End Get
	End Property

	Default Public ReadOnly Property Cursor(ByVal nCursor As enuCursors) As Cursor
		Get
			Select Case nCursor
				Case enuCursors.ContextMenu
					Return New Cursor(Me.GetType, "ContextMenu.cur")
				Case enuCursors.ContextMenuHand
					Return New Cursor(Me.GetType, "ContextMenuHand.cur")
			End Select
			Return Cursors.Default
		End Get
	End Property

#End Region

#Region " public constants "

	Public Shared ReadOnly Property BNWIN_NAME() As String
		Get
			Return m_sBnwinName
		End Get
	End Property
	Public Shared ReadOnly Property IS_SOLTERIA() As Boolean
		Get
			Return m_bIsSolteria
		End Get
	End Property
    Public Shared Property VERARBEITUNGS_DATUM() As DateTime
        Get
            Return m_dtVerarbeitungsDatum
        End Get
        Set(ByVal value As DateTime)
            m_dtVerarbeitungsDatum = value
        End Set
    End Property
#End Region

#Region " private members "

    Private m_sModulName As String = ""
    Private Shared m_dtVerarbeitungsDatum As DateTime = Now
    Private Shared m_sBnwinName As String = "alvedor-bnWin.net"
    Private Shared m_sIconName16x16 As String = "ALVEDORForms16.ico"
    Private Shared m_sIconName32x32 As String = "ALVEDORForms32.ico"
    Private Shared m_bIsSolteria As Boolean = False
    Private Shared m_sPathBnwinLocal As String = "bnwinlocal"
#End Region


    Public Shared Function getKW(ByVal datum As DateTime) As Integer
        Return Right(GetCalendarWeek_WithYear(datum), 2)
    End Function

    Private Shared ReadOnly Property Multiplicator() As Integer
        Get
            Return 100
        End Get
    End Property

    Private Shared Function GetCalendarWeek_WithYear(ByVal dt As System.DateTime) As Integer
        Dim nCalendarWeek As Integer = -1
        Try
            ' note that we need the thread's current cultural calendar
            ' here to do our calculation

            If dt.DayOfWeek >= DayOfWeek.Monday AndAlso dt.DayOfWeek <= DayOfWeek.Wednesday Then dt = dt.AddDays(3)

            Dim c As System.Globalization.Calendar = System.Threading.Thread.CurrentThread.CurrentCulture.Calendar
            nCalendarWeek = c.GetWeekOfYear(dt, System.Globalization.CalendarWeekRule.FirstFourDayWeek, DayOfWeek.Monday)

            If nCalendarWeek > 50 AndAlso c.GetMonth(dt) = 1 Then Return (c.GetYear(dt) - 1) * Multiplicator + nCalendarWeek

            If nCalendarWeek < 2 AndAlso c.GetMonth(dt) = 12 Then Return (c.GetYear(dt) + 1) * Multiplicator + nCalendarWeek

            Return (c.GetYear(dt) * Multiplicator) + nCalendarWeek
        Catch
            Return -1
        End Try
    End Function



#Region "SpellCheck"

    Public Shared Property SpellCheckObject() As Object
        Get
            Return m_SpellCheckObject
        End Get
        Set(ByVal Value As Object)
            m_SpellCheckObject = Value
        End Set
    End Property

#End Region

#Region "GetAppName"
    Public Shared Function GetAppName(ByVal sModulName As String) As String
        If sModulName Is Nothing OrElse sModulName = "" Then
            Return m_sBnwinName
        Else
            Return sModulName & " für " & m_sBnwinName
        End If

    End Function
#End Region


End Class
