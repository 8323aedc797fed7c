' Connects the application to Outlook through COM interop. It builds and refreshes an XML contact
' index from the configured contact folders and the global address list, and keeps the configured
' folder list in step with the current profile. It also creates contacts, journal entries, tasks
' and draft mails, and opens stored items. Indexing runs on a background task: IndexOLContacts
' calls FillContactsTable, which loads the index file, merges address-list entries, reconciles
' dynamic folders, reads each folder through GetDataTblFromRDOFolder, writes the file and saves
' the configuration, and then IndexingCompleted is raised. Most other methods start their own
' Outlook Application and MAPI namespace, do one action and pass every COM reference to
' ReleaseComObject in a Finally block. Items created here are mapped to Outlook entry IDs through
' OLNewHelper, which is how the OpenBy methods, SetJournalDuration and DeleteJournal find them
' again.
Imports System.Threading.Tasks
Imports Elledex.Crm
Imports TordeZa.dsConfig
Imports PGK.Extensions
Imports PGK.Extensions.DateTimeExtensions
Imports PGK.Extensions.StringExtensions
Imports PGK.Extensions.XmlExtensions
Imports System.Collections.Generic
Imports System.Text.RegularExpressions

Partial Friend Class OLNew
    Implements IDisposable

#Region "Declarations"
    ''' <summary>
    ''' Raised on the indexing background task, not on the caller's thread, so handlers that touch
    ''' UI must marshal first. The table comes from NumberHelper.ReadContactsDataTable after the
    ''' index file has been written.
    ''' </summary>
    Public Event IndexingCompleted(tbl As DataTable)
    ''' <summary>
    ''' Declared without a type, so it is Object. The resource string is a format template whose {0}
    ''' receives the local application data folder of the current user.
    ''' </summary>
    Private Property ConfigFolder = String.Format(My.Resources.ConfigPath, Environment.GetFolderPath(Environment.SpecialFolder.LocalApplicationData))
    ''' <summary>
    ''' Only Dispose(Boolean) reads this field; when it holds a process, disposing this instance
    ''' kills that process.
    ''' </summary>
    Private WithEvents OLIndexerProcess As Process
#End Region

#Region "Structures"
    Structure Response
        Dim msg As String
        Dim proc As Process
    End Structure
#End Region

    Private Shared lastAction As Action = Nothing

#Region "IndexerProcess"

    ''' <summary>
    ''' Incremental run: the existing index file is kept and each folder is read from its stored
    ''' index date onward.
    ''' </summary>
    Public Sub IndexOLContacts()
        IndexOLContacts(False)
    End Sub

    ''' <summary>
    ''' Returns at once because the work runs fire-and-forget on the thread pool. Inside the task
    ''' the index is filled, this instance is disposed, and only then is the event raised, so
    ''' handlers see the rewritten file. Exceptions of the task are handed to IgnoreExceptions and
    ''' never reach the caller.
    ''' </summary>
    Public Sub IndexOLContacts(resetIndex As Boolean)
        Task.Factory.StartNew(
            Sub()
                FillContactsTable(resetIndex)
                Me.Dispose(True)
                RaiseEvent IndexingCompleted(NumberHelper.ReadContactsDataTable)

            End Sub).IgnoreExceptions()
    End Sub

    ''' <summary>
    ''' Rebuilds or updates the contact index file at OLNewHelper.PathContactsXml. With resetindex
    ''' the file is deleted first, so every folder is read into an empty table and no deleted-item
    ''' check runs. A failure outside the per-folder loop is logged and ends the run without writing
    ''' the file. The Outlook objects are released in every case.
    ''' </summary>
    Public Sub FillContactsTable(resetindex As Boolean)
        Dim app As Object
        Dim ns As Object
        Dim contactsOL As Object
        Try
            app = New Microsoft.Office.Interop.Outlook.Application
            ns = app.GetNamespace("MAPI")
            Using ds As New DataSet
                Try
                    ' Deleting before loading means a reset run starts with a dataset that has no
                    ' tables at all.
                    If resetindex AndAlso IO.File.Exists(OLNewHelper.PathContactsXml) Then
                        IO.File.Delete(OLNewHelper.PathContactsXml)
                    End If
                    If IO.File.Exists(OLNewHelper.PathContactsXml) Then
                        ds.ReadXml(OLNewHelper.PathContactsXml)
                    End If
                Catch ex As Exception
                    ' A file that cannot be parsed is deleted, so this run starts from an empty
                    ' table and the next run does not hit the same file again.
                    IO.File.Delete(OLNewHelper.PathContactsXml)
                End Try

                ' A missing or empty file leaves the dataset without tables. A fresh Index table
                ' is added so that table 0 below always exists.
                If ds.Tables.Count = 0 Then
                    Dim tbl As New DataTable With {.TableName = "Index"}
                    ds.Tables.Add(tbl)
                End If
                Dim tblContacts = ds.Tables(0)
                ' A loaded table is renamed to Index too, the same name GetDataTblFromRDOFolder
                ' sets, so the written XML always carries one table name.
                tblContacts.TableName = "Index"
                Dim indexWasEmpty = False
                ' Decides whether deleted items are looked for later: when the run started with no
                ' rows, there is nothing in the table to remove.
                If tblContacts.Rows.Count < 1 Then indexWasEmpty = True

                Dim cfg As New dsConfig
                ' Loads the default configuration. With dynamic folders the folder rows are then
                ' reloaded from folderPathConfigDyn, and that file is the one saved at the end.
                cfg.LoadConfig()

                'Ordnerpfade aus der Config auslesen und eintragen
                Dim dynFolders As Boolean = cfg.AppConfigValues.DynamicContactFolders
                ' Address-list entries are merged before any folder is read. Each entry replaces
                ' earlier rows that have the same EntryID.
                If cfg.AppConfigValues.IndexGAL Then
                    GetDataTBLFromGlobalAddressList(tblContacts, ns.Session)
                End If
                If dynFolders Then
                    cfg.LoadConfig(dsConfig.folderPathConfigDyn)
                    ' The dynamic folder list is reconciled against the stores of the current
                    ' session and saved at once, so the loop below reads exactly the folders found
                    ' in the current profile. The file is saved again after the loop, with the new
                    ' index dates.
                    CheckCurrentFoldersChanged(cfg, ns.Session)
                    cfg.SaveConfig(dsConfig.folderPathConfigDyn)
                End If

                With ns.Session
                    ' Each folder has its own Try, so one unreachable folder is logged and the
                    ' others are still indexed. A folder that fails keeps its old LastIndexDate
                    ' and is read from that date again next time.
                    For Each row As dsConfig.FolderConfigRow In cfg.FolderConfig.Rows
                        Try
                            'Wenn ProfileName leer ist, dann wird der Standartprofilname verwendet
                            Try
                                ' Logon is attempted only for rows that have a profile name and
                                ' whose path does not contain the text öffentliche. A failed logon
                                ' is ignored, and the folder is still looked up in the current
                                ' session.
                                If row.ProfileName.IsNotEmptyOrWhiteSpace AndAlso row.FolderPath.Contains("öffentliche") = False Then
                                    .Logon(row.ProfileName)
                                End If
                            Catch
                            End Try

                            ' The folder is found by entry ID and store ID only. The stored
                            ' FolderPath plays no part in the lookup.
                            contactsOL = .GetFolderFromID(row.EntryID, row.StoreID)

                            Try
                                ' Late-bound call: when FindPFFavoritesCopy returns a folder, that
                                ' folder is read instead. A missing member or any other error
                                ' keeps the folder found by ID.
                                Dim pstFolder = contactsOL.FindPFFavoritesCopy
                                If pstFolder IsNot Nothing Then
                                    contactsOL = pstFolder
                                End If
                            Catch ex As Exception
                            End Try


                            Try
                                ' Incremental read from the row's LastIndexDate. If reading that
                                ' date or the folder fails, the folder is read again with New
                                ' Date, whose year 1 makes GetDataTblFromRDOFolder apply no start
                                ' date, so the read is complete.
                                GetDataTblFromRDOFolder(contactsOL, tblContacts, row.LastIndexDate)
                            Catch ex As Exception
                                GetDataTblFromRDOFolder(contactsOL, tblContacts, New Date)
                            End Try

                            If Not indexWasEmpty Then
                                ' CheckDeletedItems receives the folder and the whole table. It is
                                ' skipped when the run started from an empty table.
                                CheckDeletedItems(contactsOL, tblContacts)
                            End If


                            ' Reached only when no exception escaped the read, so the next
                            ' incremental run starts from this local time.
                            row.LastIndexDate = Now
                        Catch ex As Exception
                            Logging.AddError("OL-Fill", ex, , "Bitte starten Sie MS Outlook (ggf. Neustart von MS Outlook) und fügen Sie in der Konfiguration sämtliche Ordnerpfade neu hinzu.")
                        End Try
                    Next
                End With

                ' The schema is written with the data so that column types survive the next
                ' ReadXml. Without it, loaded columns would be inferred as strings, and the
                ' exact-type check in GetDataTblFromRDOFolder would then skip values for those
                ' columns.
                ds.WriteXml(OLNewHelper.PathContactsXml, XmlWriteMode.WriteSchema)

                'Config aktualisieren
                If dynFolders Then
                    ' Saving to the same file it was loaded from keeps the new LastIndexDate
                    ' values with the dynamic folder rows rather than in the default
                    ' configuration.
                    cfg.SaveConfig(dsConfig.folderPathConfigDyn)
                Else
                    cfg.SaveConfig()
                End If

            End Using

            'Objekte freigeben
        Catch ex As Exception
            Logging.AddError("OLNew-indexer", ex)
        Finally
            ' Runs after failures as well. ReleaseComObject ignores Nothing, so variables that
            ' were never assigned are harmless here.
            ReleaseComObject(contactsOL)
            ReleaseComObject(ns)
            ReleaseComObject(app)
        End Try
    End Sub

    ''' <summary>
    ''' Merges the entries of the session's default address list into tbl. Entries without an ID, or
    ''' without both a business and a mobile number, are skipped. Every kept entry replaces all rows
    ''' with its EntryID, so repeated runs do not duplicate it. An error on one entry is logged and
    ''' the loop moves on; an error while reaching the list is logged and ends the method.
    ''' </summary>
    Public Shared Sub GetDataTBLFromGlobalAddressList(ByRef tbl As DataTable, ByRef session As Object)
        Try
            For Each adressentry In session.AddressBook.DefaultAddressList.AddressEntries
                Try
                    ' CStr turns a Nothing ID into an empty string, and that entry is then skipped
                    ' by the check below.
                    Dim ID = CStr(adressentry.EntryID)
                    'Nummern aus dem Adressbuch holen und nummern vorbereiten
                    Dim businessNumber As String = Nothing
                    ' Each number is read in its own Try, so an entry lacking one property still
                    ' contributes the other. A Nothing property throws on ToString and leaves the
                    ' variable Nothing.
                    Try
                        businessNumber = adressentry.BusinessTelephoneNumber.ToString()
                    Catch ex As Exception

                    End Try
                    Dim mobileNumber As String = Nothing
                    Try
                        mobileNumber = adressentry.MobileTelephoneNumber.ToString()
                    Catch ex As Exception

                    End Try

                    'Abbrechen, wenn keine ID und keine Festnetz- noch Mobilnummer vorhanden ist
                    If String.IsNullOrWhiteSpace(ID) OrElse (String.IsNullOrWhiteSpace(businessNumber) AndAlso String.IsNullOrWhiteSpace(mobileNumber)) Then Continue For

                    'Sämtliche Einträge mit gleicher ID löschen
                    Dim deleteRows = tbl.Select(String.Format("EntryID LIKE '{0}'", ID))
                    ' Rows that earlier runs stored for this EntryID are removed first, so the
                    ' entry appears only once after the new row is added.
                    If deleteRows.Count > 0 Then
                        For Each row In deleteRows
                            tbl.Rows.Remove(row)
                        Next
                    End If

                    ' Nummern bereinigen
                    businessNumber = NumberHelper.GetPureNumber(businessNumber)
                    ' Uses the same NumberHelper.GetPureNumber normalization that
                    ' GetDataTblFromRDOFolder applies to every field ending in Number. It runs
                    ' only after the emptiness check above.
                    mobileNumber = NumberHelper.GetPureNumber(mobileNumber)

                    'Kompletten DatasetRow abfüllen
                    Dim drReplace As DataRow = tbl.NewRow()
                    ' Assigning by name needs tbl to already have these columns. If one is
                    ' missing, the assignment throws, the entry is logged and it is left out.
                    drReplace("BusinessTelephoneNumber") = businessNumber
                    drReplace("MobileTelephoneNumber") = mobileNumber
                    ' The suffix marks address-list rows in the name, and FolderPathName GAL
                    ' records their source.
                    drReplace("Fullname") = adressentry.Name + " (Adressbuch)"
                    drReplace("FolderPathName") = "GAL"
                    drReplace("EntryID") = ID
                    ' When the business number starts with the literal prefix, the remainder is
                    ' stored as PrimaryTelephoneNumber; for a number of the prefix followed by 123
                    ' the column gets 123. Replace removes every occurrence of the prefix, not
                    ' only the leading one.
                    If Not String.IsNullOrWhiteSpace(businessNumber) AndAlso businessNumber.StartsWith("004930555010") Then drReplace("PrimaryTelephoneNumber") = businessNumber.Replace("004930555010", "")
                    tbl.Rows.Add(drReplace)
                Catch ex As Exception
                    Logging.AddError("GetDataTBLFromGlobalAddressList", ex)
                End Try
            Next

        Catch ex As Exception
            Logging.AddError("GetDataTBLFromGlobalAddressList", ex)
        End Try
    End Sub

    ''' <summary>
    ''' Brings config.FolderConfig in line with the contact folders of the current session. Folders
    ''' found in the stores are added with the current profile name and no index date. Rows whose
    ''' EntryID, StoreID and ProfileName match no current folder are removed, and this includes rows
    ''' of other profiles. Matching rows are kept untouched, so their LastIndexDate survives. An
    ''' error is logged and can leave the configuration partly updated.
    ''' </summary>
    Private Function CheckCurrentFoldersChanged(ByRef config As dsConfig, session As Object) As Boolean
        Dim oldwasnewer As Boolean
        Try
            Dim folders = New List(Of Object)
            ' Contact folders are gathered recursively by calling GetSubFoldersContactOL on each
            ' store's Parent object.
            For Each store In session.Stores
                folders.AddRange(GetSubFoldersContactOL(store.Parent))
            Next
            ' A scratch table used only for comparison; it is never attached to config.
            Dim currproffolders As New dsConfig.FolderConfigDataTable
            For Each folder In folders
                Try
                    'Exclude favorite, Recipientcache and folders with {
                    Dim exclude As New Regex("(favoriten|cache|recip|vorgeschlagen|\})")
                    If exclude.Match(folder.FolderPath.ToLower).Success = False AndAlso folder.Items.Count > 0 Then
                        Dim exists As Boolean = False
                        ' check if folder is in config
                        For Each row In currproffolders
                            If row.EntryID = folder.EntryID AndAlso row.StoreID = folder.StoreID Then
                                exists = True
                                Exit For
                            End If
                        Next
                        If exists = False Then
                            ' No index date is stored for a newly found folder.
                            currproffolders.AddFolderConfigRow(folder.FolderPath, folder.EntryID, folder.StoreID, session.CurrentProfileName, Nothing)
                        End If
                    End If
                Catch ex As Exception
                End Try
            Next

            ' add all folders of currproffolder to config which are not in config
            For Each currfolder As dsConfig.FolderConfigRow In currproffolders
                Dim existsInConfig As Boolean = False
                For Each configfolder As dsConfig.FolderConfigRow In config.FolderConfig
                    ' This match also compares ProfileName, unlike the duplicate check above, so
                    ' the same folder stored under another profile counts as absent.
                    If configfolder.EntryID = currfolder.EntryID AndAlso configfolder.StoreID = currfolder.StoreID AndAlso configfolder.ProfileName = currfolder.ProfileName Then
                        existsInConfig = True
                        Exit For
                    End If
                Next
                If existsInConfig = False Then
                    Try
                        ' Any exception while adding the row, such as a constraint violation, is
                        ' ignored and that folder is not added.
                        config.FolderConfig.AddFolderConfigRow(currfolder.FolderPath, currfolder.EntryID, currfolder.StoreID, session.CurrentProfileName, Nothing)
                        oldwasnewer = False
                    Catch ex As Exception
                    End Try
                End If

            Next
            ' delete all config folders which are not anymore in the current profile
            Dim deleteList As New List(Of dsConfig.FolderConfigRow)
            ' Rows to delete are collected first and removed afterwards, because removing rows
            ' from FolderConfig while enumerating it would break the enumeration.
            For Each configfolder As dsConfig.FolderConfigRow In config.FolderConfig
                Dim isneeded As Boolean = False
                For Each currfolder As dsConfig.FolderConfigRow In currproffolders
                    If currfolder.EntryID = configfolder.EntryID AndAlso currfolder.StoreID = configfolder.StoreID AndAlso currfolder.ProfileName = configfolder.ProfileName Then
                        isneeded = True
                        Exit For
                    End If
                Next
                If isneeded = False Then
                    deleteList.Add(configfolder)
                    oldwasnewer = False
                End If
            Next
            ' The typed Remove method takes the row out of the table rather than marking it
            ' deleted, so it is absent from the saved configuration.
            For Each delrow As dsConfig.FolderConfigRow In deleteList
                config.FolderConfig.RemoveFolderConfigRow(delrow)
            Next

            Return oldwasnewer

        Catch ex As Exception
            Logging.AddError(Me, ex)
        End Try
        Return Nothing
    End Function

    '-----------------------------------------------------------
    ' Gibt die Subfolder eines Ordners vom Typ IPM.Contact zurück
    '-----------------------------------------------------------
    Function GetSubFoldersContactOL(folder As Object) As List(Of Object)
        ' Walks the tree depth first. A subfolder is collected when its DefaultMessageClass is
        ' IPM.Contact, and every subfolder that has children is descended into whatever its class
        ' is, so contact folders below other folders are found too. The folder passed in is not
        ' itself checked. A failing subfolder is logged and skipped, and the list gathered so far
        ' is still returned.
        Dim folders As New List(Of Object)
        Try
            For Each subfolder In folder.Folders
                Try
                    If subfolder.DefaultMessageClass = "IPM.Contact" Then
                        folders.Add(subfolder)
                    End If
                    If subfolder.Folders.Count > 0 Then
                        folders.AddRange(GetSubFoldersContactOL(subfolder))
                    End If
                Catch ex As Exception
                    Logging.AddError("OlConnector-NewFolder", ex)
                End Try
            Next
        Catch ex As Exception
            Logging.AddError("OlConnector-NewFolder", ex)
        End Try
        Return folders
    End Function

    '--------------------------------------------------------------
    ' Liest alle Felder der Elemente des Ordners aus und fügt sie
    ' dem übergebenen DataTable-Objekt hinzu.
    '--------------------------------------------------------------
    Private Sub GetDataTblFromRDOFolder(folder As Object, ByRef tbl As DataTable, startDate As DateTime)
        ' Upserts one row per item of the folder into tbl, keyed by EntryID, reading the items in
        ' bulk through an Outlook Table. A column is added to tbl for each property that
        ' MapiProperties.GetContactProperties returns. Items are read newest-modified first, and a
        ' field is copied only if its value is not null, its text does not start with fax and its
        ' type equals the column type.
        tbl.TableName = "Index"
        Try
            Dim foldername As String = ""
            Try
                ' The display name is the last two path parts. Example: FolderPath
                ' \\Mailbox\Contacts\Work loses \\ to give Mailbox\Contacts\Work, the reversed
                ' parts are Work, Contacts, Mailbox, and the result is Contacts\Work. With fewer
                ' than two parts the index throws, the error is ignored, and the name stays the
                ' path without \\. If FolderPath itself fails, the name stays empty.
                foldername = (folder.FolderPath.Replace("\\", ""))
                Dim stringsplit As String() = foldername.Split("\\")
                Array.Reverse(stringsplit)
                foldername = String.Format("{1}\{0}", stringsplit(0), stringsplit(1))

            Catch ex As Exception
            End Try
            ' Added without a type, so it is a String column. It is filled from foldername, not
            ' from Outlook.
            If Not tbl.Columns.Contains("FolderPathName") Then
                tbl.Columns.Add("FolderPathName")
            End If

            ' Get the properties of field names to find in Outlook item
            Dim contactProps As MapiProperties = MapiProperties.GetContactProperties(folder)

            ' Add columns for found properties
            For Each key As String In contactProps.Keys
                ' A column that already exists keeps its type. If a column loaded from the XML has
                ' a different type, that field is skipped later by the exact-type check.
                If Not tbl.Columns.Contains(contactProps(key).FieldName) Then
                    tbl.Columns.Add(contactProps(key).FieldName, contactProps(key).FieldType)
                End If
            Next

            ' Create table
            Dim table = folder.GetTable()
            Try
                ' Only dates after the year 2000 are handed to contactProps.StartDate. The
                ' fallback New Date from the caller has year 1 and leaves it unset.
                If startDate.Year > 2000 Then
                    contactProps.StartDate = startDate
                End If
            Catch ex As Exception

            End Try

            table.Columns.Add("Fullname")

            ' The default columns of the Outlook Table are cleared, so only the property columns
            ' added next are requested.
            table.Columns.RemoveAll()

            ' Add columns to table
            For Each cp In contactProps
                Try
                    ' A field that Outlook rejects as a column is skipped silently. Reading it for
                    ' each row then fails, and the per-property Try ignores that failure.
                    table.Columns.Add(cp.Value.FieldName)
                Catch
                End Try
            Next

            ' Rows come back in descending LastModificationTime order.
            table.Sort("LastModificationTime", Microsoft.Office.Interop.Outlook.OlSortOrder.olDescending)

            While Not table.EndOfTable

                Dim oRow = table.GetNextRow()

                Try
                    ' The existing row for this EntryID is reused, so repeated runs update
                    ' contacts in place. A new row is added to tbl before its fields are set. If
                    ' the EntryID lookup fails, the whole row is skipped by the surrounding Try.
                    Dim tableContactitem As DataRow = tbl.Select(String.Format("EntryID = '{0}'", oRow("EntryID").ToString())).FirstOrDefault()
                    If tableContactitem Is Nothing Then
                        tableContactitem = tbl.NewRow()
                        tbl.Rows.Add(tableContactitem)
                    End If
                    For Each cp As KeyValuePair(Of String, MapiProperty) In contactProps
                        Try

                            Dim value = oRow.Item(cp.Value.FieldName)
                            Try
                                ' Null values, and values whose text starts with fax in any letter
                                ' case, are not copied, so the cell keeps what it held before. An
                                ' Outlook field that has been emptied therefore does not clear the
                                ' index.
                                If Not (TypeOf value Is DBNull OrElse value?.ToString.ToLower.StartsWith("fax")) Then
                                    Dim fieldName As String = cp.Value.FieldName
                                    ' A value is stored only when its runtime type is exactly the
                                    ' column's type; an Int32 in a String column, for example, is
                                    ' skipped rather than converted. Continue For moves on to the
                                    ' next property.
                                    If value Is Nothing OrElse value.GetType IsNot tbl.Columns(fieldName).DataType Then Continue For
                                    If fieldName.EndsWith("Number") Then
                                        ' The type check above runs on the raw value, before
                                        ' GetPureNumber normalizes fields whose name ends in
                                        ' Number.
                                        tableContactitem(fieldName) = NumberHelper.GetPureNumber(value)
                                    Else
                                        tableContactitem(fieldName) = value
                                    End If
                                End If
                            Catch ex As Exception
                                Logging.AddError("Indexer", ex, , "Feld: {0}".FormatWith(cp.Value.FieldName))
                            Finally
                                value = Nothing
                            End Try

                        Catch ex As Exception
                        End Try
                    Next
                    ' Every row read is stamped with this folder's display name, overwriting any
                    ' value stored earlier.
                    tableContactitem("FolderPathName") = foldername
                Catch ex As Exception
                End Try
            End While
            ' Marks all rows as unchanged. The data reaches disk only when FillContactsTable
            ' writes the XML file.
            tbl.AcceptChanges()

            'Objekte freigeben
            ReleaseComObject(table)

        Catch ex As Exception
            Logging.AddError("Rdo-GetDataFromRDOFolder", ex)
            ' The caller advances the folder's index date only for a folder read whole.
            Throw
        End Try
    End Sub

