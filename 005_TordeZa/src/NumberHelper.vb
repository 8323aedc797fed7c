' Normalizes phone numbers, finds the contacts that match a number in the shared contact table,
' saves and loads that table as XML, and formats numbers for display. The public FindNumber builds
' variants of the number (international, national, with area code, with trailing digits cut) and
' sends each to the private FindNumber, which runs a DataTable.Select over every number column.
' Found contacts are passed back in as an exclusion list, so later variants add only new hits.
' ReadContactsDataTable fills Common.Contacts, which FindNumber searches. SaveContactsDataTable
' writes the table to the same XML file and then raises NewContactList.
Imports Elledex.Crm
Imports System.Data

Public Class NumberHelper

    ''' <summary>
    ''' Raised only after SaveContactsDataTable has written the table to disk, and passes the saved
    ''' table.
    ''' </summary>
    Public Shared Event NewContactList(contacts As DataTable)

    ''' <summary>
    ''' For each tag suffix from 2 to 13, finds &lt;NUMBER_n ...&gt;inner&lt;/NUMBER_n&gt; elements
    ''' and swaps the inner text for its normalized form; if one suffix fails, the string keeps
    ''' whatever earlier suffixes produced.
    ''' </summary>
    Public Shared Function GetNormalizedNumbers(s As String) As String
        For tags As Integer = 2 To 13
            Try
                Dim rgx = New System.Text.RegularExpressions.Regex(String.Format("<NUMBER_{0}\b[^>]*>(.*?)</NUMBER_{0}>", tags))
                s = rgx.Replace(s, New System.Text.RegularExpressions.MatchEvaluator(AddressOf GetPureNumber))
            Catch ex As Exception
            End Try
        Next
        Return s
    End Function

    ''' <summary>
    ''' Match evaluator: replaces every occurrence of the captured inner text inside the matched
    ''' element with GetPureNumber's result. On any error the match is returned unchanged.
    ''' </summary>
    Private Shared Function GetPureNumber(m As System.Text.RegularExpressions.Match) As String
        Try
            Return m.Value.Replace(m.Groups.Item(1).Value, GetPureNumber(m.Groups.Item(1).Value))
        Catch ex As Exception
        End Try
        Return m.ToString
    End Function

    ''' <summary>
    ''' Returns "" for blank input or the "NotFound" placeholder. Otherwise returns the number in
    ''' 00-plus-country-code form; if an exception occurs, returns whatever the earlier steps
    ''' produced.
    ''' </summary>
    Public Shared Function GetPureNumber(number As String) As String

        If String.IsNullOrWhiteSpace(number) OrElse number = "NotFound" Then Return ""
        ' Country calling code from configuration, without leading zeros or plus.
        Dim Ort As String = Common.Config.AppConfigValues.VorwahlLand


        Try
            ' Removes every character except digits and '+', e.g. "+49 (0)30 123" becomes
            ' "+49030123".
            Dim rgx As System.Text.RegularExpressions.Regex = New System.Text.RegularExpressions.Regex("[^0-9\+]*")
            number = rgx.Replace(number, "")

            If number.StartsWith("+") Then number = "00" & number.Substring(1)
            If number.StartsWith(Ort) Then number = "00" & number
            ' Removes a national trunk 0 left after the country code; with Ort "49", "0049030123"
            ' skips 3 + 2 characters and becomes "004930123".
            If number.StartsWith("00" & Ort & "0") Then number = String.Format("00{0}{1}", Ort, number.Substring(3 + Ort.Count))
            ' A national number like "030123" gets the country code instead of its trunk 0:
            ' "004930123".
            If number.StartsWith("0") AndAlso Not number.StartsWith("00") Then number = String.Format("00{0}{1}", Ort, number.Substring(1))

        Catch ex As Exception
        End Try
        Return number
    End Function

    ''' <summary>
    ''' Returns a one-element array holding the unknown-number text for blank input, and an empty
    ''' array when no contact table is loaded.
    ''' </summary>
    Public Shared Function FindNumber(Number As String) As ContactItem()
        If Number.IsEmptyOrWhiteSpace() Then Return New ContactItem() {New ContactItem With {.TelephoneNumber = My.Resources.LanguageStrings.Global_UnknownNumber}}

        Dim Vorwahl = Common.Config.AppConfigValues.Vorwahl
        Dim VorwahlLand = Common.Config.AppConfigValues.VorwahlLand
        Dim tbl = Common.Contacts
        Dim RetResults As New List(Of ContactItem)
        Dim tmpresult As New List(Of ContactItem)
        Dim OrgNumber = Number.Clone
        Try
            ' For country codes 34 and 47, a number that is not in international form is searched
            ' without the configured area code (it is replaced by 0).
            If VorwahlLand = "34" And Number.StartsWith("00") = False Then
                Vorwahl = 0
            End If
            If VorwahlLand = "47" And Number.StartsWith("00") = False Then
                Vorwahl = 0
            End If

            If tbl Is Nothing = True Then Return RetResults.ToArray
            If Number.IndexOf("+") = 0 Then
                Number = "00" & Number.Substring(1)
            End If
            Dim c = 0
            ' With company search, a licence and a number longer than 5 digits, up to five more
            ' passes run. Pass z drops the last z digits and appends "0", so a direct dial number
            ' can match a stored switchboard number: "004930123456" at z=2 becomes "00493012340".
            If Common.Config.AppConfigValues.CompanySearch = True And Number.Length > 5 And Common.flagLic = True Then
                c = 5
            End If
            Dim variantNumber As String = ""
            Dim startNumber As String = Number
            For z = 0 To c
                If z > 0 = True And startNumber.Length > z Then
                    Number = startNumber.Substring(0, startNumber.Length - z) & "0"
                End If
                ' Plain search without exclusion; hits from all passes build up in RetResults.
                RetResults.AddRange(FindNumber(Number, tbl))
                ' Only when nothing has matched yet: prefix a national number with the country
                ' code. The trunk 0 is dropped except for codes 39 and 42, which keep it. A number
                ' without a trunk 0 gets the area code minus its first character. Both the bare
                ' form and the "00" form are then searched.
                If RetResults.Count > 0 = False Then
                    If Number.Length > 1 AndAlso Number.Substring(0, 2) <> "00" Then
                        If Number.Substring(0, 1) = "0" Then
                            ' Hack 20120608
                            If VorwahlLand = "39" OrElse VorwahlLand = "42" = True Then
                                variantNumber = String.Format("{0}{1}", VorwahlLand, Number)
                            Else
                                variantNumber = String.Format("{0}{1}", VorwahlLand, Number.Substring(1))
                            End If
                        Else
                            ' Hack 20120608
                            If VorwahlLand = "39" OrElse VorwahlLand = "42" = True Then
                                variantNumber = String.Format("{0}{1}{2}", VorwahlLand, Vorwahl, Number)
                            Else
                                variantNumber = String.Format("{0}{1}{2}", VorwahlLand, Vorwahl.Substring(1), Number)
                            End If
                        End If
                        tmpresult = FindNumber(variantNumber, tbl)
                        RetResults.AddRange(FindNumber(variantNumber, tbl, RetResults.ToArray))
                        variantNumber = String.Format("00{0}", variantNumber)
                        RetResults.AddRange(FindNumber(variantNumber, tbl, RetResults.ToArray))
                        If Number.StartsWith("00") Then
                            variantNumber = String.Format("{0}", Number.Substring(2))
                            RetResults.AddRange(FindNumber(variantNumber, tbl, RetResults.ToArray))
                        End If
                    End If
                End If
                ' Runs on every pass: tries country code plus the number with its leading 0 kept
                ' (or plus the full area code), in bare and "00" forms, excluding contacts already
                ' found.
                If Number.Length > 1 AndAlso Not Number.StartsWith("00") Then
                    If Number.Substring(0, 1) = "0" Then
                        variantNumber = String.Format("{0}{1}", VorwahlLand, Number)
                    Else
                        variantNumber = String.Format("{0}{1}{2}", VorwahlLand, Vorwahl, Number)
                    End If
                    RetResults.AddRange(FindNumber(variantNumber, tbl, RetResults.ToArray))
                    variantNumber = String.Format("00{0}", variantNumber)
                    RetResults.AddRange(FindNumber(variantNumber, tbl, RetResults.ToArray))
                End If
                ' International form back to national: "004930123" with country "49" becomes
                ' "030123".
                If Number.StartsWith("00") Then
                    variantNumber = String.Format("{0}", Number.Replace("00" & VorwahlLand, "0"))
                    RetResults.AddRange(FindNumber(variantNumber, tbl, RetResults.ToArray))
                End If
                ' Hack 04032013 exception vorher fehler:Nullreferenz-Ausnahme wbl 0 Index ausserhalb des zulässigen Bereichs
                Try
                    ' A hit on the unmodified number ends the search. Once truncated passes have
                    ' started, all of them run.
                    If RetResults.Count > 0 AndAlso z = 0 Then
                        Exit For
                    End If
                Catch ex As Exception
                End Try
            Next

        Catch ex As Exception
            ' Logged without rethrowing, so any contacts found before the error are still
            ' returned.
            Logging.AddError("Numberhelper", ex, CType(-1, MsgBoxStyle), Nothing)
        End Try

        ' Last resort for foreign international numbers with no hit: search again recursively with
        ' the original number minus its first character.
        If RetResults.Count = 0 AndAlso Number.StartsWith("00") AndAlso Not Number.StartsWith("00" & VorwahlLand) Then
            Return FindNumber(OrgNumber.Substring(1))
        Else
            ' Otherwise with no hit, prefix the area code to the original number from its third
            ' character, e.g. "00123" with area code "030" becomes "030123".
            If RetResults.Count = 0 AndAlso Not Number.StartsWith(Vorwahl) Then
                Return FindNumber(Vorwahl + Mid(OrgNumber, 3))
            End If
            ' Distinct relies on ContactItem's equality to drop hits found more than once.
            Return RetResults.Distinct.ToArray
        End If
    End Function

    ''' <summary>
    ''' Returns contacts whose number columns equal the given text exactly, minus those already in
    ''' execludeThisContacts; errors are logged and leave the list as built so far.
    ''' </summary>
    Private Shared Function FindNumber(number As String, tbl As DataTable, Optional execludeThisContacts As ContactItem() = Nothing) As List(Of ContactItem)
        Dim allContactsForNumbers As New List(Of ContactItem)

        If number.IsEmptyOrWhiteSpace() Then Return allContactsForNumbers
        ' Any value starting with "49" is rewritten to national form, e.g. "4930123" becomes
        ' "030123".
        If number.StartsWith("49") Then number = "0" & number.Substring(2)
        Try
            Dim col_EntryID As Integer = 0
            Dim col_CompanyName As Integer = 1
            Dim col_Fullname As Integer = 2
            Dim col_Mobil As Integer = 0
            Try
                ' IndexOf returns -1 for a missing column. The matching r(...) read below then
                ' throws, the error is swallowed, and that field stays unset.
                col_EntryID = tbl.Columns.IndexOf("EntryID")
                col_Fullname = tbl.Columns.IndexOf("Fullname")
                col_CompanyName = tbl.Columns.IndexOf("Companyname")
                If col_CompanyName = -1 Then col_CompanyName = tbl.Columns.IndexOf("Firma")
                If col_CompanyName = -1 Then col_CompanyName = tbl.Columns.IndexOf("Company")
            Catch ex As Exception
            End Try
            Try
                col_Mobil = tbl.Columns.IndexOf("MobileTelephoneNumber")
            Catch ex As Exception
            End Try
            ' Single quotes are doubled because the value goes into a quoted DataTable filter
            ' expression.
            Dim filterValue As String = number.Replace("'", "''")
            Dim sFilter = ""
            For Each col As DataColumn In tbl.Columns
                ' Every column whose name contains "NUMBER" or "Number" is compared with the
                ' value, and the comparisons are joined with OR.
                If col.ColumnName.IndexOf("NUMBER") > -1 OrElse col.ColumnName.IndexOf("Number") > -1 Then
                    sFilter &= String.Format("{0} = '{1}' OR ", col.ColumnName, filterValue)
                ElseIf col.ColumnName.IndexOf("entryIDColID") <> 0 Then
                    col_EntryID = tbl.Columns.IndexOf("EntryID")
                End If
            Next
            If sFilter <> "" Then
                ' Cuts the trailing " OR " (4 characters); a table with no number column yields no
                ' contacts.
                sFilter = sFilter.Substring(0, sFilter.Length - 4)
            Else
                Return allContactsForNumbers
            End If
            Dim rows = tbl.Select(sFilter)
            If rows.Length > 0 Then
                For Each r As DataRow In rows
                    Dim contact As New ContactItem

                    With contact
                        Try : .EntryID = r(col_EntryID).ToString() : Catch : End Try
                        Try : .FullName = r(col_Fullname).ToString() : Catch : End Try
                        Try : .CompanyName = r(col_CompanyName).ToString() : Catch : End Try
                        Try : .Mobil = r(col_Mobil).ToString : Catch : End Try
                        Try : .Categories = r(tbl.Columns.IndexOf("Categories")).ToString : Catch : End Try
                    End With
                    ' Blanks the "NotFound" placeholder that may be stored in the table.
                    If contact.CompanyName = "NotFound" Then contact.CompanyName = ""
                    If contact.FullName = "NotFound" Then contact.FullName = ""
                    Try : contact.CRMID = r("CRMID").ToString : Catch : End Try
                    Try : contact.OIContactID = r("OIContactID").ToString : Catch : End Try
                    Dim gefunden = False
                    If execludeThisContacts IsNot Nothing Then
                        For Each e In execludeThisContacts
                            ' A row is skipped when its EntryID matches an excluded contact's
                            ' EntryID or CRMID, which keeps variant searches from adding the same
                            ' contact twice.
                            If e.EntryID = contact.EntryID OrElse e.CRMID = contact.EntryID Then
                                gefunden = True
                            End If
                        Next
                    End If
                    If Not gefunden Then
                        allContactsForNumbers.Add(contact)
                    End If
                Next
            End If
        Catch ex As Exception
            Logging.AddError("NumberHelper", ex, MsgBoxStyle.Critical, Nothing)
        End Try

        Return allContactsForNumbers
    End Function

    Public Shared Sub SaveContactsDataTable(tbl As DataTable)
        ' Nothing is saved when the CRM setting is 0.
        If tbl Is Nothing OrElse Common.Config.CRM = 0 Then Exit Sub
        Try
            Dim ds = tbl.DataSet
            ' WriteXml needs a DataSet, so a table not yet in one is wrapped in a new DataSet.
            If ds Is Nothing Then
                ds = New DataSet
                ds.Tables.Add(tbl)
            End If
            Using ds
                ' An empty table never overwrites an existing file. The early exit also skips
                ' NewContactList.
                If IO.File.Exists(Common.FilePathContactsXMLLocal) = True AndAlso tbl.Rows.Count = 0 Then Exit Sub
                ds.WriteXml(Common.FilePathContactsXMLLocal)
            End Using
            RaiseEvent NewContactList(tbl)
        Catch ex As Exception
            Logging.AddError("Numberhelper", ex, CType(-1, MsgBoxStyle), Nothing)
        End Try
    End Sub

    Public Shared Function ReadContactsDataTable() As DataTable
        Using ds As New DataSet
            ' A missing file leaves the DataSet empty, so the method returns Nothing and
            ' Common.Contacts is left unchanged.
            If IO.File.Exists(Common.FilePathContactsXMLLocal) Then
                ds.ReadXml(Common.FilePathContactsXMLLocal)
            End If
            If ds.Tables.Count = 0 Then Return Nothing
            ' Adds the columns the lookups expect, so the name reads and the number filter work
            ' even on a sparse file.
            If ds.Tables(0).Columns.IndexOf("Fullname") = -1 Then ds.Tables(0).Columns.Add("Fullname")
            If ds.Tables(0).Columns.IndexOf("BusinessTelephoneNumber") = -1 Then ds.Tables(0).Columns.Add("BusinessTelephoneNumber")
            If ds.Tables(0).Columns.IndexOf("HomeTelephoneNumber") = -1 Then ds.Tables(0).Columns.Add("HomeTelephoneNumber")
            If ds.Tables(0).Columns.IndexOf("Companyname") = -1 Then ds.Tables(0).Columns.Add("Companyname")
            If ds.Tables(0).Columns.IndexOf("ENTRYID") = -1 Then ds.Tables(0).Columns.Add("ENTRYID")
            ' Shared table searched by FindNumber.
            Common.Contacts = ds.Tables(0)
            Return Common.Contacts
        End Using
    End Function

    ''' <summary>
    ''' Formats a number as "+cc (area) pairs". The country code is fixed at "+49" and Ort is empty,
    ''' so the Ort prefixes built below add nothing.
    ''' </summary>
    Public Shared Function Format_Nr(ByVal Number As String, Optional showMessage As Boolean = False) As String
        Dim OrgNumber = Number
        Dim Ort As String = ""
        Dim AddBrackets = True
        Dim VorWahl As String = "+49"
        If VorWahl <> "" Then
            If VorWahl(0) <> "+" Then VorWahl = "+" & VorWahl
        End If
        If Microsoft.VisualBasic.Mid$(Ort, 1, 1) = "0" Then Ort = Replace(Ort, "0", "", 1, 1)
        If Ort <> "" And AddBrackets Then Ort = String.Format("{0} ({1})", VorWahl, Ort)
        If Ort <> "" And Not AddBrackets Then Ort = String.Format("{0} {1}", VorWahl, Ort)

        ' A number that already starts with "+" and has a space both early and after position 5,
        ' or is blank, is returned as given.
        If (InStr(1, Number, " ") > 0 And InStr(5, Number, " ") > 0 And Microsoft.VisualBasic.Mid$(Number, 1, 1) = "+") = True Or Trim(Number) = "" Then Return OrgNumber

        Try
            Number = Replace(Number, "/", " ")
            Number = Replace(Number, "(", " ")
            Number = Replace(Number, ")", " ")
            Number = Trim(Number)

            ' Everything after the first character, minus dashes and spaces, must be numeric;
            ' otherwise the original is returned, after a message if asked.
            If Not IsNumeric(Replace(Replace(Microsoft.VisualBasic.Mid$(Number, 2), "-", ""), " ", "")) Then
                If showMessage Then
                    Extensions.ShowMsgBox(My.Resources.LanguageStrings.MW33HelperNumberHelper_HowToAddNumber.FormatWith(vbNewLine))
                End If
                Return OrgNumber
            End If

            If InStr(Number, " ") = 0 And Microsoft.VisualBasic.Mid$(Number, 1, 1) = "+" Then
                Return OrgNumber
            End If
            ' A first dash at index 3 to 5 is taken as the area code separator and becomes a
            ' space. With more than one dash, the first dash is replaced the same way.
            If Number.IndexOf("-") < 6 And Number.IndexOf("-") > 2 Then
                Number = String.Format("{0} {1}", Number.Substring(0, Number.IndexOf("-")), Number.Substring(Number.IndexOf("-") + 1))
            ElseIf Not Number.IndexOf("-") = Number.LastIndexOf("-") Then
                Number = String.Format("{0} {1}", Trim(Number.Substring(0, Number.IndexOf("-"))), Trim(Number.Substring(Number.IndexOf("-") + 1)))
            End If


            If AddBrackets = True Then
                If Microsoft.VisualBasic.Mid$(Number, 1, 1) = "+" Then
                    ' Splits "+cc area rest" at its spaces into "+cc (area)" followed by the
                    ' grouped rest.
                    Number = String.Format("{0} ({1}){2}", Microsoft.VisualBasic.Left(Number, InStr(Number, " ") - 1), Trim(Mid(Number, InStr(4, Number, " "), InStr(7, Number, " ") - InStr(3, Number, " "))), Format_Number(Mid(Number, InStr(7, Number, " ") + 1)))
                End If
                ' National form: "030 123456" becomes "+49 (30) 12 34 56" (area code is the text
                ' between the 0 and the first space).
                If Microsoft.VisualBasic.Mid$(Number, 1, 1) = "0" And Microsoft.VisualBasic.Mid$(Number, 2, 1) <> "0" Then
                    Number = String.Format("{0} ({1}){2}", VorWahl, Microsoft.VisualBasic.Mid$(Number, 2, InStr(Number, " ") - 2), Format_Number(Mid(Number, InStr(Number, " ") + 1)))
                End If
                ' "00cc area rest" becomes "+cc(area)" plus the grouped rest, again using space
                ' positions.
                If Microsoft.VisualBasic.Mid$(Number, 1, 2) = "00" Then Number = String.Format("+{0}({1}){2}", Mid(Number, 3, InStr(Number, " ") - 2), Trim(Mid(Number, InStr(4, Number, " "), InStr(8, Number, " ") - InStr(4, Number, " "))), Format_Number(Mid(Number, InStr(8, Number, " ") + 1)))
            End If
            If AddBrackets = False Then
                If Microsoft.VisualBasic.Mid$(Number, 1, 1) = "+" Then
                    Number = Microsoft.VisualBasic.Left(Number, InStr(Number, " ") - 1) & Mid(Number, InStr(4, Number, " "), InStr(7, Number, " ") - InStr(3, Number, " ")) & Format_Number(Mid(Number, InStr(7, Number, " ") + 1))
                End If
                If Microsoft.VisualBasic.Mid$(Number, 1, 1) = "0" And Microsoft.VisualBasic.Mid$(Number, 2, 1) <> "0" Then
                    Number = String.Format("{0} {1}{2}", VorWahl, Microsoft.VisualBasic.Mid$(Number, 2, InStr(Number, " ") - 2), Format_Number(Mid(Number, InStr(Number, " ") + 1)))
                End If
                If Microsoft.VisualBasic.Mid$(Number, 1, 2) = "00" Then Number = String.Format("+{0}{1}{2}", Mid(Number, 3, InStr(Number, " ") - 2), Trim(Mid(Number, InStr(4, Number, " "), InStr(8, Number, " ") - InStr(4, Number, " "))), Format_Number(Mid(Number, InStr(8, Number, " ") + 1)))
            End If
            ' Removes a leading 0 inside the brackets, e.g. "+49 (030)..." becomes "+49 (30)...".
            If Microsoft.VisualBasic.Mid$(Number, InStr(Number, "(") + 1, 1) = "0" Then Number = String.Format("{0} ({1}", Microsoft.VisualBasic.Left(Number, InStr(Number, " ") - 1), Mid(Number, InStr(Number, "(") + 2))
            If Microsoft.VisualBasic.Mid$(Number, InStr(Number, " ") + 1, 1) = "0" Then Number = String.Format("{0} {1}", Microsoft.VisualBasic.Left(Number, InStr(Number, " ") - 1), Mid(Number, InStr(Number, " ") + 2))
            ' Numbers with no prefix are only grouped in pairs, e.g. "123456" becomes " 12 34 56".
            If Microsoft.VisualBasic.Mid$(Number, 1, 1) <> "+" And Microsoft.VisualBasic.Mid$(Number, 1, 1) <> "0" Then Number = Ort & Format_Number(Number)
        Catch ex As Exception
            ' Any exception from the position arithmetic, such as a negative Mid length when an
            ' expected space is missing, is logged and the input is returned unchanged.
            Logging.AddError("NumberHelper", ex, CType(-1, MsgBoxStyle), OrgNumber)
            Return OrgNumber
        End Try
        Return Number
    End Function

    ''' <summary>
    ''' Groups digits in pairs, each preceded by a space. At the first dash it appends " - " and the
    ''' rest unchanged: "12-34" gives " 12 - 34".
    ''' </summary>
    Private Shared Function Format_Number(ByVal Number As String) As String
        Dim nr As Integer
        Dim strNumber As String = ""
        Number = Number.Trim().Replace(" ", "")
        For nr = 0 To Microsoft.VisualBasic.Len(Number) - 1
            If Number(nr) = "-" Then
                strNumber = strNumber & " - " & Number.Substring(nr + 1)
                Exit For
            Else
                If (nr Mod 2) = 0 Then
                    strNumber = String.Format("{0} {1}", strNumber, Microsoft.VisualBasic.Mid$(Number, nr + 1, 1))
                Else
                    strNumber = strNumber & Microsoft.VisualBasic.Mid$(Number, nr + 1, 1)
                End If
            End If
        Next
        Return strNumber

    End Function
End Class
