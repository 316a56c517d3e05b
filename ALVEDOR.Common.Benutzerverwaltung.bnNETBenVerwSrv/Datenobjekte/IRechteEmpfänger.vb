Namespace Datenobjekte

''' <summary>
''' Interface für Objekte, die mit Benutzerrechten versehen werden können
''' </summary>
''' <remarks></remarks>
Public Interface IRechteEmpfänger
    Property BeschränkterZugriffOnline() As String
    ''' <summary>
    ''' Setzt ein bestimmtes Recht für das Objekt
    ''' </summary>
    ''' <param name="objRecht">Recht, das gesetzt/entzogen wird</param>
    ''' <param name="Rechtstatus">Status des Rechtes</param>
    Sub RechtSetzten(ByVal objRecht As clsRecht, ByVal Rechtstatus As enumRechte)

End Interface

End Namespace
