Option Strict Off
Option Explicit On

Imports System.Reflection
Imports System.Windows.Forms
<System.Obsolete("bnNETBasics.dll benutzen", True)> _
Public Class clsBnNETAssemblyInfo

    Public Function ShowAssemblyInfo(ByVal oExecutingAssembly As Assembly) As Boolean
        Return ShowAssemblyInfo(oExecutingAssembly, "")
    End Function

    Public Function ShowAssemblyInfo(ByVal oExecutingAssembly As Assembly, ByVal sAutor As String) As Boolean
        Dim fAssembyInfo As frmAssembyInfo
        fAssembyInfo = New frmAssembyInfo
        fAssembyInfo.ShowAssemblyInfos(oExecutingAssembly, sAutor)
        fAssembyInfo = Nothing
    End Function
End Class