#End Region

    ''' <summary>
    ''' Looks up the default profile name on a background task limited to two seconds. It tries the
    ''' Profiles interop object first and, if that gives nothing or leaves the initial value
    ''' Outlook, then the current profile of an Outlook session. The first call retries once, and
    ''' the retry's result is returned even if it is still Outlook.
    ''' </summary>
    Public Shared Function GetProfileName(Optional retry As Boolean = False) As String

        Dim profileName As String = "Outlook"
        ' Wait(2000) only stops waiting. profileName is read afterwards in whatever state the task
        ' has left it.
        Task.Factory.StartNew(Sub()
                                  Try
                                      Dim profiles As New Interop.ProfMan.Profiles
                                      profileName = profiles.DefaultProfile.Name
                                  Catch ex As Exception

                                  End Try
                                  If profileName.IsEmptyOrWhiteSpace OrElse profileName = "Outlook" Then
                                      Dim ol As Object
                                      Dim ns As Object
                                      Try
                                          ol = New Microsoft.Office.Interop.Outlook.Application
                                          ns = ol.GetNamespace("MAPI")
                                          profileName = ns.Session.CurrentProfileName
                                      Catch ex As Exception
                                          Logging.AddError("OLNew-Profil", ex)
                                      Finally
                                          ReleaseComObject(ns)
                                          ReleaseComObject(ol)
                                      End Try
                                  End If
                              End Sub).Wait(2000)


        ' Example: if both lookups still give Outlook, the method sleeps two seconds and calls
        ' itself with retry True. Two waits and the sleep add up to at most about six seconds.
        If retry = False AndAlso (profileName.IsEmptyOrWhiteSpace OrElse profileName = "Outlook") Then
            Threading.Thread.Sleep(2000)
            Return GetProfileName(True)
        Else
            Return profileName
        End If
    End Function

    ''' <summary>
    ''' Instance overload that always lets the user choose the folder in the Outlook folder dialog.
    ''' </summary>
    Public Sub PickFolder(ByRef config As dsConfig, typ As PickfolderTyp)
        PickFolder(config, typ, False)
    End Sub

    ''' <summary>
    ''' Stores an Outlook folder in config and saves it; only the Journal and Kontakt types do
    ''' anything. With defaultFolder the profile's default contacts or journal folder is used,
    ''' otherwise the Outlook folder picker. When no folder results, nothing is saved. A contact
    ''' folder is appended unless one with the same EntryID and StoreID exists. A journal folder
    ''' replaces Journalfolder with a one-row table.
    ''' </summary>
    Public Shared Sub PickFolder(ByRef config As dsConfig, typ As PickfolderTyp, defaultFolder As Boolean)

        If typ = PickfolderTyp.Journal OrElse typ = PickfolderTyp.Kontakt Then

            'Outlook starten und Namespace erstellen
            Dim app As Object
            Dim ns As Object
            Dim contactsFolderOl As Object

            Try
                app = New Microsoft.Office.Interop.Outlook.Application
                ns = app.GetNamespace("MAPI")
                'Ordner auswählen
                If defaultFolder Then
                    If typ = PickfolderTyp.Kontakt Then
                        contactsFolderOl = ns.Session.GetDefaultFolder(Microsoft.Office.Interop.Outlook.OlDefaultFolders.olFolderContacts)
                    ElseIf typ = PickfolderTyp.Journal Then
                        contactsFolderOl = ns.Session.GetDefaultFolder(Microsoft.Office.Interop.Outlook.OlDefaultFolders.olFolderJournal)
                    End If
                Else
                    contactsFolderOl = ns.Session.PickFolder()
                End If

                If contactsFolderOl IsNot Nothing Then
                    'In config speichern
                    Dim row As dsConfig.FolderConfigRow
                    Select Case typ
                        Case PickfolderTyp.Kontakt
                            row = config.FolderConfig.NewFolderConfigRow
                            row.EntryID = contactsFolderOl.EntryID
                            row.StoreID = contactsFolderOl.StoreID
                            row.ProfileName = ns.Session.CurrentProfileName
                            row.FolderPath = contactsFolderOl.FolderPath
                            Dim alreadyadded As Boolean = False
                            For Each configFolder As dsConfig.FolderConfigRow In config.FolderConfig
                                ' The duplicate check ignores ProfileName, so the same folder
                                ' cannot be added a second time under another profile.
                                If configFolder.EntryID = contactsFolderOl.EntryID AndAlso
                                    configFolder.StoreID = contactsFolderOl.StoreID Then
                                    alreadyadded = True
                                End If
                            Next
                            If alreadyadded = False Then
                                config.FolderConfig.Rows.Add(row)
                                config.FolderConfig.AcceptChanges()
                            Else
                                MsgBox(My.Resources.LanguageStrings.FrmMain_ContactFolderAlreadyAdded, MsgBoxStyle.Information)
                                ' Returning skips SaveConfig, but the Finally block still releases
                                ' the COM objects.
                                Return
                            End If
                        Case PickfolderTyp.Journal
                            Dim journalfolder = New dsConfig.FolderConfigDataTable
                            row = journalfolder.NewFolderConfigRow
                            row.EntryID = contactsFolderOl.EntryID
                            row.StoreID = contactsFolderOl.StoreID
                            row.FolderPath = contactsFolderOl.FolderPath
                            row.ProfileName = ns.Session.CurrentProfileName
                            journalfolder.Rows.Add(row)
                            ' A new table is assigned each time, so only one journal folder is
                            ' ever kept and any earlier choice is replaced.
                            config.AppConfigValues.Journalfolder = journalfolder
                    End Select
                    config.SaveConfig()
                End If

            Catch ex As ConstraintException
                ' A ConstraintException raised while the row is stored is treated like a
                ' duplicate: the message is shown and nothing is logged.
                MsgBox(My.Resources.LanguageStrings.FrmMain_ContactFolderAlreadyAdded, MsgBoxStyle.Information)
            Catch ex As Exception
                Logging.AddError("OlConnector-NewFolder", ex)
            Finally
                ReleaseComObject(contactsFolderOl)
                ReleaseComObject(ns)
                ReleaseComObject(app)
            End Try
        End If
    End Sub
