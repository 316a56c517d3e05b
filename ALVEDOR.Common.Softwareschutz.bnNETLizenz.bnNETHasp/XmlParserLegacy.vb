Imports System.Xml

''' <summary>
''' Liest die XML-Antworten des Schlüssels (Schlüssel- und Sitzungsinfo): Schlüssel-ID, Lizenzmanager
''' und die Zahl der erlaubten Anmeldungen.
''' </summary>
Friend Class XmlParserLegacy

    Private ReadOnly _xml As New XmlDocument

    Friend Sub New(xml As String)
        If Not String.IsNullOrEmpty(xml) Then _xml.LoadXml(xml)
    End Sub

    Private Function Wert(ParamArray namen() As String) As String
        For Each name As String In namen
            Dim knoten As XmlNodeList = _xml.GetElementsByTagName(name)
            If knoten.Count > 0 AndAlso Not String.IsNullOrEmpty(knoten(0).InnerText) Then Return knoten(0).InnerText.Trim
        Next
        Return String.Empty
    End Function

    ''' <summary>
    ''' Die ID des Schlüssels (Element haspid oder Attribut id des Elements hasp).
    ''' </summary>
    Friend Function getHaspIP() As Long
        Dim id As String = Wert("haspid")
        If id = String.Empty Then
            Dim hasp As XmlNodeList = _xml.GetElementsByTagName("hasp")
            If hasp.Count > 0 AndAlso hasp(0).Attributes("id") IsNot Nothing Then id = hasp(0).Attributes("id").Value
        End If
        If id = String.Empty Then Throw New HaspLizenzException("Auslesen der Schlüssel-ID", &H13)
        Return CLng(id)
    End Function

    ''' <summary>
    ''' Der Rechner des Lizenzmanagers (IP, sonst Hostname); leer, wenn keiner genannt ist.
    ''' </summary>
    Friend Function getLMServer() As String
        Return Wert("ip", "hostname")
    End Function

    ''' <summary>
    ''' Die Zahl der erlaubten Anmeldungen; "unlimited" gibt Integer.MaxValue, keine Angabe 0.
    ''' </summary>
    Friend Function getMaxUser() As Integer
        Dim anzahl As String = Wert("maxlogins")
        If String.Equals(anzahl, "unlimited", StringComparison.OrdinalIgnoreCase) Then Return Integer.MaxValue
        Return CInt(Val(anzahl))
    End Function

End Class
