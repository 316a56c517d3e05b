''' <summary>Hilfen für die Speicherbereinigung, wie sie die Dispose-Methoden der Teile aufrufen.</summary>
Public Class clsGarbageCollection

    ''' <summary>Meldet ein schon freigegebenes Objekt von der Finalisierung ab.</summary>
    Public Shared Sub GCSuppressFinalize(ByVal obj As Object)
        If obj IsNot Nothing Then GC.SuppressFinalize(obj)
    End Sub

End Class