#Region "Create Item Dialog"

    ''' <summary>
    ''' Creates an Outlook contact from itemsettings in the first configured contact folder. It then
    ''' saves the contact, maps its EntryID to the application's contact ID through
    ''' OLNewHelper.SetContactID, and opens it for editing.
    ''' </summary>
    Public Shared Sub CreateContact(itemsettings As IWorkerItem.Settings)

        Dim config As New dsConfig
        config.LoadConfig()
        'Funktioniert nicht mit mehreren dynamischen Kontaktordnern, da bisher nur der Ordnerpfad des (ersten) DefaultKontaktordners gespeichert wird
        If config.AppConfigValues.DynamicContactFolders Then
            MsgBox("Diese Funktion wird mit dynamischen Kontakte-Ordnern derzeit nicht unterstützt! Bitte wenden Sie sich an Ihren Administrator.", vbInformation, "TordeZa")
        Else


            'Outlook starten und Namespace erstellen
            Dim app As Object
            Dim ns As Object
            Dim contactsFolderOl As Object
            Dim newcontact As Object
            Try

                app = New Microsoft.Office.Interop.Outlook.Application
                ns = app.GetNamespace("MAPI")
                'Kontakteordner holen
                Dim entryID = Common.Config.FolderConfig.Item(0).EntryID

                Try
                    ' The folder is resolved by up to three lookups in turn, each failure
                    ' swallowed. The first uses the entry ID of the first row of Common.Config.
                    ' The second uses the RDO session with the entry and store ID of the first row
                    ' of the freshly loaded config. The third uses that row's FolderPath. If all
                    ' three fail, no contact is created.
                    contactsFolderOl = ns.Session.GetFolderFromID(Common.Config.FolderConfig.Item(0).EntryID)
                Catch
                End Try

                Dim foldercfgrow As dsConfig.FolderConfigRow

                Try
                    foldercfgrow = config.FolderConfig.FirstOrDefault
                Catch
                End Try



                If contactsFolderOl Is Nothing Then
                    Try
                        contactsFolderOl = ns.Session.GetRDOSession().GetFolderFromID(foldercfgrow.EntryID, foldercfgrow.StoreID)
                    Catch ex As Exception
                    End Try

                End If

                If contactsFolderOl Is Nothing Then
                    Try
                        contactsFolderOl = ns.Session.GetFolderFromPath(foldercfgrow.FolderPath)
                    Catch ex As Exception

                    End Try

                End If

                If contactsFolderOl IsNot Nothing Then
                    'Neues Kontaktobjekt erstellen
                    newcontact = contactsFolderOl.Items.Add
                    With newcontact
                        ' Without a web search address, only the business number is set from
                        ' PhoneNumber. With one, a contact whose CompanyName is empty fills the
                        ' home fields, and any other contact fills the business fields.
                        If itemsettings.WebSearchAdress.IsNotEmptyOrWhiteSpace = False Then
                            .BusinessTelephoneNumber = itemsettings.PhoneNumber
                        Else
                            If itemsettings.Contact.CompanyName = "" Then
                                ' Home numbers are formatted from the text area - number, while
                                ' business numbers below are formatted from area number, before
                                ' Format_Nr is applied.
                                .HomeTelephoneNumber = NumberHelper.Format_Nr("{0} - {1}".FormatWith(itemsettings.Contact.AreaCode,
                                                                             itemsettings.Contact.TelephoneNumber), False)
                                ' Is Nothing and = are evaluated left to right, so this reads as
                                ' Contact IsNot Nothing.
                                If itemsettings.Contact Is Nothing = False Then
                                    .SelectedMailingAddress = Microsoft.Office.Interop.Outlook.OlMailingAddress.olHome
                                    .HomeFaxNumber = itemsettings.Contact.FAX
                                    .HomeAddressCity = itemsettings.Contact.City
                                    .HomeAddressPostalCode = itemsettings.Contact.PostalCode
                                    .HomeAddressStreet = String.Format("{0} {1}", itemsettings.Contact.Street, itemsettings.Contact.HouseNumber)
                                    .CompanyName = itemsettings.Contact.CompanyName
                                    .FullName = itemsettings.Contact.FullName
                                    .Email1Address = itemsettings.Contact.EmailAddress
                                    .WebPage = itemsettings.Contact.Url
                                End If
                            Else
                                .BusinessTelephoneNumber = NumberHelper.Format_Nr("{0} {1}".FormatWith(itemsettings.Contact.AreaCode,
                                                                             itemsettings.Contact.TelephoneNumber), False)
                                If itemsettings.Contact IsNot Nothing Then
                                    .SelectedMailingAddress = Microsoft.Office.Interop.Outlook.OlMailingAddress.olBusiness
                                    .BusinessFaxNumber = itemsettings.Contact.FAX
                                    .BusinessAddressCity = itemsettings.Contact.City
                                    .BusinessAddressPostalCode = itemsettings.Contact.PostalCode
                                    .BusinessAddressStreet = String.Format("{0} {1}", itemsettings.Contact.Street, itemsettings.Contact.HouseNumber)
                                    .CompanyName = itemsettings.Contact.CompanyName
                                    .FullName = itemsettings.Contact.FullName
                                    .Email1Address = itemsettings.Contact.EmailAddress
                                    .WebPage = itemsettings.Contact.Url
                                End If
                            End If
                        End If
                        .FirstName = itemsettings.Contact.Firstname
                        .LastName = itemsettings.Contact.Lastname
                        ' Applies only when neither branch above chose the home or business
                        ' mailing address, as in the plain phone-number case; then the fax goes
                        ' into the business fax field.
                        If .SelectedMailingAddress <> Microsoft.Office.Interop.Outlook.OlMailingAddress.olBusiness AndAlso .SelectedMailingAddress <> Microsoft.Office.Interop.Outlook.OlMailingAddress.olHome Then
                            .BusinessFaxNumber = itemsettings.Contact.FAX
                        End If
                        If itemsettings.WebSearchAdress.IsNotEmptyOrWhiteSpace Then
                            ' The web search text, built from a resource format with a line break
                            ' and the address, is appended to any existing body.
                            .Body += My.Resources.LanguageStrings.OlWorkerItem_GoYellow.FormatWith(vbNewLine, itemsettings.WebSearchAdress)
                        End If

                        ' FileAs prefers CompanyAndFullName and falls back to FullName when that
                        ' value is blank.
                        If String.IsNullOrWhiteSpace(.CompanyAndFullName) Then
                            .FileAs = .FullName
                        Else
                            .FileAs = .CompanyAndFullName
                        End If
                        ' Saving must come before SetContactID, because a new Outlook item gets
                        ' its EntryID only when it is saved.
                        .Save()
                        'ID in RDO setzen
                        OLNewHelper.SetContactID(CLng(itemsettings.Contact.ContactID), newcontact.EntryID.ToString)
                        'Dialog öffnen
                        .Display()
                    End With
                End If

            Catch ex As Exception
                Logging.AddError("OLNew-CreateContact", ex)
            Finally

                ReleaseComObject(newcontact)
                ReleaseComObject(contactsFolderOl)
                ReleaseComObject(ns)
                ReleaseComObject(app)
            End Try
            itemsettings.Contact.Created = True
        End If
    End Sub

    ''' <summary>
    ''' Creates a journal entry for a call, in the configured journal folder or else the default
    ''' journal folder. It fills the entry from journalIn and itemsettings, links contacts, saves
    ''' it, and maps journalIn.JournalID to its EntryID. When the folder's default class contains
    ''' bcm.businessnote, the item becomes a phone log with parent and start-time user properties.
    ''' On any failure, the partly filled journal is displayed so it can be finished by hand.
    ''' </summary>
    Public Sub CreateJournal(itemsettings As IWorkerItem.Settings, ByRef journalIn As Helper.JournalItem, contact As ContactItem)
        Dim app As Object
        Dim ns As Object
        Dim journalFolderOl As Object
        Dim newjournal As Object
        Dim shownJournal As Object
        Try
            app = New Microsoft.Office.Interop.Outlook.Application
            ns = app.GetNamespace("MAPI")

            Dim config As New dsConfig
            config.LoadConfig()

            'Ordner für Journale aus der Config auslesen
            Dim journalFolderRow As dsConfig.FolderConfigRow
            Try
                ' Either FirstOrDefault can yield Nothing. The resulting exception is swallowed
                ' and the row stays Nothing, so the ID lookup below fails as well and the default
                ' folder is used.
                journalFolderRow = CType(config.AppConfig.FirstOrDefault.Journalfolder, dsConfig.FolderConfigDataTable).FirstOrDefault
            Catch ex As Exception
            End Try

            Try
                journalFolderOl = ns.Session.GetFolderFromID(journalFolderRow.EntryID, journalFolderRow.StoreID)
            Catch

            End Try

            If journalFolderOl Is Nothing Then
                Try
                    journalFolderOl = ns.Session.GetDefaultFolder(Microsoft.Office.Interop.Outlook.OlDefaultFolders.olFolderJournal)
                Catch ex As Exception
                End Try
            End If

            Dim appendcategories As Boolean = False
            Dim isphonelog As Boolean = False

            ' If no folder was found, this access throws and the whole call goes to the outer
            ' handler before any journal exists.
            newjournal = journalFolderOl.Items.Add

            If (config.AppConfig.FirstOrDefault.AddCategoriesFromContactToJournal) Then
                appendcategories = True
            End If
            If journalFolderOl.DefaultMessageClass.ToLower.Contains("bcm.businessnote") Then
                isphonelog = True
            End If

            With newjournal
                'Standartfelder des Journals ausfüllen
                .Subject = journalIn.Subject
                .Start = itemsettings.CallStart
                .Companies = journalIn.Companies
                .Categories = journalIn.Categories
                ' Duration is set only when given. A value that Outlook rejects is logged, and the
                ' journal is still created.
                If Not String.IsNullOrWhiteSpace(journalIn.Duration) Then
                    Try
                        .Duration = journalIn.Duration
                    Catch ex As Exception
                        Logging.AddError("OLNew-CreateJournal", ex)
                    End Try

                End If

                ' Resolves an entry ID and adds it once to the journal's Links; inside the With
                ' block, .Links and .UserProperties refer to newjournal. It then copies the item's
                ' companies to the journal, and its categories when enabled. Both copies cast the
                ' item to a contact, so another item type is still linked but fails there and is
                ' logged. For phone logs, the last linked item sets Parent Entity EntryID.
                Dim addlink = Sub(entryID As String)
                                  Dim item As Object
                                  Dim linkalreadyexists As Boolean
                                  Try
                                      If entryID.IsEmptyOrWhiteSpace Then Return
                                      item = ns.Session.GetItemFromID(entryID)
                                      linkalreadyexists = False
                                      Try
                                          For Each link In .Links
                                              If link.entryid = item.EntryID Then linkalreadyexists = True
                                          Next
                                          If linkalreadyexists = False Then
                                              .Links.Add(item)
                                          End If
                                      Catch ex As Exception
                                      End Try
                                      OLNewHelper.AddContactCompaniesToJournal(CType(item, Microsoft.Office.Interop.Outlook.ContactItem), newjournal)
                                      If appendcategories = True Then
                                          OLNewHelper.AddContactCategoriesToJournal(CType(item, Microsoft.Office.Interop.Outlook.ContactItem), newjournal)
                                      End If
                                      If isphonelog Then
                                          If .UserProperties("Parent Entity EntryID") Is Nothing Then
                                              Dim prop = .UserProperties.Add("Parent Entity EntryID", Microsoft.Office.Interop.Outlook.OlUserPropertyType.olText, False, False)
                                              prop.Value = item.EntryID
                                          Else
                                              .UserProperties("Parent Entity EntryID").Value = item.EntryID
                                          End If
                                          ' Startzeit and StartDate are only updated when the item
                                          ' already has such a property; they are never created
                                          ' here.
                                          If .UserProperties.Find("Startzeit") IsNot Nothing Then
                                              .UserProperties("Startzeit").Value = .Start
                                          End If
                                          If .UserProperties.Find("StartDate") IsNot Nothing Then
                                              .UserProperties("StartDate").Value = .Start
                                          End If
                                      End If
                                  Catch ex As Exception

                                      Logging.AddError("OLNew-Journal-AddLink", ex)
                                  End Try
                              End Sub
                ' Links come first from journalIn.LinkList and then from itemsettings.Contacts.
                ' The single contact argument is used only when Contacts is Nothing.
                For Each itemid In journalIn.LinkList
                    addlink(itemid)
                Next
                If itemsettings.Contacts IsNot Nothing Then
                    For Each citem In itemsettings.Contacts
                        If citem IsNot Nothing AndAlso Not String.IsNullOrWhiteSpace(citem.EntryID) Then
                            addlink(citem.EntryID)
                        End If
                    Next
                Else
                    If contact IsNot Nothing Then
                        addlink(contact.EntryID)
                    End If
                End If
                If isphonelog Then
                    ' Turns the saved item into a phone log item with that message class and type.
                    .MessageClass = "IPM.Activity.BCM.PhoneLog"
                    .Type = "Phone Log"
                End If
                Try
                    ' The third argument also asks Outlook to add each property to the folder's
                    ' fields. If any of the four calls fails, all four are added again without
                    ' that argument.
                    .UserProperties.Add("Internal", Microsoft.Office.Interop.Outlook.OlUserPropertyType.olYesNo, True).Value = itemsettings.Intern
                    .UserProperties.Add("Outgoing", Microsoft.Office.Interop.Outlook.OlUserPropertyType.olYesNo, True).Value = itemsettings.Out
                    .UserProperties.Add("Number", Microsoft.Office.Interop.Outlook.OlUserPropertyType.olText, True).Value = itemsettings.PhoneNumber
                    .UserProperties.Add("User", Microsoft.Office.Interop.Outlook.OlUserPropertyType.olText, True).Value = Helper.GetUserName
                Catch ex As Exception
                    Logging.AddError("OLNew-Journal-UserProps", ex)
                    Try
                        .UserProperties.Add("Internal", Microsoft.Office.Interop.Outlook.OlUserPropertyType.olYesNo).Value = itemsettings.Intern
                        .UserProperties.Add("Outgoing", Microsoft.Office.Interop.Outlook.OlUserPropertyType.olYesNo).Value = itemsettings.Out
                        .UserProperties.Add("Number", Microsoft.Office.Interop.Outlook.OlUserPropertyType.olText).Value = itemsettings.PhoneNumber
                        .UserProperties.Add("User", Microsoft.Office.Interop.Outlook.OlUserPropertyType.olText).Value = Helper.GetUserName
                    Catch ex2 As Exception
                        Logging.AddError("OLNew-Journal-UserProps", ex2)
                    End Try
                End Try

                .Save()

                'OL-Journal anzeigen, falls Config es erfordert
                If frmMain.Config.AppConfigValues.JournalOpen Then
                    ' The saved journal is fetched again by EntryID, its timer started and the
                    ' item shown, and only when the main form's configuration asks for it.
                    shownJournal = ns.Session.GetItemFromID(.EntryID)
                    shownJournal.StartTimer()
                    shownJournal.Display()
                End If
                'ID in RDO setzen
                OLNewHelper.SetJournalID(CLng(journalIn.JournalID), newjournal.EntryID.ToString)

            End With

        Catch ex As Exception
            Logging.AddError("OLNew-Journal", ex)
            Try
                ' Shows whatever journal exists so the user can complete it. Errors while showing
                ' it are ignored.
                If newjournal IsNot Nothing Then newjournal.Display()
            Catch ex2 As Exception

            End Try
        Finally
            ReleaseComObject(newjournal)
            ReleaseComObject(shownJournal)
            ReleaseComObject(journalFolderOl)
            ReleaseComObject(ns)
            ReleaseComObject(app)
        End Try
    End Sub

    ''' <summary>
    ''' Erstellt ein Task im Kalender
    ''' </summary>
    Public Sub CreateTask(itemsettings As IWorkerItem.Settings, Optional diplayAfterCreation As Boolean = False)
        ' With the Elledex executable present, the call is handed to it as a command line and no
        ' Outlook task is made. Otherwise an Outlook task is created in the default task folder,
        ' linked to the contacts and shown on request.
        Dim app As Object
        Dim ns As Object
        Dim tasksFolderOl As Object
        Dim newtask As Object
        Dim shownTask As Object
        Try
            ' Subject and direction are chosen first because both the command line and the Outlook
            ' task use them.
            Dim oiPath As String = OLNewHelper.GetElledexEXEPath()
            Dim subject As String = String.Empty
            Dim intOut As String = String.Empty
            Dim inserttime As DateTime
            Try
                ' A CallStart that cannot be read falls back to the current time.
                inserttime = itemsettings.CallStart
            Catch ex As Exception
                inserttime = Date.Now
            End Try

            If itemsettings.Out Then
                subject = "Ausgehender_Anruf - TordeZa"
                intOut = "out"
            Else
                subject = "Eingehender_Anruf_-_TordeZa"
                intOut = "in"
            End If
            If oiPath IsNot Nothing AndAlso System.IO.File.Exists(oiPath) Then
                Dim vorname As String = itemsettings.Contact.Firstname
                Dim nachname As String = itemsettings.Contact.Lastname
                Dim firma As String = itemsettings.Contact.CompanyName
                Dim intcallid As String = itemsettings.IntCallID
                Dim oiContactID As String = itemsettings.Contact.OIContactID
                Dim numberc As String = itemsettings.PhoneNumber
                ' Example: an incoming call whose contact ID is 42 ends with /entrydirection:in
                ' and /contactid:"42". Every value is quoted by QuoteArgumentValue, and the three
                ' date switches carry the same time text.
                Dim safs As String = String.Format("/safs /entrytype:call /entrydirection:{0} /subject:{1} /entrydate:{2} /entrysenton:{2} /entryrecievedate:{2}", intOut, QuoteArgumentValue(subject), QuoteArgumentValue(inserttime.ToString))
                ' With a contact ID, only that ID is passed. Otherwise first name, last name,
                ' company and phone number identify the contact.
                If oiContactID IsNot Nothing AndAlso Not String.IsNullOrWhiteSpace(oiContactID) Then
                    safs += String.Format(" /contactid:{0}", QuoteArgumentValue(oiContactID))
                Else
                    safs += String.Format(" /firstname:{0} /lastname:{1} /companyname:{2} /phonenumber:{3}", QuoteArgumentValue(vorname), QuoteArgumentValue(nachname), QuoteArgumentValue(firma), QuoteArgumentValue(numberc))
                End If
                ' Started without waiting. No Outlook object is created in this branch, so the
                ' Finally block has nothing to release.
                Process.Start(oiPath, safs)
            Else
                Try
                    app = New Microsoft.Office.Interop.Outlook.Application
                    ns = app.GetNamespace("MAPI")

                    ' The task goes into the profile's default task folder, with the call start as
                    ' its due date.
                    tasksFolderOl = ns.Session.GetDefaultFolder(Microsoft.Office.Interop.Outlook.OlDefaultFolders.olFolderTasks)
                    newtask = tasksFolderOl.Items.Add
                    With newtask
                        'Standartfelder des Tasks ausfüllen
                        .Subject = subject
                        .DueDate = inserttime
                        Dim vorname As String = itemsettings.Contact.Firstname
                        Dim nachname As String = itemsettings.Contact.Lastname
                        Dim firma As String = itemsettings.Contact.CompanyName
                        Dim numberc As String = itemsettings.PhoneNumber
                        ' Placeholder {0} is the line break; the body lists first name, last name,
                        ' company and the callback number.
                        .Body = String.Format("Vorname: {1}{0}Nachname: {2}{0}Firma: {3}{0}{0}Rückrufnummer: {4}", vbNewLine, vorname, nachname, firma, numberc)
                        ' Unlike the journal version, this adds each entry ID once as a link and
                        ' copies nothing from the contact. An empty ID is ignored.
                        Dim addlink = Sub(entrID As String)
                                          Dim item As Object
                                          Dim linkalreadyexists As Boolean
                                          If entrID.IsEmptyOrWhiteSpace Then Return
                                          Try
                                              item = ns.Session.GetItemFromID(entrID)
                                              linkalreadyexists = False
                                              For Each link In .Links
                                                  If link.entryid = item.EntryID Then linkalreadyexists = True
                                              Next
                                              If linkalreadyexists = False Then
                                                  .Links.Add(item)
                                              End If
                                          Catch ex As Exception
                                              Logging.AddError("OLNew-Task-AddLink", ex)
                                          End Try
                                      End Sub
                        If itemsettings.Contacts IsNot Nothing Then
                            For Each citem In itemsettings.Contacts
                                If citem IsNot Nothing AndAlso Not String.IsNullOrWhiteSpace(citem.EntryID) Then
                                    addlink(citem.EntryID)
                                End If
                            Next
                        Else
                            If itemsettings.Contact IsNot Nothing Then
                                addlink(itemsettings.Contact.EntryID)
                            End If
                        End If
                        .Save()
                        If diplayAfterCreation Then
                            app = New Microsoft.Office.Interop.Outlook.Application
                            ns = app.GetNamespace("MAPI")
                            ' The saved task is read again by EntryID and displayed. Save has to
                            ' come first, because a new item has no EntryID until it is saved.
                            shownTask = ns.Session.GetItemFromID(.EntryID)
                            shownTask.Display()
                        End If
                        'ID in RDO setzen
                        OLNewHelper.SetTaskID(CLng(itemsettings.IntCallID), newtask.EntryID.ToString)
                    End With
                Catch ex As Exception
                    Logging.AddError("OLNew-Task", ex)
                    Try
                        If newtask IsNot Nothing Then newtask.Display()
                    Catch ex2 As Exception

                    End Try
                End Try
            End If
        Catch ex As Exception
            Logging.AddError("OLNew-Task", ex)
        Finally
            ' This single Finally serves both branches; references that were never set are Nothing
            ' and are ignored.
            ReleaseComObject(newtask)
            ReleaseComObject(shownTask)
            ReleaseComObject(tasksFolderOl)
            ReleaseComObject(ns)
            ReleaseComObject(app)
        End Try
    End Sub

    Public Sub CreateOITask(itemsettings As IWorkerItem.Settings)
        Dim oiPath As String = OLNewHelper.GetElledexEXEPath()
        ' Nothing is created when Elledex is installed but its executable path is unknown.
        If Helper.IsElledexInstalled() AndAlso oiPath Is Nothing Then Return
        ' In every other case CreateTask chooses between the executable and Outlook by itself and
        ' never displays the Outlook task.
        CreateTask(itemsettings)
    End Sub

    ''' <summary>
    ''' Updates the duration of a journal created earlier, finding its entry ID through
    ''' OLNewHelper.GetJournalEntryID. A missing ID or duration returns before Outlook is started. A
    ''' JournalID that is not numeric makes CLng throw, and that is logged.
    ''' </summary>
    Public Sub SetJournalDuration(journal As Helper.JournalItem)

        Dim app As Object
        Dim ns As Object

        Try

            If String.IsNullOrWhiteSpace(journal.JournalID) OrElse String.IsNullOrWhiteSpace(journal.Duration) Then
                Return
            End If

            Dim entryid = OLNewHelper.GetJournalEntryID(CLng(journal.JournalID))

            ' Outlook is started only when a mapped entry ID exists.
            If entryid IsNot Nothing Then
                app = New Microsoft.Office.Interop.Outlook.Application
                ns = app.GetNamespace("MAPI")
                Dim ol = ns.Session.GetItemFromID(entryid)
                ol.Duration = journal.Duration()
                ol.Save()
            End If

        Catch ex As Exception
            Logging.AddError("OLNew-JournalSetDuration", ex)
        Finally
            ReleaseComObject(ns)
            ReleaseComObject(app)
        End Try

    End Sub
