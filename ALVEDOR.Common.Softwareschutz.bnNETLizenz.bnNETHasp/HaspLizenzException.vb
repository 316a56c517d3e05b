Imports ALVEDOR.Common.Softwareschutz.bnNETLizenz.Contracts

''' <summary>
''' Licence error carrying the protection key's numeric status code. Message is rebuilt on every
''' read from the code, the description of the failed step and optional extra information.
''' </summary>
Public Class HaspLizenzException : Inherits LizenzException
    ''' <summary>
    ''' Stored as passed and only assigned in the constructor, then read again on every Message get,
    ''' so the message text stays the same for the exception's lifetime.
    ''' </summary>
    Private _vorgangsbeschreibung As String
    ''' <summary>
    ''' Chooses the text in Message and is printed there in decimal. LizenzFehlercode returns it
    ''' unchanged.
    ''' </summary>
    Private _fehlernummer As Integer
    ''' <summary>
    ''' Optional third line of Message. Null and empty both leave it out, because Message tests it
    ''' with String.IsNullOrEmpty.
    ''' </summary>
    Private _zusatzInfo As String

    ''' <summary>
    ''' Leaves the extra information empty, so Message ends after the line with the code.
    ''' </summary>
    Public Sub New(vorgangsbeschreibung As String, fehlernummer As Integer)
        ' Passing String.Empty routes both constructors through one assignment path. Nothing and
        ' String.Empty make Message skip the third line in the same way.
        Me.New(vorgangsbeschreibung, fehlernummer, String.Empty)
    End Sub
    ''' <summary>
    ''' Values are kept as passed. A null description or null extra information is treated like
    ''' an empty one when Message is built.
    ''' </summary>
    Public Sub New(vorgangsbeschreibung As String, fehlernummer As Integer, zusatzInfo As String)
        ' No check is made here. A null or empty description gives a message whose first line is
        ' empty, and the code line still follows after the CRLF.
        _vorgangsbeschreibung = vorgangsbeschreibung
        ' Any Integer is accepted, including negative values and codes without a text. The mapping
        ' to a text happens only when Message is read.
        _fehlernummer = fehlernummer
        ' Kept even when null. The IsNullOrEmpty tests in Message cover that case.
        _zusatzInfo = zusatzInfo
    End Sub

    ''' <summary>
    ''' The raw code as passed, for comparisons in code. Message only adds text around it.
    ''' </summary>
    Public ReadOnly Property LizenzFehlercode As Integer
        Get
            ' The getter neither builds nor reads Message. It can be tested in a Catch When clause
            ' or a Select without composing any text.
            Return _fehlernummer
        End Get
    End Property

    ''' <summary>
    ''' Replaces the inherited Message, so code that logs or shows ex.Message gets this composed
    ''' text. It is built anew on each read from the three fields, and nothing is cached.
    ''' </summary>
    Public Overrides ReadOnly Property Message As String
        Get
            ' Every Case below, Case Else included, assigns a non-empty text, so the variable is
            ' set before it is tested after the Select.
            Dim fehlermeldung As String
            ' Codes run without gaps from &H0 to &H48. Above that, only &H190, &H191, &H1F4 to
            ' &H1F7, &H20D, &H2BA and &H2BB have texts. Everything else, e.g. &H49 or a
            ' negative value, falls to Case Else.
            Select Case _fehlernummer
                ' Code 0 has a text as well. The text is chosen by the number alone, not by
                ' whether it describes an error.
                Case &H0
                    fehlermeldung = "Request successfully completed"
                Case &H1
                    ' Codes &H1 and &H2 share this text, as do &H3 and &H4. Only the number in
                    ' parentheses or LizenzFehlercode tells them apart.
                    fehlermeldung = "Request exceeds Sentinel protection key memory range"
                Case &H2
                    fehlermeldung = "Request exceeds Sentinel protection key memory range"
                Case &H3
                    fehlermeldung = "System out of memory"
                Case &H4
                    fehlermeldung = "System out of memory"
                Case &H5
                    fehlermeldung = "Access to Feature denied"
                Case &H6
                    fehlermeldung = "Legacy decryption function cannot work on Feature"
                Case &H7
                    fehlermeldung = "Sentinel protection key no longer available"
                Case &H8
                    fehlermeldung = "Encrypted/decrypted data length too short to execute function call"
                Case &H9
                    fehlermeldung = "Invalid handle passed to function"
                Case &HA
                    fehlermeldung = "Specified File ID not recognized by API"
                Case &HB
                    fehlermeldung = "Installed driver too old to execute function"
                Case &HC
                    fehlermeldung = "Real-time clock (RTC) not available"
                Case &HD
                    fehlermeldung = "Generic error from host system call"
                Case &HE
                    fehlermeldung = "Required driver not installed"
                Case &HF
                    fehlermeldung = "Unrecognized file format for update"
                Case &H10
                    fehlermeldung = "Unable to execute function in this context"
                Case &H11
                    fehlermeldung = "Binary data passed to function does not contain an update"
                Case &H12
                    fehlermeldung = "Sentinel protection key not found"
                Case &H13
                    fehlermeldung = "Required XML tags not found OR Contents in binary data are missing or invalid"
                Case &H14
                    fehlermeldung = "Update request not supported by Sentinel protection key"
                Case &H15
                    fehlermeldung = "Update counter not set correctly"
                Case &H16
                    fehlermeldung = "Invalid Vendor Code passed"
                Case &H17
                    fehlermeldung = "Sentinel protection key does not support encryption type"
                Case &H18
                    fehlermeldung = "Passed time value outside supported value range"
                Case &H19
                    fehlermeldung = "Real-time clock battery out of power"
                Case &H1A
                    fehlermeldung = "Acknowledge data requested by the update ack_data parameter is NULL"
                Case &H1B
                    fehlermeldung = "Program running on a terminal server"
                Case &H1C
                    fehlermeldung = "Requested Feature type not implemented"
                Case &H1D
                    fehlermeldung = "Unknown algorithm used in V2C file"
                Case &H1E
                    fehlermeldung = "Signature verification operation failed"
                Case &H1F
                    fehlermeldung = "Requested Feature not found"
                Case &H20
                    fehlermeldung = "Access log not enabled"
                Case &H21
                    fehlermeldung = "Communication error between API and local Sentinel License Manager"
                Case &H22
                    fehlermeldung = "Vendor Code not recognized by API"
                Case &H23
                    fehlermeldung = "Invalid XML specification"
                Case &H24
                    fehlermeldung = "Invalid XML scope"
                Case &H25
                    fehlermeldung = "Too many Sentinel protection keys currently connected"
                Case &H26
                    fehlermeldung = "Too many users currently connected"
                Case &H27
                    fehlermeldung = "Session was interrupted"
                Case &H28
                    fehlermeldung = "Communication error between local and remote Sentinel License Managers"
                Case &H29
                    fehlermeldung = "Feature expired"
                Case &H2A
                    fehlermeldung = "Sentinel License Manager version too old"
                Case &H2B
                    ' Some texts, like this one, join two meanings with OR. The code alone does
                    ' not say which of them applies.
                    fehlermeldung = "For a HASP SL key, an input/output error occurred in the secure storage area OR For a HASP HL key, a USB communication error occurred"
                Case &H2C
                    fehlermeldung = "Update installation not permitted"
                Case &H2D
                    fehlermeldung = "System time has been tampered with"
                Case &H2E
                    fehlermeldung = "Communication error occurred in secure channel"
                Case &H2F
                    fehlermeldung = "Corrupt data exists in secure storage area of Sentinel protection key"
                Case &H30
                    fehlermeldung = "Unable to find Vendor library"
                Case &H31
                    fehlermeldung = "Unable to load Vendor library"
                Case &H32
                    ' This text is German while the others are English, so the language of the
                    ' second line depends on the code.
                    fehlermeldung = "Safenet-Schutzmechanismus nicht gefunden."
                Case &H33
                    fehlermeldung = "Protected application is running on a virtual machine, but one or more Features are not enabled for virtual machines."
                Case &H34
                    fehlermeldung = "HASP SL key incompatible with machine hardware. HASP SL key locked to different hardware. OR In the case of a V2C file, conflict between HASP SL key data and machine hardware data. HASP SL key locked to different hardware."
                Case &H35
                    fehlermeldung = "Login denied because of user restrictions"
                Case &H36
                    fehlermeldung = "Trying to install a V2C file with an update counter that is out of sequence with update counter in the Sentinel protection key. Values of update counter in file are lower than those in Sentinel protection key."
                Case &H37
                    fehlermeldung = "Trying to install a V2C file with an update counter that is out of sequence with the update counter in the Sentinel protection key. First value in file is more-than-1 greater than value in Sentinel protection key."
                Case &H38
                    fehlermeldung = "Vendor library too old"
                Case &H39
                    fehlermeldung = "Check in of a file (such as V2C, H2R) using Admin Control Center failed, possibly because of illegal format"
                Case &H3A
                    fehlermeldung = "Invalid XML RECIPIENT parameter"
                Case &H3B
                    fehlermeldung = "Invalid XML detach_action parameter"
                Case &H3C
                    fehlermeldung = "hasp_transfer scope does not specify a unique Product"
                Case &H3D
                    fehlermeldung = "Invalid Product information"
                Case &H3E
                    fehlermeldung = "Update can only be applied to recipient machine specified in hasp_detach(), not to this machine"
                Case &H3F
                    ' Long texts are used as they are. Nothing wraps or shortens them, so the
                    ' second line of Message can become very long.
                    fehlermeldung = "Invalid detached license duration period specified. Duration must be less than or equal to maximum allowed for this license OR Duration extension is to a date earlier than the expiration date of the current detached license."
                Case &H40
                    fehlermeldung = "Cloned HASP SL storage detected. Feature unavailable."
                Case &H41
                    fehlermeldung = "Specified v2c update already installed in the LLM"
                Case &H42
                    fehlermeldung = "Specified Key ID is in Inactive state"
                Case &H43
                    fehlermeldung = "No detachable Feature exists in the specified key from which the detached license is requested"
                Case &H44
                    fehlermeldung = "The specified scope does not specify a unique host"
                Case &H45
                    fehlermeldung = "Rehost action is not allowed for the specified HASP ID"
                Case &H46
                    fehlermeldung = "Original license has been transferred to another machine. Therefore, the license cannot be returned to the source machine."
                Case &H47
                    fehlermeldung = "Old rehost license can not be applied, rehost-counter mismatch "
                Case &H48
                    fehlermeldung = "A v2c file was not found or access was denied"
                ' The message prints codes in decimal, so this one appears as (Nr.: 400) and &H191
                ' as (Nr.: 401).
                Case &H190
                    fehlermeldung = "Unable to locate dynamic library for API"
                Case &H191
                    fehlermeldung = "Dynamic library for API is invalid"
                ' Codes &H1F4 to &H1F7 appear as 500 to 503 in the message.
                Case &H1F4
                    fehlermeldung = "Object incorrectly initialized"
                Case &H1F5
                    fehlermeldung = "Scope string too long (maximum length is 32 KB)"
                Case &H1F6
                    fehlermeldung = "Logging in twice to same object"
                Case &H1F7
                    fehlermeldung = "Logging out twice from same object"
                ' Shown in the message as (Nr.: 525).
                Case &H20D
                    fehlermeldung = "Incorrect use of system or platform"
                ' Codes &H2BA and &H2BB appear as 698 and 699 in the message.
                Case &H2BA
                    fehlermeldung = "Requested function not implemented OR In the case of the API Dispatcher, API DLL too old"
                Case &H2BB
                    fehlermeldung = "Internal error in API"
                ' For example, code &H49 has no Case of its own. With description "Login" the
                ' second line reads "(Nr.: 73) UNKNOWN ERROR".
                Case Else
                    ' The number is still printed in front of this text, so an unknown code
                    ' stays identifiable in the message.
                    fehlermeldung = "UNKNOWN ERROR"
            End Select
            If String.IsNullOrEmpty(fehlermeldung) Then
                Dim tmp As String = String.Format("{1}{0}", {Chr(13) + Chr(10), _vorgangsbeschreibung})
                If String.IsNullOrEmpty(_zusatzInfo) Then
                    Return tmp
                Else
                    Return String.Concat(tmp, Chr(13) + Chr(10), _zusatzInfo)
                End If
            Else
                ' {0} is CRLF, {1} the description and {2} the code in decimal, not hex. For
                ' example, description "Login" with code &H1F gives "Login", a line break,
                ' then "(Nr.: 31) Requested Feature not found".
                Dim tmp As String = String.Format("{1}{0}(Nr.: {2}) {3}", {Chr(13) + Chr(10), _vorgangsbeschreibung, _fehlernummer.ToString, fehlermeldung})
                ' Without extra information the message is exactly two lines. Otherwise a
                ' third line follows after another CRLF.
                If String.IsNullOrEmpty(_zusatzInfo) Then
                    ' Two-line result, returned when the extra information is null or empty.
                    Return tmp
                Else
                    ' Extra information is appended as given, so any line breaks inside it add
                    ' more lines. For example, description "Login", code &H7 and extra "retry"
                    ' give three lines: "Login", "(Nr.: 7) Sentinel protection key no longer
                    ' available", then "retry".
                    Return String.Concat(tmp, Chr(13) + Chr(10), _zusatzInfo)
                End If
            End If
        End Get
    End Property
End Class
