''' <summary>
''' Licensee address data: company, name, street, postcode, town and a license number.
''' </summary>
Public Interface ILizenznehmer

    Property Firmenname As String
    Property Name As String
    Property Strasse As String
    Property PLZ As String
    Property Ort As String
    Property VaillantLizenzNummer As String

End Interface
