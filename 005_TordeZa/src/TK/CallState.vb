Imports System.Text.RegularExpressions
Imports PGK.Extensions

Namespace TK
''' <summary>
''' Holds the state of one call, updated one message at a time. Each Decode method returns False
''' when it ignores or cannot parse a message.
''' </summary>
Public Class CallState
    ''' <summary>
    ''' Backing field for Number; it only ever holds digits.
    ''' </summary>
    Private _number As String = Nothing
    Public Property MSN As String = Nothing
    Public Property Outgoing As Boolean = False
    ''' <summary>
    ''' -1 means no message has bound this object to a call yet, and the first ID decoded stays.
    ''' </summary>
    Public Property CallID As Int32 = -1
    Public Property CallIDStr As String = ""
    Public Property Extension As Integer = -1
    ''' <summary>
    ''' 0 means not yet measured; the XML path only fills it while it is still 0.
    ''' </summary>
    Public Property DurationSecounds As Integer = 0
    Public Property Start As DateTime = Now()
    Public Property ConnectionTyp As ConnectionTypes = ConnectionTypes.None
    Public Property State As States = States.None

    Public Property Number As String
        Get
            Return _number
        End Get
        Set(value As String)
            ' Keeps digits only, so "+49 (30) 123-45" becomes "493012345"; a Nothing value makes
            ' Regex.Replace throw.
            _number = Regex.Replace(value, "[^\d]", "")
        End Set
    End Property

    ''' <summary>
    ''' Splits the message on ";": field 0 is the timestamp, 1 the event and 2 the call ID, and the
    ''' later fields depend on the event. Every message is refused once the state is Disconnected.
    ''' </summary>
    Function DecodeFritzBoxMSGAndUpdateCallState(ByVal msg As String) As Boolean
        Dim CallIDtmp As String
        If State = States.Disconnected Then Return False

        Try
            CallIDtmp = StringExtensions.Split(msg, ";")(2)

            ' The text ID is compared as a number, so "3" matches 3. A different ID returns False,
            ' and a non-numeric one ends in the catch.
            If CallID > -1 AndAlso CallIDtmp <> CallID Then
                Return False
            End If

            CallID = CallIDtmp
        Catch ex As Exception
            Logging.Save(ex, Me, CType(-1, MsgBoxStyle), Nothing)

            Return False
        End Try

        Try
            ' Fields are converted implicitly to Date and Integer. A failed conversion reaches the
            ' catch after earlier properties in the same case were already set. An unknown event
            ' returns True with only CallID stored.
            Select Case StringExtensions.Split(msg, ";")(1).ToLower
                Case "call"
                    Start = StringExtensions.Split(msg, ";")(0)
                    State = States.Dialing
                    Outgoing = True
                    Extension = StringExtensions.Split(msg, ";")(3)
                    MSN = StringExtensions.Split(msg, ";")(4)
                    Number = StringExtensions.Split(msg, ";")(5)
                    ' TryParse matches the enum name ignoring case; when nothing matches,
                    ' ConnectionTyp becomes None.
                    System.Enum.TryParse(StringExtensions.Split(msg, ";")(6), True, ConnectionTyp)

                Case "ring"
                    Start = StringExtensions.Split(msg, ";")(0)
                    State = States.Ringing
                    Outgoing = False
                    Number = StringExtensions.Split(msg, ";")(3)
                    MSN = StringExtensions.Split(msg, ";")(4)
                    System.Enum.TryParse(StringExtensions.Split(msg, ";")(5), True, ConnectionTyp)
                Case "connect"
                    Start = StringExtensions.Split(msg, ";")(0)
                    State = States.Connected
                    Extension = StringExtensions.Split(msg, ";")(3)
                    Number = StringExtensions.Split(msg, ";")(4)
                Case "disconnect"
                    State = States.Disconnected
                    DurationSecounds = StringExtensions.Split(msg, ";")(3)
            End Select
        Catch ex As Exception
            Logging.Save(ex, Me, CType(-1, MsgBoxStyle), Nothing)

            Return False
        End Try
        Return True
    End Function

    ''' <summary>
    ''' Only messages containing a calllist element are handled, and an idle phone state ends the
    ''' call before any XML is parsed.
    ''' </summary>
    Function DecodeOpenScapeEventsAndUpdateCallState(ByVal msg As String) As Boolean
        Dim eventXml As Xml.XmlDocument
        Dim calling, called As String
        If msg.IsEmptyOrWhiteSpace Then Return False
        If Not msg.ToLower.Contains("<calllist>") Then Return False
        Try
            If msg.ToLower.Contains("idle</phstate>") Then
                State = States.Disconnected
                Try
                    If Start.Year > 2000 Then
                        If DurationSecounds = 0 Then
                            State = States.Disconnected
                            ' The Double of seconds is rounded when stored, so a call started at
                            ' 10:00:00 and idle at 10:01:30.6 gives 91. Later idle messages keep
                            ' that first value because of the zero check.
                            DurationSecounds = (Now - Start).TotalSeconds
                        End If
                    End If
                Catch ex As Exception
                    Logging.AddError(Me, ex, CType(-1, MsgBoxStyle), Nothing)
                End Try
                Return True
            End If

            eventXml = New Xml.XmlDocument
            eventXml.LoadXml(msg)

            ' A missing tag makes Item(0) return Nothing, and reading InnerText on it throws into
            ' the catch, which ends the call.
            CallIDStr = eventXml.GetElementsByTagName("CallID.ref").Item(0).InnerText
            calling = eventXml.GetElementsByTagName("Calling").Item(0).InnerText
            called = eventXml.GetElementsByTagName("Called").Item(0).InnerText

            Select Case eventXml.GetElementsByTagName("State").Item(0).InnerText.ToLower
                Case "queued"
                    Start = Now
                    State = States.Dialing
                Case "ringing"
                    Start = Now
                    State = States.Ringing
                ' Start is not reset here, so the duration counts from queueing or ringing.
                Case "established"

                    State = States.Connected

            End Select

            ' The direction decides which party is the local one: the calling party for outgoing
            ' calls, the called party otherwise.
            If msg.ToLower.Contains("<f>outgoing</f>") Then
                Outgoing = True
                MSN = calling
                Number = called
            Else
                Outgoing = False
                Number = calling
                MSN = called
            End If
            Return True
        Catch ex As Exception
            Logging.AddError(Me, ex, CType(-1, MsgBoxStyle), Nothing)
            ' Any parse failure is handled as the end of the call, and the method still returns
            ' True.
            State = States.Disconnected
            Try
                If Start.Year > 2000 Then
                    If DurationSecounds = 0 Then
                        State = States.Disconnected
                        DurationSecounds = (Now - Start).TotalSeconds
                        Return True
                    End If
                End If
            Catch ex2 As Exception
                Logging.AddError(Me, ex2, CType(-1, MsgBoxStyle), Nothing)
            End Try
            Return True
        End Try
    End Function

    Public Enum States
        None = 0
        Dialing = 1
        Ringing = 2
        Connected = 3
        Disconnected = 4
    End Enum

    ''' <summary>
    ''' Matched by name, ignoring case, against the connection-type field of call and ring messages.
    ''' </summary>
    Public Enum ConnectionTypes
        None = 0
        ISDN = 1
        POTS = 2
        SIP0 = 3
        SIP1 = 4
        SIP2 = 5
        SIP3 = 6
        SIP4 = 7
        SIP5 = 8
        SIP6 = 9
        SIP7 = 10
        SIP8 = 11
        SIP9 = 12
        SIP10 = 13
        SIP11 = 14
        SIP12 = 15
        SIP13 = 16
        SIP14 = 17
        SIP15 = 18
        SIP16 = 19
        SIP17 = 20
        SIP18 = 21
        SIP19 = 22
        GSMUMTS = 23
    End Enum
End Class
End Namespace
