' Defines what a per-call worker must offer: the call number, a Settings object, and operations to
' create or open contacts, journals, tasks and email. Settings holds one call's data (ids, start
' time, numbers, direction flags and the matched contacts) and derives both a display number and a
' journal subject from those fields.
Imports Elledex.Crm
Imports TordeZa.Common
Imports TordeZa.Common.Config
Imports PGK.Extensions

Public Interface IWorkerItem

    Property CallID As Integer

    Property ItemSettings As Settings

    Sub WorkOptions(search As Boolean, Optional connected As Boolean = False)

    ' Methods
    Sub CreateContact()
    Sub CreateJournal(Optional connected As Boolean = False)
    Sub OpenContact()
    Sub OpenJournal(Optional ForceCreation As Boolean = False)
    Sub StartJournal()
    Sub StopJournal()
    Sub CheckJournal()
    Function FindContact(info As CallInfo) As ContactItem()
    Sub OpenEmail()
    Sub CreateTask()
    Sub CreateTask(ShowAfterCreation As Boolean)
    Sub OpenTask()
    Sub OpenOITask()


    Class Settings

        ''' <summary>
        ''' Set from the clock's tick count when the instance is created, so it stays fixed for that
        ''' object's lifetime.
        ''' </summary>
        Public IntCallID As String = DateTime.Now.Ticks.ToString()
        Public CallID As Integer
        ''' <summary>
        ''' Records when the Settings object was built, not an event reported later.
        ''' </summary>
        Public CallStart As DateTime = DateTime.Now
        Public PhoneNumber As String
        Public PhoneNumberTAPI As String
        Public Out As Boolean
        Public Intern As Boolean
        Public WebSearchAdress As String
        Public CreateContact As Boolean
        Public CreateJournal As Boolean
        Public OpenContact As Boolean
        Public OpenJournal As Boolean
        Public Contact As ContactItem
        ''' <summary>
        ''' Only checked here for a count above one. Nothing counts as a single match.
        ''' </summary>
        Public Contacts As List(Of ContactItem)
        Public CrmAutoOpen As Boolean

        Public ReadOnly Property DisplayNumber As String
            Get
                ' Every occurrence of "00" plus the configured country code becomes "0". With code
                ' "49", "004930123" becomes "030123". PhoneNumberTAPI must be set before this is
                ' read.
                Return PhoneNumberTAPI.Replace("00" & Config.AppConfigValues.VorwahlLand, "0")
            End Get
        End Property

        ''' <summary>
        ''' Builds the subject from four parts in order: the call-type label, a direction word with
        ''' a name or company, the phone number, and a bracketed user-name prefix.
        ''' </summary>
        Public Function GetSubjectJournal() As String

            'Betreff des Anrufes
            Dim strsubject As String

            'Anruftyp wird mit einbezogen
            If (Intern = True) Then
                strsubject = My.Resources.LanguageStrings.Global_InternCall
            ElseIf (Out = True) Then
                strsubject = My.Resources.LanguageStrings.OutgoingCall
            Else
                strsubject = My.Resources.LanguageStrings.IncomingCall
            End If

            ' Without a Contact, the subject holds only the call-type label, with no number.
            If (Contact IsNot Nothing) Then
                With Contact
                    ' A contact with no EntryID counts as unknown, so only the direction word and
                    ' the number follow.
                    If Not String.IsNullOrWhiteSpace(.EntryID) Then

                        ' With more than one match, no name is shown. The number is still added
                        ' below.
                        If Contacts IsNot Nothing AndAlso Contacts.Count > 1 Then
                            If (Out = True) Then
                                strsubject += $" {My.Resources.LanguageStrings.MultipleContacts} {My.Resources.LanguageStrings.OlWorkerItem_To}"
                            Else
                                strsubject += $" {My.Resources.LanguageStrings.MultipleContacts} {My.Resources.LanguageStrings.OlWorkerItem_From}"
                            End If
                        Else
                            If Not String.IsNullOrWhiteSpace(.FullName) Then
                                If (Out = True) Then
                                    strsubject += $" {My.Resources.LanguageStrings.OlWorkerItem_To} {.FullName}"
                                Else
                                    strsubject += $" {My.Resources.LanguageStrings.OlWorkerItem_From} {.FullName}"
                                End If

                                ' A company in parentheses is shown for external calls only.
                                If Not String.IsNullOrWhiteSpace(.CompanyName) AndAlso Not Intern Then
                                    strsubject += $" ({.CompanyName})"
                                End If
                            ElseIf Not String.IsNullOrWhiteSpace(.CompanyName) Then
                                If (Out = True) Then
                                    strsubject += $" {My.Resources.LanguageStrings.OlWorkerItem_To} {.CompanyName}"
                                Else
                                    strsubject += $" {My.Resources.LanguageStrings.OlWorkerItem_From} {.CompanyName}"
                                End If
                            End If
                        End If

                        strsubject += $" {PhoneNumber}"
                    Else
                        If (Out = True) Then
                            strsubject += $" {My.Resources.LanguageStrings.OlWorkerItem_To} {PhoneNumber}"
                        Else
                            strsubject += $" {My.Resources.LanguageStrings.OlWorkerItem_From} {PhoneNumber}"
                        End If
                    End If
                End With
            End If

            ' For example, an outgoing call to "A" at "B" with number "123" gives "[user]
            ' <outgoing> <to> A (B) 123".
            strsubject = $"[{Helper.GetUserName}] {strsubject}"
            Return strsubject
        End Function
    End Class
End Interface
