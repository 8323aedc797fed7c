' Collects the properties to read from a folder, each keyed by a short name, and turns them into
' an SQL-like SELECT over that folder with the most recently changed items first. Each Add variant
' builds a MapiProperty. Its PropertyName is the text placed in the query and its FieldName is the
' name mapped to it. User-defined properties get a namespaced PropertyName built from a resource
' template. Setting StartDate, which only one constructor does, limits the query to items changed
' shortly before that time or later. A shared helper releases a COM object completely.
Imports System.Runtime.Serialization
Imports Outlook = Microsoft.Office.Interop.Outlook

Public Class MapiProperties
    Inherits Dictionary(Of String, MapiProperty)

    ''' <summary>
    ''' The string value itself starts and ends with a double quote (doubled inside the literal), so
    ''' it can be placed quoted into a query column list.
    ''' </summary>
    Public Const PR_LONGTERM_ENTRYID_FROM_TABLE As String = """http://schemas.microsoft.com/mapi/proptag/0x66700102"""

    Public Sub New()
    End Sub

    Public Sub New(capacity As Integer)
        MyBase.New(capacity)
    End Sub

    Public Sub New(comparer As IEqualityComparer(Of String))
        MyBase.New(comparer)
    End Sub

    Public Sub New(capacity As Integer, comparer As IEqualityComparer(Of String))
        MyBase.New(capacity, comparer)
    End Sub

    Public Sub New(dictionary As IDictionary(Of String, MapiProperty))
        MyBase.New(dictionary)
    End Sub

    Public Sub New(dictionary As IDictionary(Of String, MapiProperty), comparer As IEqualityComparer(Of String))
        MyBase.New(dictionary, comparer)
    End Sub

    Protected Sub New(info As SerializationInfo, context As StreamingContext)
        MyBase.New(info, context)
    End Sub

    ''' <summary>
    ''' Only this constructor sets StartDate. Every other constructor leaves it Nothing, and
    ''' GetSQLString then puts no time filter in the query.
    ''' </summary>
    Public Sub New(startdate As DateTime)
        Me.StartDate = startdate
    End Sub

    ''' <summary>
    ''' Each Add overload keys the entry by propName and throws, as Dictionary.Add does, when that
    ''' key already exists. When no field name is given, the field name equals the property name.
    ''' When no type is given, MapiProperty uses String.
    ''' </summary>
    Public Overloads Sub Add(propName As String)
        MyBase.Add(propName, New MapiProperty(propName))
    End Sub

    Public Overloads Sub Add(propName As String, fieldName As String)
        MyBase.Add(propName, New MapiProperty(propName, fieldName))
    End Sub

    ''' <summary>
    ''' propName serves as both property name and field name here; only the type differs from the
    ''' default.
    ''' </summary>
    Public Overloads Sub Add(propName As String, fieldType As Type)
        MyBase.Add(propName, New MapiProperty(propName, propName, fieldType))
    End Sub

    Public Overloads Sub Add(propName As String, fieldName As String, fieldType As Type)
        MyBase.Add(propName, New MapiProperty(propName, fieldName, fieldType))
    End Sub

    ''' <summary>
    ''' The query name is the DASLUserProperty resource with every occurrence of "prop" replaced by
    ''' propName. The dictionary key stays the plain propName. Without a fieldName argument,
    ''' propName is also the field name.
    ''' </summary>
    Public Sub AddUP(propName As String)
        'user properties erfordern spezielle Anpassung: http://schemas.microsoft.com/mapi/string/{00020329-0000-0000-C000-000000000046}/ haübr hieß die property
        Dim [namespace] = My.Resources.DASLUserProperty.Replace("prop", propName)
        MyBase.Add(propName, New MapiProperty([namespace], propName))
    End Sub

    Public Sub AddUP(propName As String, fieldType As Type)
        'user properties erfordern spezielle Anpassung: http://schemas.microsoft.com/mapi/string/{00020329-0000-0000-C000-000000000046}/ haübr hieß die property
        Dim [namespace] = My.Resources.DASLUserProperty.Replace("prop", propName)
        MyBase.Add(propName, New MapiProperty([namespace], propName, fieldType))
    End Sub


    Public Sub AddUP(propName As String, fieldName As String)
        'user properties erfordern spezielle Anpassung: http://schemas.microsoft.com/mapi/string/{00020329-0000-0000-C000-000000000046}/ haübr hieß die property
        Dim [namespace] = My.Resources.DASLUserProperty.Replace("prop", propName)
        MyBase.Add(propName, New MapiProperty([namespace], fieldName))
    End Sub

    Public Sub AddUP(propName As String, fieldName As String, fieldType As Type)
        'user properties erfordern spezielle Anpassung: http://schemas.microsoft.com/mapi/string/{00020329-0000-0000-C000-000000000046}/ haübr hieß die property
        Dim [namespace] = My.Resources.DASLUserProperty.Replace("prop", propName)
        MyBase.Add(propName, New MapiProperty([namespace], fieldName, fieldType))
    End Sub

    ''' <summary>
    ''' Maps the key to the EmailAddress member of the field of that name; for example, Email1 gets
    ''' the field name Email1.EmailAddress.
    ''' </summary>
    Public Sub AddEmailAddress(propName As String)
        MyBase.Add(propName, New MapiProperty(propName, "{0}.EmailAddress".FormatWith(propName)))
    End Sub

    ''' <summary>
    ''' For example, BusinessTelephoneNumber gets the field name
    ''' ContactTelephonePhoneNumbers.BusinessTelephoneNumber.
    ''' </summary>
    Public Sub AddTelephoneNumber(propName As String)
        MyBase.Add(propName, New MapiProperty(propName, "ContactTelephonePhoneNumbers.{0}".FormatWith(propName)))
    End Sub

    ''' <summary>
    ''' Picks the address group named in propName and removes that word from the rest. For example,
    ''' BusinessAddressCity becomes BusinessAddress.AddressCity. The checks run in sequence and a
    ''' later match overwrites an earlier one, so a name containing both Business and Other ends up
    ''' under OtherAddress. With no match, only a log line is written and nothing is added.
    ''' </summary>
    Public Sub AddAddress(propName As String)

        Dim fieldName As String = ""
        If propName.Contains("Mailing") Then
            fieldName = "MailingAddress.{0}".FormatWith(propName.Replace("Mailing", ""))
        End If
        If propName.Contains("Business") Then
            fieldName = "BusinessAddress.{0}".FormatWith(propName.Replace("Business", ""))
        End If
        If propName.Contains("Home") Then
            fieldName = "HomeAddress.{0}".FormatWith(propName.Replace("Home", ""))
        End If
        If propName.Contains("Other") Then
            fieldName = "OtherAddress.{0}".FormatWith(propName.Replace("Other", ""))
        End If
        If String.IsNullOrWhiteSpace(fieldName) = False Then
            MyBase.Add(propName, New MapiProperty(propName, fieldName))
        Else
            AddLog("Addressfeldname leer")
        End If
    End Sub
    Public Property StartDate As Date?


    ''' <summary>
    ''' Generates a SQL string from current MapiProperties.
    ''' </summary>
    Public Function GetSQLString() As String

        ' Joins the PropertyName values, not the keys, separated by ", " and in the dictionary's
        ' enumeration order.
        Dim sqlstring As String = Nothing
        For Each kv As KeyValuePair(Of String, MapiProperty) In Me

            If String.IsNullOrEmpty(sqlstring) Then
                sqlstring = kv.Value.PropertyName
            Else
                sqlstring &= String.Format(", {0}", kv.Value.PropertyName)
            End If
        Next

        'Start date definiert, nur dies holen
        If StartDate Is Nothing Then
            sqlstring = String.Format("SELECT {0} FROM Folder ORDER BY LastModificationTime DESC", sqlstring)
        Else
            ' Two hours are subtracted from StartDate as a margin before it is written as quoted
            ' text. For example, 14:30 filters from 12:30, and 01:00 filters from 23:00 of the
            ' previous day.
            Dim fromdatum = StartDate.Value.Subtract(New TimeSpan(2, 0, 0)).ToString("yyyy-MM-dd HH:mm")
            sqlstring = String.Format("SELECT {0} FROM Folder WHERE LastModificationTime > '{1}' ORDER BY LastModificationTime DESC", sqlstring, fromdatum)
        End If

        Return sqlstring
    End Function

    ''' <summary>
    ''' Builds the fixed set of contact columns. OIContactID is the only entry added through AddUP,
    ''' so it alone is queried through the namespaced user-property name.
    ''' </summary>
    Public Shared Function GetContactProperties(folder As Outlook.Folder) As MapiProperties
        Dim properties As New MapiProperties()

        With properties
            .Add("EntryID")
            .Add("CompanyName")
            .Add("LastName")
            .Add("FirstName")
            .Add("FullName")
            .Add("JobTitle")

            .Add("BusinessTelephoneNumber")
            .Add("BusinessFaxNumber")
            .Add("HomeTelephoneNumber")
            .Add("Home2TelephoneNumber")
            .Add("MobileTelephoneNumber")
            .AddUP("OIContactID")

            .Add("Business2TelephoneNumber")
        End With

        Return properties
    End Function
    ''' <summary>
    ''' Returns a constant query for the EntryID of every item in the folder, with no filter and no
    ''' ordering.
    ''' </summary>
    Public Shared Function GetSQLStringEntryID(folder As Outlook.Folder) As String

        Dim sqlstring As String

        sqlstring = "SELECT EntryID FROM Folder"

        Return sqlstring
    End Function
    ''' <summary>
    ''' Releases an Office COM object or other COM object.
    ''' </summary>
    ''' <param name="obj">The COM object to release.</param>
    Public Shared Sub ReleaseComObject(ByRef obj As Object)
        ' Marshal.ReleaseComObject returns the count still held on the runtime callable wrapper,
        ' so the loop repeats until that count reaches zero. A SystemException, such as the one
        ' thrown for an object that is not a COM object, is swallowed. The Finally block sets the
        ' caller's variable to Nothing through ByRef in every case.
        Try
            If obj Is Nothing Then
                Return
            End If

            Dim refcount As Integer = System.Runtime.InteropServices.Marshal.ReleaseComObject(obj)

            ' make a pypass for a comObject
            While refcount > 0
                refcount = System.Runtime.InteropServices.Marshal.ReleaseComObject(obj)
            End While

        Catch ex As System.SystemException
        Finally
            obj = Nothing
        End Try
    End Sub
End Class
