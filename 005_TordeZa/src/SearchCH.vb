' Looks up a Swiss telephone number through the tel.search.ch API and turns the returned entries
' into ContactItem objects. Search converts an international 0041 number to the national
' leading-zero form, checks that it is numeric, requests the service and loads the XML answer.
' GenerateContacts then walks every Atom entry and hands each one to EntryToContact, which maps
' the result fields onto a contact and expands canton codes with GetCanton. All methods are Shared
' and keep no state between calls.
Imports Elledex.Crm
Imports System.Xml
Imports System.Net
Imports PGK.Extensions
Imports System.IO

Public Class SearchCH
  ''' <summary>
  ''' Matching ignores case because the key is upper-cased first, so "zh" gives "Zürich"; an unknown
  ''' code gives an empty string rather than an error.
  ''' </summary>
  Public Shared Function GetCanton(shortCanton As String) As String
    Dim cantons As New Dictionary(Of String, String) From {
        {"AG", "Aargau"},
        {"AI", "Appenzell Innerrhoden"},
        {"AR", "Appenzell Ausserrhoden"},
        {"BE", "Bern"},
        {"BL", "Basel-Land"},
        {"BS", "Basel-Stadt"},
        {"FR", "Fribourg"},
        {"GE", "Genève"},
        {"GL", "Glarus"},
        {"GR", "Graubünden"},
        {"JU", "Jura"},
        {"LU", "Luzern"},
        {"NE", "Neuchâtel"},
        {"NW", "Nidwalden"},
        {"OW", "Obwalden"},
        {"SG", "Sankt Gallen"},
        {"SH", "Schaffhausen"},
        {"SO", "Solothurn"},
        {"SZ", "Schwyz"},
        {"TG", "Thurgau"},
        {"TI", "Ticino"},
        {"UR", "Uri"},
        {"VS", "Valais"},
        {"VD", "Vaud"},
        {"ZG", "Zug"},
        {"ZH", "Zürich"}
      }

    If cantons.ContainsKey(shortCanton.ToUpper()) Then
      Return cantons(shortCanton.ToUpper())
    Else
      Return ""
    End If
  End Function


  Public Shared Function Search(Telnummer As String) As ContactItem()
    ' Only numbers in 0041 form are handled; anything else returns Nothing, not an empty array.
    ' For example, "0041441234567" becomes "0441234567".
    If Not Telnummer.StartsWith("0041") Then Return Nothing
    Telnummer = "0" & Telnummer.Substring(4)
    ' da nun immer die "0"-Nummer-Formatierung feststeht, checken wir ob da überhaupt nur 
    ' irgendwelche zahlen drinstehen.. 
    ' auslöser: schnittstelle wird bei ICQ angerufen - nummernfeld ist ICQ-nummer... dann suchts dochn.... 
    Dim bIsNum As Boolean = False

    'Search For other Company
    Dim xmlDoc As XmlDocument
    Dim tmpList As New List(Of ContactItem)
    If (Not String.IsNullOrWhiteSpace(Telnummer)) Then
      ' A leading minus sign would still pass IsNumeric, so it is rejected separately; a
      ' non-numeric value returns an empty array without calling the service.
      If IsNumeric(Telnummer) AndAlso Telnummer(0) <> "-" Then
        bIsNum = True
      End If
      If Not bIsNum Then Return tmpList.ToArray
      Dim request As WebRequest = WebRequest.Create(String.Format("http://tel.search.ch/api/?was={0}&key=YOUR_SEARCH_CH_API_KEY", Telnummer))
      Dim Response As WebResponse = request.GetResponse()
      ' Only an OK answer is parsed; any other status code leaves the list empty, so the caller
      ' gets a zero-length array.
      If CType(Response, HttpWebResponse).StatusCode = HttpStatusCode.OK Then
        Dim dataStream As Stream = Response.GetResponseStream()

        xmlDoc = New XmlDocument()
        ' With no resolver, loading does not fetch external DTDs or entities referenced by the
        ' response.
        xmlDoc.XmlResolver = Nothing
        xmlDoc.Load(dataStream)
        Response.Close()
        tmpList = GenerateContacts(xmlDoc)
      ElseIf CType(Response, HttpWebResponse).StatusCode = HttpStatusCode.Forbidden Then
      End If
    End If

    Return tmpList.ToArray
  End Function

  Private Shared Function GenerateContacts(xmlDoc As XmlDocument) As List(Of ContactItem)
    ' An answer without a numeric totalResults gives an empty list.
    Dim tmpList As New List(Of ContactItem)
    Try
      Dim Treffer As Integer = Convert.ToInt32(xmlDoc.GetElementsByTagName("totalResults", "http://a9.com/-/spec/opensearchrss/1.0/")(0).InnerText)
      tmpList = New List(Of ContactItem)
      ' Entries are looked up in the Atom namespace; the result fields inside them use the
      ' service's own namespace, which EntryToContact checks.
      Dim EntryCount As Integer = xmlDoc.GetElementsByTagName("entry", "http://www.w3.org/2005/Atom").Count
      For i As Integer = 0 To EntryCount
        ' Each entry has its own Try, so a failure on one entry skips only that entry and keeps
        ' the ones already added.
        Try
          Dim tmpContact As New ContactItem
          tmpContact = EntryToContact(xmlDoc.GetElementsByTagName("entry", "http://www.w3.org/2005/Atom")(i))
          ' An entry is kept only when FullName or CompanyName passes IsNotNull; entries that
          ' produced neither are dropped.
          If Not tmpContact Is Nothing AndAlso (tmpContact.FullName.IsNotNull OrElse tmpContact.CompanyName.IsNotNull) Then
            tmpList.Add(tmpContact)
          End If
        Catch ex As Exception
        End Try
      Next
    Catch ex As Exception
    End Try
    Return tmpList
  End Function

  Private Shared Function EntryToContact(entry As XmlNode) As ContactItem
    Dim nTmpContact As New ContactItem
    ' Holds the text of the "name" element until the loop ends, because the fallback below depends
    ' on which other fields turned out blank.
    Dim BackupFullname As String
    For Each node As XmlNode In entry.ChildNodes
      ' Each child element is mapped inside its own Try, so one bad element does not lose the rest
      ' of the contact.
      Try
        If node.NamespaceURI = "http://tel.search.ch/api/spec/result/1.0/" Then
          If node.LocalName = "id" Then
          ElseIf node.LocalName = "pos" Then
            nTmpContact.Position = node.InnerText
          ElseIf node.LocalName = "type" Then
          ElseIf node.LocalName = "org" Then
            ' Both "org" and "occupation" write CompanyName, so whichever element comes later in
            ' the entry wins.
            nTmpContact.CompanyName = node.InnerText
          ElseIf node.LocalName = "name" Then
            BackupFullname = node.InnerText
          ElseIf node.LocalName = "firstname" Then
            nTmpContact.Firstname = node.InnerText
          ElseIf node.LocalName = "subname" Then
            nTmpContact.Lastname = node.InnerText
          ElseIf node.LocalName = "maidenname" Then
          ElseIf node.LocalName = "occupation" Then
            nTmpContact.CompanyName = node.InnerText
          ElseIf node.LocalName = "category" Then
            nTmpContact.Categories = node.InnerText
          ElseIf node.LocalName = "street" Then
            nTmpContact.Street = node.InnerText
          ElseIf node.LocalName = "streetno" Then
            nTmpContact.HouseNumber = node.InnerText
          ElseIf node.LocalName = "pobox" Then
          ElseIf node.LocalName = "zip" Then
            nTmpContact.PostalCode = node.InnerText
          ElseIf node.LocalName = "city" Then
            nTmpContact.City = node.InnerText
          ElseIf node.LocalName = "canton" Then
            ' The two-letter canton code is stored as the full canton name; an unknown code stores
            ' an empty string.
            nTmpContact.State = GetCanton(node.InnerText)
          ElseIf node.LocalName = "nopromo" Then
            If node.InnerText = "*" Then
            Else
            End If
          ElseIf node.LocalName = "phone" Then
            nTmpContact.TelephoneNumber = node.InnerText
          ElseIf node.LocalName = "extra" Then
            ' For an "extra" element, the attribute value decides which field receives the element
            ' text: fax, email or website, compared in lower case.
            For z As Integer = 0 To node.Attributes.Count
              Try
                If node.Attributes(z).Value.ToLower = "fax" Then
                  nTmpContact.FAX = node.InnerText
                ElseIf node.Attributes(z).Value.ToLower = "email" Then
                  nTmpContact.EmailAddress = node.InnerText
                ElseIf node.Attributes(z).Value.ToLower = "website" Then
                  nTmpContact.Url = node.InnerText
                ElseIf node.Attributes(z).Value.ToLower = "skype" Then
                ElseIf node.Attributes(z).Value.ToLower = "icq|msn|aim|yahoo" Then

                End If
              Catch ex As Exception

              End Try
            Next
          Else
          End If
        ElseIf node.NamespaceURI = "http://www.w3.org/2005/Atom" Then
          If node.LocalName = "content" Then
            For z As Integer = 0 To node.Attributes.Count
              Try
                If node.Attributes(z).Value.ToLower = "text" Then
                Else
                End If
              Catch ex As Exception

              End Try
            Next
          End If
        Else
        End If
      Catch ex As Exception
      End Try
    Next
    ' The fallback fires only for fields that were set but are blank; a field still Nothing is
    ' skipped. For example, an empty "org" element makes CompanyName "", so it takes the "name"
    ' text. If both first and last name are blank, the text goes to FullName; if only the last
    ' name is blank, it goes to Lastname.
    If nTmpContact.CompanyName IsNot Nothing AndAlso String.IsNullOrWhiteSpace(nTmpContact.CompanyName) Then
      nTmpContact.CompanyName = BackupFullname
    ElseIf nTmpContact.Firstname IsNot Nothing AndAlso String.IsNullOrWhiteSpace(nTmpContact.Firstname) AndAlso nTmpContact.Lastname IsNot Nothing AndAlso String.IsNullOrWhiteSpace(nTmpContact.Lastname) Then
      nTmpContact.FullName = BackupFullname
    ElseIf nTmpContact.Lastname IsNot Nothing AndAlso String.IsNullOrWhiteSpace(nTmpContact.Lastname) Then
      nTmpContact.Lastname = BackupFullname
    End If
    Return nTmpContact
  End Function
End Class