#End Region

#Region "Other Outlook Actions"

    ''' <summary>
    ''' Opens a new draft in the Drafts folder for the user to review; nothing is sent. The account
    ''' whose UserName equals the current user's name is chosen, otherwise Outlook's default account
    ''' stays. The body is assigned while the format is HTML, and the requested Bodyformat is
    ''' applied afterwards.
    ''' </summary>
    Public Sub CreateMail(Body As String, Subject As String, Sendto As String, Optional Bodyformat As Integer = 2)
        Dim app As Object
        Dim ns As Object
        Try
            app = New Microsoft.Office.Interop.Outlook.Application
            ns = app.GetNamespace("MAPI")
            Dim oMsg As Microsoft.Office.Interop.Outlook.MailItem
            oMsg = ns.Session.GetDefaultFolder(Microsoft.Office.Interop.Outlook.OlDefaultFolders.olFolderDrafts).Items.Add
            With oMsg
                Try
                    For Each accnt In ns.Session.Accounts
                        Try
                            ' Errors on a single account, or on the account list as a whole, are
                            ' ignored and leave the account unset.
                            If accnt.UserName = ns.Session.CurrentUser.Name Then
                                .Account = accnt
                                Exit For
                            End If
                        Catch
                        End Try
                    Next
                Catch
                End Try
                Try
                    .BodyFormat = Microsoft.Office.Interop.Outlook.OlBodyFormat.olFormatHTML
                Catch ex As Exception
                    Logging.AddError("OlConnector", ex)
                End Try
                .Subject = Subject
                .InternetCodepage = 65001

                .HTMLBody = Body

                .To = Sendto
                .BodyFormat = Bodyformat
                .Display()
            End With
        Catch ex As Exception
            Logging.AddError("OLNew-Profil", ex)
        Finally
            ReleaseComObject(ns)
            ReleaseComObject(app)
        End Try
    End Sub

    ''' <summary>
    ''' Deletes the journal mapped from JournalID only if its subject and start still equal the
    ''' given values; any other item under that entry ID is left alone. Outlook is started before
    ''' the empty-ID check, and the early Return still runs the Finally release.
    ''' </summary>
    Public Sub DeleteJournal(JournalID As String, Start As DateTime, Subject As String)
        Dim app As Object
        Dim ns As Object
        Dim ol As Object
        Try
            app = New Microsoft.Office.Interop.Outlook.Application
            ns = app.GetNamespace("MAPI")
            If String.IsNullOrWhiteSpace(JournalID) Then
                Return
            End If
            Dim entryid = OLNewHelper.GetJournalEntryID(CLng(JournalID))
            If entryid IsNot Nothing Then
                ol = ns.Session.GetItemFromID(entryid)
                If ol.Subject = Subject AndAlso ol.start = Start Then
                    ol.Delete()
                End If
            End If
        Catch ex As Exception
            Logging.AddError("OLNew-Profil", ex)
        Finally
            ReleaseComObject(ol)
            ReleaseComObject(ns)
            ReleaseComObject(app)
        End Try
    End Sub

    ''' <summary>
    ''' Opens any item by entry ID. folderEid is passed to GetItemFromID as the store entry ID. A
    ''' failed lookup is logged.
    ''' </summary>
    Public Sub OpenByEntryID(entryid As String, Optional folderEid As String = Nothing)
        Dim app As Object
        Dim ns As Object
        Dim ol As Object
        Try
            app = New Microsoft.Office.Interop.Outlook.Application
            ns = app.GetNamespace("MAPI")
            ol = ns.Session.GetItemFromID(entryid, folderEid)
            ol?.Display()
        Catch ex As Exception
            Logging.AddError("OLNew", ex)
        Finally
            ReleaseComObject(ns)
            ReleaseComObject(app)
        End Try
    End Sub

    ''' <summary>
    ''' Returns the item cast to ContactItem, or Nothing after logging when the lookup fails or the
    ''' item is not a contact. The Finally block releases the namespace and application, but not the
    ''' returned item.
    ''' </summary>
    Public Shared Function GetContactByEntryID(entryid As String, Optional folderEid As String = Nothing) As Microsoft.Office.Interop.Outlook.ContactItem
        Dim app As Object
        Dim ns As Object
        Dim item As Object
        Try
            app = New Microsoft.Office.Interop.Outlook.Application
            ns = app.GetNamespace("MAPI")
            item = ns.Session.GetItemFromID(entryid, folderEid)
            Return CType(item, Microsoft.Office.Interop.Outlook.ContactItem)
        Catch ex As Exception
            Logging.AddError("OLNew", ex)
        Finally
            ReleaseComObject(ns)
            ReleaseComObject(app)
        End Try
        Return Nothing
    End Function

    ''' <summary>
    ''' A journalID that is not numeric makes CLng throw, and that is logged. An empty mapped entry
    ''' ID opens nothing.
    ''' </summary>
    Public Sub OpenByJournalID(journalID As String)
        Dim app As Object
        Dim ns As Object
        Dim ol As Object
        Try
            app = New Microsoft.Office.Interop.Outlook.Application
            ns = app.GetNamespace("MAPI")
            Dim journEID = OLNewHelper.GetJournalEntryID(CLng(journalID))
            If journEID.IsNotEmptyOrWhiteSpace Then
                ol = ns.Session.GetItemFromID(journEID)
                ol?.Display()
            End If
        Catch ex As Exception
            Logging.AddError("OLNew-Profil", ex)
        Finally
            ReleaseComObject(ns)
            ReleaseComObject(app)
        End Try
    End Sub

    ''' <summary>
    ''' Resolves what to open in order: the entry ID mapped from contactID, or else eid. Then, if
    ''' oiContactID is given and the executable exists, the contact opens there and Outlook is not
    ''' started. Otherwise the resolved entry ID is opened in Outlook.
    ''' </summary>
    Public Sub OpenByContactID(contactID As String, Optional eid As String = Nothing, Optional oiContactID As String = Nothing)
        Dim app As Object
        Dim ns As Object
        Dim ol As Object
        Try
            Dim contEID As String = Nothing
            If Not String.IsNullOrWhiteSpace(contactID) Then contEID = OLNewHelper.GetContactEntryID(CLng(contactID))
            ' An empty or missing mapping falls back to the eid supplied by the caller.
            If contEID Is Nothing OrElse String.IsNullOrWhiteSpace(contEID) Then contEID = eid
            Dim OIPath As String = OLNewHelper.GetElledexEXEPath()
            ' Returns without opening anything when Elledex is installed but its executable path
            ' is unknown.
            If Helper.IsElledexInstalled() AndAlso OIPath Is Nothing Then Return
            ' An error while starting the executable is ignored, and the Outlook path below is
            ' tried instead.
            Try
                ' A Elledex contact ID opens the contact in Elledex, and the Outlook item is
                ' then not opened.
                If oiContactID IsNot Nothing AndAlso Not String.IsNullOrWhiteSpace(oiContactID) AndAlso System.IO.File.Exists(OIPath) Then
                    Dim safs As String = String.Format("/scf /contactid:{0}", QuoteArgumentValue(oiContactID))
                    Process.Start(OIPath, safs)
                    Return
                End If
            Catch ex As Exception

            End Try
            If contEID IsNot Nothing Then
                app = New Microsoft.Office.Interop.Outlook.Application
                ns = app.GetNamespace("MAPI")
                ol = ns.Session.GetItemFromID(contEID)
                ol?.Display()
            End If
        Catch ex As Exception
            Logging.AddError("OLNew-Profil", ex)
        Finally
            ReleaseComObject(ns)
            ReleaseComObject(app)
        End Try
    End Sub

    ''' <summary>
    ''' Empty strings for the other two IDs leave oiContactID as the only identifier given.
    ''' </summary>
    Public Sub OpenByOIContactID(oiContactID As String)
        OpenByContactID("", "", oiContactID)
    End Sub


    ''' <summary>
    ''' Same pattern as OpenByJournalID, using the task mapping. A taskID that is not numeric is
    ''' logged through the CLng exception.
    ''' </summary>
    Public Sub OpenByTaskID(taskID As String)
        Dim app As Object
        Dim ns As Object
        Dim ol As Object
        Try
            app = New Microsoft.Office.Interop.Outlook.Application
            ns = app.GetNamespace("MAPI")
            Dim taskeid = OLNewHelper.GetTaskEntryID(CLng(taskID))
            If taskeid.IsNotEmptyOrWhiteSpace Then
                ol = ns.Session.GetItemFromID(taskeid)
                ol?.Display()
            End If
        Catch ex As Exception
            Logging.AddError("OLNew-Profil", ex)
        Finally
            ReleaseComObject(ns)
            ReleaseComObject(app)
        End Try

    End Sub
