' Holds the settings of one Art record as a COM-visible object: an id and name, two colour values,
' a subject text, a TerminAktivitaet mode, labels for twenty user fields, display formats for the
' first ten of them, a form path, a checklist flag, an auto-archive mode and an archive folder id.
' All state lives in private fields that the constructor fills with defaults, and each public
' property is a plain pass-through with no validation, conversion or change notification. Nothing
' here reads or writes storage, so callers must fill the object themselves, and values they have
' not set read back as the constructor defaults.
Option Strict Off
Option Explicit On

''' <summary>
''' ComClass uses the three GUID constants below as the COM class, interface and event-interface
''' identities, so COM clients bind to these exact values and changing any of them breaks existing
''' registrations.
''' </summary>
<ComClass(Art.ClassId, Art.InterfaceId, Art.EventsId)> Public Class Art

    ''' <summary>
    ''' The three GUIDs must stay distinct from each other and stable, because they are compiled
    ''' into the COM type information that clients depend on.
    ''' </summary>
    Public Const ClassId As String = "0DEB5B25-E47C-41be-8B0C-2A2AF23FF9FB"
    Public Const InterfaceId As String = "31E2BBE2-76E9-467d-8898-5C3D7EA5BA3D"
    Public Const EventsId As String = "F1BEED98-3CEC-441f-B5B1-7421D1A3245C"

	''' <summary>
	''' Starts at -1 from the constructor, which differs from the 0 default of the archive folder
	''' id, so the two sentinels must not be mixed up when checking for "not set".
	''' </summary>
	Private m_nArtId As Integer
	Private m_sArt As String
	''' <summary>
	''' Colour values are kept as plain Integers with -1 as the default; no range or format check is
	''' applied on assignment.
	''' </summary>
	Private m_nHintergrundFarbe As Integer
	Private m_nTextFarbe As Integer
	Private m_sBetreff As String
	''' <summary>
	''' Enum-typed, but nothing in this class checks that an assigned value is a defined member of
	''' enuTerminAktivitaet.
	''' </summary>
	Private m_nTerminAktivitaet As enuTerminAktivitaet
	''' <summary>
	''' Twenty label fields exist, but only labels 1 to 10 have matching format fields below; labels
	''' 11 to 20 carry no format at all.
	''' </summary>
	Private m_sBenutzerFeld1Bezeichnung As String
	Private m_sBenutzerFeld2Bezeichnung As String
	Private m_sBenutzerFeld3Bezeichnung As String
	Private m_sBenutzerFeld4Bezeichnung As String
	Private m_sBenutzerFeld5Bezeichnung As String
	Private m_sBenutzerFeld6Bezeichnung As String
	Private m_sBenutzerFeld7Bezeichnung As String
	Private m_sBenutzerFeld8Bezeichnung As String
	Private m_sBenutzerFeld9Bezeichnung As String
	Private m_sBenutzerFeld10Bezeichnung As String
    ''' <summary>
    ''' These format fields carry an m_s prefix yet hold enuBenutzerFeldFormat values, not strings.
    ''' </summary>
    Private m_sBenutzerFeld1Format As enuBenutzerFeldFormat
    Private m_sBenutzerFeld2Format As enuBenutzerFeldFormat
    Private m_sBenutzerFeld3Format As enuBenutzerFeldFormat
    Private m_sBenutzerFeld4Format As enuBenutzerFeldFormat
    Private m_sBenutzerFeld5Format As enuBenutzerFeldFormat
    Private m_sBenutzerFeld6Format As enuBenutzerFeldFormat
    Private m_sBenutzerFeld7Format As enuBenutzerFeldFormat
    Private m_sBenutzerFeld8Format As enuBenutzerFeldFormat
    Private m_sBenutzerFeld9Format As enuBenutzerFeldFormat
    Private m_sBenutzerFeld10Format As enuBenutzerFeldFormat
    Private m_sBenutzerFeld11Bezeichnung As String
	Private m_sBenutzerFeld12Bezeichnung As String
	Private m_sBenutzerFeld13Bezeichnung As String
	Private m_sBenutzerFeld14Bezeichnung As String
	Private m_sBenutzerFeld15Bezeichnung As String
	Private m_sBenutzerFeld16Bezeichnung As String
	Private m_sBenutzerFeld17Bezeichnung As String
	Private m_sBenutzerFeld18Bezeichnung As String
	Private m_sBenutzerFeld19Bezeichnung As String
	Private m_sBenutzerFeld20Bezeichnung As String
	''' <summary>
	''' Stored exactly as given; the class does not check that the path exists or is well formed.
	''' </summary>
	Private m_sFormularPfad As String
	Private m_bCheckListe As Boolean
	Private m_nAutoArchivierung As enuAutoArchivierung
	''' <summary>
	''' Defaults to 0, unlike the -1 used for the id and colour fields.
	''' </summary>
	Private m_ArchivOrdnerId As Integer
	
	
	''' <summary>
	''' Sets every field explicitly, so a fresh instance never returns Nothing from any String
	''' property and reads as: id and colours -1, all texts empty, every format Text, checklist off,
	''' no auto-archiving, folder 0.
	''' </summary>
	Public Sub New()
		' -1 marks an id that has not been assigned yet in this object.
		m_nArtId = - 1
		m_sArt = ""
		m_nHintergrundFarbe = - 1
		m_nTextFarbe = - 1
		m_sBetreff = ""
		' kein has the value 0, which is also the default an enum field would get without this
		' line.
		m_nTerminAktivitaet = enuTerminAktivitaet.kein
		m_sBenutzerFeld1Bezeichnung = ""
		m_sBenutzerFeld2Bezeichnung = ""
		m_sBenutzerFeld3Bezeichnung = ""
		m_sBenutzerFeld4Bezeichnung = ""
		m_sBenutzerFeld5Bezeichnung = ""
		m_sBenutzerFeld6Bezeichnung = ""
		m_sBenutzerFeld7Bezeichnung = ""
		m_sBenutzerFeld8Bezeichnung = ""
		m_sBenutzerFeld9Bezeichnung = ""
		m_sBenutzerFeld10Bezeichnung = ""
        ' Formats start as Text (0) rather than None (-1), so an untouched field reports a
        ' concrete format instead of "none".
        m_sBenutzerFeld1Format = enuBenutzerFeldFormat.Text
        m_sBenutzerFeld2Format = enuBenutzerFeldFormat.Text
        m_sBenutzerFeld3Format = enuBenutzerFeldFormat.Text
        m_sBenutzerFeld4Format = enuBenutzerFeldFormat.Text
        m_sBenutzerFeld5Format = enuBenutzerFeldFormat.Text
        m_sBenutzerFeld6Format = enuBenutzerFeldFormat.Text
        m_sBenutzerFeld7Format = enuBenutzerFeldFormat.Text
        m_sBenutzerFeld8Format = enuBenutzerFeldFormat.Text
        m_sBenutzerFeld9Format = enuBenutzerFeldFormat.Text
        m_sBenutzerFeld10Format = enuBenutzerFeldFormat.Text
        m_sBenutzerFeld11Bezeichnung = ""
		m_sBenutzerFeld12Bezeichnung = ""
		m_sBenutzerFeld13Bezeichnung = ""
		m_sBenutzerFeld14Bezeichnung = ""
		m_sBenutzerFeld15Bezeichnung = ""
		m_sBenutzerFeld16Bezeichnung = ""
		m_sBenutzerFeld17Bezeichnung = ""
		m_sBenutzerFeld18Bezeichnung = ""
		m_sBenutzerFeld19Bezeichnung = ""
		m_sBenutzerFeld20Bezeichnung = ""
		m_sFormularPfad = ""
		m_bCheckListe = False
		' None is 0, so an instance that was never configured does no automatic archiving.
		m_nAutoArchivierung = enuAutoArchivierung.None
		m_ArchivOrdnerId = 0
	End Sub
	
	''' <summary>
	''' Explicit values fix the numbers callers and COM clients see, so reordering or inserting
	''' members does not shift existing values.
	''' </summary>
	Public Enum enuAutoArchivierung
		None = 0
		Automatisch = 1
		Wahlweise = 2
    End Enum

    ''' <summary>
    ''' Only three modes are defined (0, 1, 2); any other integer can still be stored through the
    ''' property because nothing range-checks it.
    ''' </summary>
    Public Enum enuTerminAktivitaet
        kein = 0
        intern = 1
        extern = 2
    End Enum

    ''' <summary>
    ''' The values are not contiguous: None is -1 and 3 and 4 are unassigned, so code that loops
    ''' from 0 to a count or uses the value as an index would misread it.
    ''' </summary>
    Public Enum enuBenutzerFeldFormat
        None = -1
        Text = 0
        Datum = 1
        DatumUhrzeit = 2
        Zahl = 5
        ZahlNk2 = 6
    End Enum

    ''' <summary>
    ''' Like every property in this class, a direct get and set over one private field, with no
    ''' validation or side effects.
    ''' </summary>
    Public Property ArtId() As Integer
		Get
			
			' Assigning to the property name inside Get sets the value that Get returns.
			ArtId = m_nArtId
			
		End Get
		Set(ByVal Value As Integer)
			
			m_nArtId = Value
			
		End Set
    End Property
    ''' <summary>
    ''' Inside Get, assigning to Art sets the property's return value; it does not refer to the
    ''' enclosing class.
    ''' </summary>
    Public Property Art() As String
        Get

            Art = m_sArt

        End Get
        Set(ByVal Value As String)

            m_sArt = Value

        End Set
    End Property

    
    ''' <summary>
    ''' The stored Integer is returned unchanged; the -1 default comes from the constructor.
    ''' </summary>
    Public Property HintergrundFarbe() As Integer
		Get
			
			HintergrundFarbe = m_nHintergrundFarbe
			
		End Get
		Set(ByVal Value As Integer)
			
			m_nHintergrundFarbe = Value
			
		End Set
    End Property
    
    ''' <summary>
    ''' Same handling as the background colour: a raw Integer, -1 until set.
    ''' </summary>
    Public Property TextFarbe() As Integer
		Get
			
			TextFarbe = m_nTextFarbe
			
		End Get
		Set(ByVal Value As Integer)
			
			m_nTextFarbe = Value
			
		End Set
    End Property
    
    ''' <summary>
    ''' Empty string until set; Nothing can also be assigned and is then returned as is.
    ''' </summary>
    Public Property Betreff() As String
		Get
			
			Betreff = m_sBetreff
			
		End Get
		Set(ByVal Value As String)
			
			m_sBetreff = Value
			
		End Set
    End Property
    
    ''' <summary>
    ''' Returns kein (0) until a caller assigns another mode.
    ''' </summary>
    Public Property TerminAktivitaet() As enuTerminAktivitaet
		Get
			
			TerminAktivitaet = m_nTerminAktivitaet
			
		End Get
		Set(ByVal Value As enuTerminAktivitaet)
			
			m_nTerminAktivitaet = Value
			
		End Set
    End Property
    

    ''' <summary>
    ''' Labels 1 to 10 pair with BenutzerFeld1Format to BenutzerFeld10Format by number; renumbering
    ''' either set breaks that pairing.
    ''' </summary>
    Public Property BenutzerFeld1Bezeichnung() As String
        Get

            BenutzerFeld1Bezeichnung = m_sBenutzerFeld1Bezeichnung

        End Get
        Set(ByVal Value As String)

            m_sBenutzerFeld1Bezeichnung = Value

        End Set
    End Property
    
    Public Property BenutzerFeld2Bezeichnung() As String
		Get
			
			BenutzerFeld2Bezeichnung = m_sBenutzerFeld2Bezeichnung
			
		End Get
		Set(ByVal Value As String)
			
			m_sBenutzerFeld2Bezeichnung = Value
			
		End Set
    End Property
    
    Public Property BenutzerFeld3Bezeichnung() As String
		Get
			
			BenutzerFeld3Bezeichnung = m_sBenutzerFeld3Bezeichnung
			
		End Get
		Set(ByVal Value As String)
			
			m_sBenutzerFeld3Bezeichnung = Value
			
		End Set
    End Property
    
    Public Property BenutzerFeld4Bezeichnung() As String
		Get
			
			BenutzerFeld4Bezeichnung = m_sBenutzerFeld4Bezeichnung
			
		End Get
		Set(ByVal Value As String)
			
			m_sBenutzerFeld4Bezeichnung = Value
			
		End Set
    End Property
    
    Public Property BenutzerFeld5Bezeichnung() As String
		Get
			
			BenutzerFeld5Bezeichnung = m_sBenutzerFeld5Bezeichnung
			
		End Get
		Set(ByVal Value As String)
			
			m_sBenutzerFeld5Bezeichnung = Value
			
		End Set
    End Property
    
    Public Property BenutzerFeld6Bezeichnung() As String
		Get
			
			BenutzerFeld6Bezeichnung = m_sBenutzerFeld6Bezeichnung
			
		End Get
		Set(ByVal Value As String)
			
			m_sBenutzerFeld6Bezeichnung = Value
			
		End Set
    End Property
    
    Public Property BenutzerFeld7Bezeichnung() As String
		Get
			
			BenutzerFeld7Bezeichnung = m_sBenutzerFeld7Bezeichnung
			
		End Get
		Set(ByVal Value As String)
			
			m_sBenutzerFeld7Bezeichnung = Value
			
		End Set
    End Property
    
    Public Property BenutzerFeld8Bezeichnung() As String
		Get
			
			BenutzerFeld8Bezeichnung = m_sBenutzerFeld8Bezeichnung
			
		End Get
		Set(ByVal Value As String)
			
			m_sBenutzerFeld8Bezeichnung = Value
			
		End Set
    End Property
    
    Public Property BenutzerFeld9Bezeichnung() As String
		Get
			
			BenutzerFeld9Bezeichnung = m_sBenutzerFeld9Bezeichnung
			
		End Get
		Set(ByVal Value As String)
			
			m_sBenutzerFeld9Bezeichnung = Value
			
		End Set
    End Property
    
    Public Property BenutzerFeld10Bezeichnung() As String
		Get
			
			BenutzerFeld10Bezeichnung = m_sBenutzerFeld10Bezeichnung
			
		End Get
		Set(ByVal Value As String)
			
			m_sBenutzerFeld10Bezeichnung = Value
			
		End Set
    End Property
    
    ''' <summary>
    ''' Returns Text until set; the getter does not tie the format to whether label 1 is empty.
    ''' </summary>
    Public Property BenutzerFeld1Format() As enuBenutzerFeldFormat
        Get

            BenutzerFeld1Format = m_sBenutzerFeld1Format

        End Get
        Set(ByVal Value As enuBenutzerFeldFormat)

            m_sBenutzerFeld1Format = Value

        End Set
    End Property

    ''' <summary>
    ''' Same pattern for field 2; the label and the format are set independently, so one can be
    ''' filled while the other stays at its default.
    ''' </summary>
    Public Property BenutzerFeld2Format() As enuBenutzerFeldFormat
        Get

            BenutzerFeld2Format = m_sBenutzerFeld2Format

        End Get
        Set(ByVal Value As enuBenutzerFeldFormat)

            m_sBenutzerFeld2Format = Value

        End Set
    End Property
    
    Public Property BenutzerFeld3Format() As enuBenutzerFeldFormat
        Get
            
            BenutzerFeld3Format = m_sBenutzerFeld3Format
            
        End Get
        Set(ByVal Value As enuBenutzerFeldFormat)
            
            m_sBenutzerFeld3Format = Value
            
        End Set
    End Property
    
    Public Property BenutzerFeld4Format() As enuBenutzerFeldFormat
        Get
            
            BenutzerFeld4Format = m_sBenutzerFeld4Format
            
        End Get
        Set(ByVal Value As enuBenutzerFeldFormat)
            
            m_sBenutzerFeld4Format = Value
            
        End Set
    End Property
    
    Public Property BenutzerFeld5Format() As enuBenutzerFeldFormat
        Get
            
            BenutzerFeld5Format = m_sBenutzerFeld5Format
            
        End Get
        Set(ByVal Value As enuBenutzerFeldFormat)
            
            m_sBenutzerFeld5Format = Value
            
        End Set
    End Property
    
    Public Property BenutzerFeld6Format() As enuBenutzerFeldFormat
        Get
            
            BenutzerFeld6Format = m_sBenutzerFeld6Format
            
        End Get
        Set(ByVal Value As enuBenutzerFeldFormat)
            
            m_sBenutzerFeld6Format = Value
            
        End Set
    End Property
    
    Public Property BenutzerFeld7Format() As enuBenutzerFeldFormat
        Get
            
            BenutzerFeld7Format = m_sBenutzerFeld7Format
            
        End Get
        Set(ByVal Value As enuBenutzerFeldFormat)
            
            m_sBenutzerFeld7Format = Value
            
        End Set
    End Property
    
    Public Property BenutzerFeld8Format() As enuBenutzerFeldFormat
        Get
            
            BenutzerFeld8Format = m_sBenutzerFeld8Format
            
        End Get
        Set(ByVal Value As enuBenutzerFeldFormat)
            
            m_sBenutzerFeld8Format = Value
            
        End Set
    End Property
    
    Public Property BenutzerFeld9Format() As enuBenutzerFeldFormat
        Get
            
            BenutzerFeld9Format = m_sBenutzerFeld9Format
            
        End Get
        Set(ByVal Value As enuBenutzerFeldFormat)
            
            m_sBenutzerFeld9Format = Value
            
        End Set
    End Property
    
    ''' <summary>
    ''' Last format property; there is no format for fields 11 to 20.
    ''' </summary>
    Public Property BenutzerFeld10Format() As enuBenutzerFeldFormat
        Get
            
            BenutzerFeld10Format = m_sBenutzerFeld10Format
            
        End Get
        Set(ByVal Value As enuBenutzerFeldFormat)
            
            m_sBenutzerFeld10Format = Value
            
        End Set
    End Property
    
    ''' <summary>
    ''' Labels 11 to 20 have no format property, so callers must not expect a format for these
    ''' fields.
    ''' </summary>
    Public Property BenutzerFeld11Bezeichnung() As String
		Get
			
			BenutzerFeld11Bezeichnung = m_sBenutzerFeld11Bezeichnung
			
		End Get
		Set(ByVal Value As String)
			
			m_sBenutzerFeld11Bezeichnung = Value
			
		End Set
    End Property
    
    Public Property BenutzerFeld12Bezeichnung() As String
		Get
			
			BenutzerFeld12Bezeichnung = m_sBenutzerFeld12Bezeichnung
			
		End Get
		Set(ByVal Value As String)
			
			m_sBenutzerFeld12Bezeichnung = Value
			
		End Set
    End Property
    
    Public Property BenutzerFeld13Bezeichnung() As String
		Get
			
			BenutzerFeld13Bezeichnung = m_sBenutzerFeld13Bezeichnung
			
		End Get
		Set(ByVal Value As String)
			
			m_sBenutzerFeld13Bezeichnung = Value
			
		End Set
    End Property
    
    Public Property BenutzerFeld14Bezeichnung() As String
		Get
			
			BenutzerFeld14Bezeichnung = m_sBenutzerFeld14Bezeichnung
			
		End Get
		Set(ByVal Value As String)
			
			m_sBenutzerFeld14Bezeichnung = Value
			
		End Set
    End Property
    
    Public Property BenutzerFeld15Bezeichnung() As String
		Get
			
			BenutzerFeld15Bezeichnung = m_sBenutzerFeld15Bezeichnung
			
		End Get
		Set(ByVal Value As String)
			
			m_sBenutzerFeld15Bezeichnung = Value
			
		End Set
    End Property
    
    Public Property BenutzerFeld16Bezeichnung() As String
		Get
			
			BenutzerFeld16Bezeichnung = m_sBenutzerFeld16Bezeichnung
			
		End Get
		Set(ByVal Value As String)
			
			m_sBenutzerFeld16Bezeichnung = Value
			
		End Set
    End Property
    
    Public Property BenutzerFeld17Bezeichnung() As String
		Get
			
			BenutzerFeld17Bezeichnung = m_sBenutzerFeld17Bezeichnung
			
		End Get
		Set(ByVal Value As String)
			
			m_sBenutzerFeld17Bezeichnung = Value
			
		End Set
    End Property
    
    Public Property BenutzerFeld18Bezeichnung() As String
		Get
			
			BenutzerFeld18Bezeichnung = m_sBenutzerFeld18Bezeichnung
			
		End Get
		Set(ByVal Value As String)
			
			m_sBenutzerFeld18Bezeichnung = Value
			
		End Set
    End Property
    
    Public Property BenutzerFeld19Bezeichnung() As String
		Get
			
			BenutzerFeld19Bezeichnung = m_sBenutzerFeld19Bezeichnung
			
		End Get
		Set(ByVal Value As String)
			
			m_sBenutzerFeld19Bezeichnung = Value
			
		End Set
    End Property
    
    ''' <summary>
    ''' Highest numbered label; no field beyond 20 exists in this class.
    ''' </summary>
    Public Property BenutzerFeld20Bezeichnung() As String
		Get
			
			BenutzerFeld20Bezeichnung = m_sBenutzerFeld20Bezeichnung
			
		End Get
		Set(ByVal Value As String)
			
			m_sBenutzerFeld20Bezeichnung = Value
			
		End Set
    End Property
    
    ''' <summary>
    ''' Passes the stored path through unchanged; empty until set.
    ''' </summary>
    Public Property FormularPfad() As String
		Get
			
			FormularPfad = m_sFormularPfad
			
		End Get
		Set(ByVal Value As String)
			
			m_sFormularPfad = Value
			
		End Set
    End Property

    ''' <summary>
    ''' False until set by a caller.
    ''' </summary>
    Public Property CheckListe() As Boolean
        Get

            CheckListe = m_bCheckListe

        End Get
        Set(ByVal Value As Boolean)

            m_bCheckListe = Value

        End Set
    End Property

	''' <summary>
	''' Returns None (0) until set; Automatisch and Wahlweise are the other defined modes.
	''' </summary>
	Public Property AutoArchivierung() As enuAutoArchivierung
		Get
			
			AutoArchivierung = m_nAutoArchivierung
			
		End Get
		Set(ByVal Value As enuAutoArchivierung)
			
			m_nAutoArchivierung = Value
			
		End Set
    End Property
    
    ''' <summary>
    ''' Returns 0 until set; no check links this id to the AutoArchivierung mode, so a folder can be
    ''' set while archiving stays None.
    ''' </summary>
    Public Property ArchivOrdnerId() As Integer
		Get
			
			ArchivOrdnerId = m_ArchivOrdnerId
			
		End Get
		Set(ByVal Value As Integer)
			
			m_ArchivOrdnerId = Value
			
		End Set
    End Property

End Class
