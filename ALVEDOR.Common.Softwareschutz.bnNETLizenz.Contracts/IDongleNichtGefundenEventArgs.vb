' Event data with a message and whether this is the first pass.
Imports System.Xml.Serialization

Public Interface IDongleNichtGefundenEventArgs
    ReadOnly Property ErsterDurchlauf As Boolean
    ReadOnly Property Meldung As String
End Interface
