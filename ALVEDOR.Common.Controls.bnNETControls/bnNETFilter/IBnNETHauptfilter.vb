Namespace bnNETFilter
''' <summary>
''' Interface um verschiedenen Formularen den Zugriff auf bnNETHauptfilter zu ermöglichen
''' </summary>
Public Interface IBnNETHauptfilter

    ''' <summary>
    ''' Prozedur, um den Hauptfilter zu initialisieren
    ''' </summary>
    Sub bnHauptFilterInitialisieren(ByVal SpaltenBezeichnung As String, ByRef Werte As List(Of String), ByVal DbParameter As clsDbParameter)

    ''' <summary>
    ''' Um den Hauptfilter zu sperren
    ''' </summary>
    Property bnEnabled As Boolean

    ''' <summary>
    ''' Event, um das gesamte Formular zu aktualisieren
    ''' </summary>
    Event bnHauptfilterChanged(ByVal sSQLWhere As String)
    ''' <summary>
    ''' oWerte is ByVal, unlike Werte in the initialisation, but the list object is still shared;
    ''' only reassigning the parameter stays invisible to the caller.
    ''' </summary>
    Sub bnChangeHauptfilter(ByVal oWerte As List(Of String), ByVal sQLWhereFilter As String)

End Interface

End Namespace