#End Region

#Region "Dispose"
    ''' <summary>
    ''' The public Dispose goes through Dispose(True).
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        Dispose(True)
    End Sub

    ''' <summary>
    ''' Stops and releases the indexer process if one is held. An error from Kill, such as on a
    ''' process that has already exited, is ignored; the Process is then disposed and the field
    ''' cleared, so a second call does nothing. Any other error is swallowed, and SuppressFinalize
    ''' runs in every case.
    ''' </summary>
    Protected Overridable Sub Dispose(disposing As Boolean)
        Try
            If disposing Then
                If OLIndexerProcess IsNot Nothing Then
                    Try
                        OLIndexerProcess.Kill()
                    Catch ex As Exception
                    End Try

                    OLIndexerProcess.Dispose()
                    OLIndexerProcess = Nothing
                End If
            End If
        Catch ex As Exception

        End Try
        GC.SuppressFinalize(Me)
    End Sub

#End Region

    ''' <summary>
    ''' Quotes one value so it is read back as a single command-line argument under the usual
    ''' Windows parsing rules. Backslashes are only counted until the next character is known.
    ''' Before a double quote they are doubled and one extra escapes the quote; before other
    ''' characters they are written unchanged; trailing ones are doubled. Nothing becomes an empty
    ''' quoted value.
    ''' </summary>
    Private Shared Function QuoteArgumentValue(value As String) As String
        If value Is Nothing Then value = String.Empty
        Dim sb As New System.Text.StringBuilder("""")
        Dim backslashes As Integer = 0
        For Each c As Char In value
            If c = "\"c Then
                backslashes += 1
            ElseIf c = """"c Then
                ' Example: the four characters a\"b have one backslash before the quote, so three
                ' backslashes and the quote are written, giving a, three backslashes, quote, b
                ' inside the outer quotes.
                sb.Append("\"c, backslashes * 2 + 1)
                backslashes = 0
                sb.Append(c)
            Else
                sb.Append("\"c, backslashes)
                backslashes = 0
                sb.Append(c)
            End If
        Next
        ' Example: C:\dir\ ends with one counted backslash, which is written twice, giving
        ' "C:\dir\\" so the closing quote stays a delimiter.
        sb.Append("\"c, backslashes * 2)
        sb.Append(""""c)
        Return sb.ToString()
    End Function

    ''' <summary>
    ''' Releases obj until its wrapper's reference count reaches zero, then sets the caller's
    ''' variable to Nothing through ByRef. Nothing is ignored. A SystemException, such as the one
    ''' raised for an object that is not COM, is swallowed, and the variable is still cleared.
    ''' </summary>
    Public Shared Sub ReleaseComObject(ByRef obj As Object)
        Try
            If obj Is Nothing Then Exit Sub

            Dim refl As Integer = 0
            refl = System.Runtime.InteropServices.Marshal.ReleaseComObject(obj)
            ' Marshal.ReleaseComObject returns the remaining count, so a count of 3 takes three
            ' calls, the last one returning 0.
            Do Until refl <= 0
                refl = System.Runtime.InteropServices.Marshal.ReleaseComObject(obj)
            Loop
        Catch ex As SystemException

        Finally
            obj = Nothing

        End Try
    End Sub

End Class
