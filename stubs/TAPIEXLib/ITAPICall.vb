' Stand-in for the call and collection interfaces of the TAPI ActiveX control's interop library
' (TAPIEXLib): what the program reads from a call and the two collections it walks.
Namespace TAPIEXLib

    ''' <summary>One call on a line; its State follows the OnCallStateChange events.</summary>
    Public Interface ITAPICall
        ReadOnly Property CallID As Integer
        ''' <summary>The calling number (outbound: the line's own number).</summary>
        ReadOnly Property CallerID As String
        ''' <summary>The called number (inbound: the line's own number).</summary>
        ReadOnly Property CalledID As String
        ReadOnly Property Origin As LINECALLORIGIN
        ReadOnly Property State As TAPI_CALLSTATE
        ReadOnly Property Line As ITAPILine
        ''' <summary>Takes an offered call; CONNECTED follows.</summary>
        Function Answer() As Boolean
        ''' <summary>Ends the call; DISCONNECTED and IDLE follow.</summary>
        Function Drop() As Boolean
        ''' <summary>Hands the call on to PhoneNumber; DISCONNECTED and IDLE follow.</summary>
        Function BlindTransfer(PhoneNumber As String) As Boolean
    End Interface

    ''' <summary>The calls of a line not yet IDLE, indexed from 0.</summary>
    Public Interface ITAPICalls
        Inherits IEnumerable
        ReadOnly Property Count As Integer
        Default ReadOnly Property Item(Index As Integer) As ITAPICall
    End Interface

    ''' <summary>The lines of the machine, indexed from 0.</summary>
    Public Interface ITAPILines
        Inherits IEnumerable
        ReadOnly Property Count As Integer
        Default ReadOnly Property Item(Index As Integer) As ITAPILine
    End Interface

End Namespace
