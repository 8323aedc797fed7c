' Stand-in for the TAPI ActiveX control's interop library (TAPIEXLib): the call-state and origin
' enums, the line interface and the call-state event's delegate, as the program declared them.
Option Strict On
Option Explicit On

Imports TordeZa
Imports System.Runtime.InteropServices


Namespace Global.TAPIEXLib

    ''' <summary>
    ''' Each state is a separate bit, so states can be combined with Or and tested with And.
    ''' </summary>
    Public Enum TAPI_CALLSTATE

        CALLSTATE_IDLE = &H1
        CALLSTATE_OFFERING = &H2
        CALLSTATE_ACCEPTED = &H4
        CALLSTATE_DIALTONE = &H8
        CALLSTATE_DIALING = &H10
        CALLSTATE_RINGBACK = &H20
        CALLSTATE_BUSY = &H40
        CALLSTATE_SPECIALINFO = &H80
        CALLSTATE_CONNECTED = &H100
        CALLSTATE_PROCEEDING = &H200
        CALLSTATE_ONHOLD = &H400
        CALLSTATE_CONFERENCED = &H800
        CALLSTATE_ONHOLDPENDCONF = &H1000
        CALLSTATE_ONHOLDPENDTRANSFER = &H2000
        CALLSTATE_DISCONNECTED = &H4000
        CALLSTATE_UNKNOWN = &H8000

    End Enum

    ''' <summary>
    ''' These are single bits too, combined and tested like the call states.
    ''' </summary>
    Public Enum LINECALLORIGIN
        CALLORIGIN_OUTBOUND = &H1
        CALLORIGIN_INTERNAL = &H2
        CALLORIGIN_EXTERNAL = &H4
        CALLORIGIN_UNKNOWN = &H10
        CALLORIGIN_UNAVAIL = &H20
        CALLORIGIN_CONFERENCE = &H40
        CALLORIGIN_INBOUND = &H80
    End Enum


    ''' <summary>
    ''' DispId values are how the COM server identifies each member, so they must stay as the server
    ''' defines them. Renumbering breaks late-bound calls.
    ''' </summary>
    <ComImport()> _
    <Guid("6ECD465F-DD96-4DBE-A844-E71237881C1B")> _
    Public Interface ITAPILine


        <DispId(1)> ReadOnly Property DeviceName() As String

        <DispId(2)> Function Close() As Boolean

        <DispId(3)> Function Open() As Boolean

        <DispId(4)> ReadOnly Property Calls() As ITAPICalls


        <DispId(5)> Function MakeCall(ByVal PhoneNumber As String) As ITAPICall

        <DispId(8)> Function FindCall(ByVal State As TAPI_CALLSTATE) As ITAPICall

        <DispId(29)> Property ExtensionHighVersion() As Integer

        <DispId(31)> ReadOnly Property Name() As String

        <DispId(48)> Property ATCommandMode() As Boolean
    End Interface

    ''' <summary>
    ''' NewState is the state the call has moved to.
    ''' </summary>
    Public Delegate Sub _ITAPIExEvents_OnCallStateChangeEventHandler(ByVal m_Call As ITAPICall, ByVal NewState As TAPI_CALLSTATE)

End Namespace
