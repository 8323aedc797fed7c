' Shows the call history kept in frmMain.LastCalls in a grid, and opens journals, contacts, tasks
' and mails for the selected call. FillCalls copies each call into a fresh DataTable and adds a
' derived Typ column. A one-second timer refills the table whenever the form is not the foreground
' window, and four bar buttons whose Down state is read filter the grid by Typ. The action buttons
' read the single selected row back into a CallInfo through GetCurrentCall, then reuse the worker
' item for its IntCallID or create one with GetWorkItem. The grid layout is restored from an XML
' file when the form is shown and written back to it on closing.
Imports DevExpress.Data.Filtering
Imports DevExpress.Utils.Menu
Imports DevExpress.XtraEditors
Imports DevExpress.XtraEditors.Repository
Imports DevExpress.XtraGrid
Imports DevExpress.XtraGrid.Columns
Imports DevExpress.XtraGrid.Views.Grid
Imports System.IO
Imports DevExpress.XtraBars
Imports DevExpress.XtraGrid.Views.Base
Imports DevExpress.Utils
Imports Elledex.Settings
Imports PGK.Extensions
Imports PGK.Extensions.Windows.Forms

Public Class frmLastCalls

    ''' <summary>
    ''' Ticks every 1000 ms, and each tick runs FillCallsAuto. It is started only at the end of the
    ''' constructor and disposed on closing.
    ''' </summary>
    Private WithEvents refreshTimer As New System.Windows.Forms.Timer() With {.Interval = 1000}
    ''' <summary>
    ''' Grid layout file in the Layout subfolder of the local config folder. Shown reads it,
    ''' FormClosing writes it, and the reset button deletes it.
    ''' </summary>
    Dim layoutpathGrid As String = IO.Path.Combine(Common.FolderPathConfigLocal, "Layout", "Layout-LastCalls-Grid.xml")
    ''' <summary>
    ''' Win32 call that returns the handle of the window that currently has focus. FillCallsAuto
    ''' compares it with this form's handle.
    ''' </summary>
    Public Declare Function GetForegroundWindow Lib "user32.dll" () As Integer


    ''' <summary>
    ''' Captions are set before the first fill, so the grid opens with translated headers and
    ''' current data. The timer starts last, so the first automatic refresh comes one interval after
    ''' construction.
    ''' </summary>
    Public Sub New()

        InitializeComponent()

        TranslateBtns()

        FillCalls()

        ' Add any initialization after the InitializeComponent() call.
        refreshTimer.Start()
    End Sub

    ''' <summary>
    ''' Sets the captions and single-line tooltips of the ribbon buttons, filter buttons and grid
    ''' columns from the language resources, and builds the window title. The e-mail button gets a
    ''' tooltip but keeps its designer caption.
    ''' </summary>
    Private Sub TranslateBtns()

        btnCall.Caption = My.Resources.LanguageStrings.CallMake

        Dim ToolTipJournal As New SuperToolTip()
        ToolTipJournal.Items.Add(New ToolTipItem() With {.Text = My.Resources.LanguageStrings.OpenCreateJournal})
        btnJournal.SuperTip = ToolTipJournal

        btnContact.Caption = My.Resources.LanguageStrings.Globals_Contact
        Dim ToolTipContact As New SuperToolTip()
        ToolTipContact.Items.Add(New ToolTipItem() With {.Text = My.Resources.LanguageStrings.OpenCreateContact})
        btnContact.SuperTip = ToolTipContact

        btnTask.Caption = My.Resources.LanguageStrings.Task
        Dim ToolTipTask As New SuperToolTip()
        ToolTipTask.Items.Add(New ToolTipItem() With {.Text = My.Resources.LanguageStrings.OpenCreateTask})
        btnTask.SuperTip = ToolTipTask

        btnOITask.Caption = My.Resources.LanguageStrings.TaskOI
        Dim ToolTipTaskoi As New SuperToolTip()
        ToolTipTaskoi.Items.Add(New ToolTipItem() With {.Text = My.Resources.LanguageStrings.OpenCreateOITask})
        btnOITask.SuperTip = ToolTipTaskoi

        Dim ToolTipEmail As New SuperToolTip()
        ToolTipEmail.Items.Add(New ToolTipItem() With {.Text = My.Resources.LanguageStrings.CreateMail})
        btnEMail.SuperTip = ToolTipEmail

        BarButtonItemFilterIn.Caption = My.Resources.LanguageStrings.IncomingCalls
        BarButtonItemFilterOut.Caption = My.Resources.LanguageStrings.OutgoingCalls
        BarButtonItemMissinCallsFilter.Caption = My.Resources.LanguageStrings.MissingCalls
        BarButtonItemNotReachedCallsFilter.Caption = My.Resources.LanguageStrings.NotreachedCalls
        BarButtonItemRefresh.Caption = My.Resources.LanguageStrings.Refresh

        GridColumnDuration.Caption = My.Resources.LanguageStrings.Duration
        GridColumnNumber.Caption = My.Resources.LanguageStrings.Number
        GridColumnCallTime.Caption = My.Resources.LanguageStrings.Time
        GridColumnCompany.Caption = My.Resources.LanguageStrings.EMail_Company
        GridColumnFullname.Caption = My.Resources.LanguageStrings.EMail_Name

        RibbonPageGroupEditOpen.Text = My.Resources.LanguageStrings.Open_Create

        Me.Text = "TordeZa - " & My.Resources.LanguageStrings.LastCalls

        btnResetLayout.Caption = My.Resources.LanguageStrings.ResetLayout

    End Sub

    ''' <summary>
    ''' Refreshes only while another window has focus, which keeps the rows still while the user
    ''' works in this form. In that case the refresh button is disabled and labelled Auto-, and the
    ''' sub exits before the lines that re-enable it. When the form is in front, or when the handle
    ''' check throws, the button gets its normal caption back and is enabled again, with no refresh.
    ''' </summary>
    Private Sub FillCallsAuto() Handles refreshTimer.Tick
        Try
            If Not Me.Handle() = GetForegroundWindow() Then
                BarButtonItemRefresh.Caption = "Auto-" & My.Resources.LanguageStrings.Refresh
                BarButtonItemRefresh.Enabled = False
                FillCalls()

                Exit Sub
            End If
        Catch ex As Exception

        End Try
        BarButtonItemRefresh.Caption = My.Resources.LanguageStrings.Refresh
        BarButtonItemRefresh.Enabled = True
    End Sub

    ''' <summary>
    ''' Rebuilds the grid data from scratch. It creates a new DataTable whose columns mirror the
    ''' CallInfo fields plus Typ and Unread, adds one row per entry in frmMain.LastCalls in list
    ''' order, and binds the table to the grid. It runs from the constructor, the refresh button and
    ''' the timer. An error is logged, and the previous DataSource stays bound because the
    ''' assignment comes last.
    ''' </summary>
    Private Sub FillCalls() Handles BarButtonItemRefresh.ItemClick
        Try
            Dim dt As New DataTable
            dt.TableName = "1"
            dt.Columns.Add("Number")
            dt.Columns.Add("Msn")
            dt.Columns.Add("CallID")
            dt.Columns.Add("Out", GetType(Boolean))
            dt.Columns.Add("Intern", GetType(Boolean))
            dt.Columns.Add("Search", GetType(Boolean))
            dt.Columns.Add("IndexCount", GetType(Integer))
            dt.Columns.Add("CompanySearch", GetType(Boolean))
            dt.Columns.Add("calltime", GetType(DateTime))
            dt.Columns.Add("MonitorTxt")
            dt.Columns.Add("MonitorTitle")
            dt.Columns.Add("IntCallID")
            dt.Columns.Add("Duration", GetType(TimeSpan))
            dt.Columns.Add("Connected", GetType(Boolean))
            dt.Columns.Add("FullName")
            dt.Columns.Add("Company")
            dt.Columns.Add("Typ")
            dt.Columns.Add("Unread")

            For Each info In frmMain.LastCalls
                Dim dr As DataRow

                dr = dt.NewRow()
                dr("Number") = info.Number
                dr("Msn") = info.Msn
                dr("CallID") = info.CallID
                dr("Out") = info.Out
                dr("Intern") = info.Intern
                dr("Search") = info.Search
                dr("IndexCount") = info.IndexCount
                dr("CompanySearch") = info.CompanySearch
                dr("calltime") = info.calltime
                dr("MonitorTxt") = info.MonitorTxt
                dr("MonitorTitle") = info.MonitorTitle
                dr("IntCallID") = info.IntCallID
                dr("Duration") = info.Duration
                dr("Connected") = info.Connected
                dr("FullName") = info.FullName
                dr("Company") = info.Company
                ' Typ drives the filter buttons, and a call counts as unanswered only when its
                ' duration is exactly zero, because TotalMinutes is fractional. For example, an
                ' outgoing call of 00:00:00 becomes Not Reached, while one of 00:00:01 gives about
                ' 0.0167 minutes and becomes Out. An incoming call of zero length becomes Missed,
                ' and one of 90 seconds (1.5 minutes) becomes In.
                If info.Out Then
                    If info.Duration.TotalMinutes = 0 Then
                        dr("Typ") = "Not Reached"
                    Else
                        dr("Typ") = "Out"
                    End If
                Else
                    If info.Duration.TotalMinutes = 0 Then
                        dr("Typ") = "Missed"
                    Else
                        dr("Typ") = "In"
                    End If
                End If

                dt.Rows.Add(dr)
            Next
            ' Assigning a new table replaces the whole row set on each refresh instead of merging
            ' rows.
            GridControl1.DataSource = dt
        Catch ex As Exception
            Logging.Save(ex, Me, CType(-1, MsgBoxStyle), Nothing)
        End Try

    End Sub


    ''' <summary>
    ''' Reads the one selected grid row back into a new CallInfo. It shows a message and returns
    ''' Nothing when zero or several rows are selected, or when the handle is negative, as for a
    ''' group row. Callers must check the result for Nothing.
    ''' </summary>
    Private Function GetCurrentCall() As CallInfo
        Try
            If Not GridView1.GetSelectedRows.Count = 1 Then
                Extensions.ShowMsgBox(Me, "Bitte wählen Sie zuerst EINEN Anruf aus !")
                Return Nothing
            End If
            Dim rowHandle As Integer = GridView1.GetSelectedRows(0)

            If rowHandle < 0 Then
                Extensions.ShowMsgBox(Me, "Bitte wählen Sie zuerst EINEN Anruf aus !")
                Return Nothing
            End If

            Dim currentcallinfo As New CallInfo
            ' The grid is bound to a DataTable, so the row object is a DataRowView, and Item looks
            ' up columns by name through late binding.
            Dim row = GridView1.GetRow(rowHandle)

            ' Each field is copied in its own Try. A value that cannot be converted, such as
            ' DBNull in a Boolean column, leaves that property at its default, and the remaining
            ' fields are still read.
            With currentcallinfo
                Try
                    .Number = row.Item("Number")
                Catch ex As Exception
                End Try
                Try
                    .Msn = row.Item("Msn")
                Catch ex As Exception
                End Try
                Try
                    .CallID = row.Item("CallID")
                Catch ex As Exception
                End Try
                Try
                    .Out = row.Item("Out")
                Catch ex As Exception
                End Try
                Try
                    .Intern = row.Item("Intern")
                Catch ex As Exception
                End Try
                Try
                    .Search = row.Item("Search")
                Catch ex As Exception
                End Try
                Try
                    .IndexCount = row.Item("IndexCount")
                Catch ex As Exception
                End Try
                Try
                    .CompanySearch = row.Item("CompanySearch")
                Catch ex As Exception
                End Try
                Try
                    .calltime = row.Item("calltime")
                Catch ex As Exception
                End Try
                Try
                    .MonitorTxt = row.Item("MonitorTxt")
                Catch ex As Exception
                End Try
                Try
                    .MonitorTitle = row.Item("MonitorTitle")
                Catch ex As Exception
                End Try
                Try
                    .IntCallID = row.Item("IntCallID")
                Catch ex As Exception
                End Try
                Try
                    .Duration = row.Item("Duration")
                Catch ex As Exception
                End Try
                Try
                    .Connected = row.Item("Connected")
                Catch ex As Exception
                End Try
            End With

            Return currentcallinfo
        Catch ex As Exception
            Logging.Save(ex, Me, CType(-1, MsgBoxStyle), Nothing)
        End Try

        Return Nothing
    End Function

    ''' <summary>
    ''' Dials the number of the selected call through Helper.MakeCall. Nothing happens when no
    ''' single call is selected.
    ''' </summary>
    Private Sub btnCall_ItemClick(sender As Object, e As ItemClickEventArgs) Handles btnCall.ItemClick
        Try
            Dim currentcallinfo = GetCurrentCall()

            If currentcallinfo.IsNotNull Then
                Call Helper.MakeCall(currentcallinfo.Number)
            End If
        Catch ex As Exception
            Logging.Save(ex, Me, CType(-1, MsgBoxStyle), Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Prefers a worker item already registered for the call's IntCallID and creates one through
    ''' GetWorkItem only when none exists, then opens the journal with True as argument. The
    ''' contact, task, OI task and e-mail handlers below use the same lookup and differ only in the
    ''' method they call on the item.
    ''' </summary>
    Private Sub btnJournal_ItemClick(sender As Object, e As ItemClickEventArgs) Handles btnJournal.ItemClick
        Try
            Dim currentcallinfo = GetCurrentCall()

            If currentcallinfo.IsNotNull Then
                Dim workitem = frmMain.worker.GetItem(currentcallinfo.IntCallID)
                If workitem.IsNull Then
                    workitem = GetWorkItem(currentcallinfo)
                End If
                If workitem.IsNotNull Then workitem.OpenJournal(True)
            End If
        Catch ex As Exception
            Logging.Save(ex, Me, CType(-1, MsgBoxStyle), Nothing)
        End Try
    End Sub

    Private Sub btnContact_ItemClick(sender As Object, e As ItemClickEventArgs) Handles btnContact.ItemClick
        Try
            Dim currentcallinfo = GetCurrentCall()

            If currentcallinfo.IsNotNull Then
                Dim workitem = frmMain.worker.GetItem(currentcallinfo.IntCallID)
                If workitem.IsNull Then
                    workitem = GetWorkItem(currentcallinfo)
                End If
                If workitem.IsNotNull Then workitem.OpenContact()
            End If
        Catch ex As Exception
            Logging.Save(ex, Me, CType(-1, MsgBoxStyle), Nothing)
        End Try
    End Sub

    Private Sub btnTask_ItemClick(sender As Object, e As ItemClickEventArgs) Handles btnTask.ItemClick
        Try
            Dim currentcallinfo = GetCurrentCall()

            If currentcallinfo.IsNotNull Then
                Dim workitem = frmMain.worker.GetItem(currentcallinfo.IntCallID)
                If workitem.IsNull Then
                    workitem = GetWorkItem(currentcallinfo)
                End If
                If workitem.IsNotNull Then workitem.OpenTask()
            End If
        Catch ex As Exception
            Logging.Save(ex, Me, CType(-1, MsgBoxStyle), Nothing)
        End Try
    End Sub

    Private Sub btnOITask_ItemClick(sender As Object, e As ItemClickEventArgs) Handles btnOITask.ItemClick
        Try
            Dim currentcallinfo = GetCurrentCall()

            If currentcallinfo.IsNotNull Then
                Dim workitem = frmMain.worker.GetItem(currentcallinfo.IntCallID)
                If workitem.IsNull Then
                    workitem = GetWorkItem(currentcallinfo)
                End If
                If workitem.IsNotNull Then workitem.OpenOITask()
            End If
        Catch ex As Exception
            Logging.Save(ex, Me, CType(-1, MsgBoxStyle), Nothing)
        End Try
    End Sub

    Private Sub btnEMail_ItemClick(sender As Object, e As ItemClickEventArgs) Handles btnEMail.ItemClick
        Try
            Dim currentcallinfo = GetCurrentCall()

            If currentcallinfo.IsNotNull Then
                Dim workitem = frmMain.worker.GetItem(currentcallinfo.IntCallID)
                If workitem.IsNull Then
                    workitem = GetWorkItem(currentcallinfo)
                End If
                If workitem.IsNotNull Then workitem.OpenEmail()
            End If
        Catch ex As Exception
            Logging.Save(ex, Me, CType(-1, MsgBoxStyle), Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Shared by the four filter buttons. It builds one OR-joined criteria string from every button
    ''' that is down, in the order In, Out, Missed, Not Reached, with {0} standing for the column's
    ''' field name. With In and Missed down, the string becomes [{0}] = 'In' OR [{0}] = 'Missed'
    ''' before formatting. The column filter is cleared first, so the result reflects only the
    ''' current button states.
    ''' </summary>
    Private Sub SetFilter() Handles _
            BarButtonItemFilterIn.ItemClick, _
            BarButtonItemFilterOut.ItemClick, _
            BarButtonItemNotReachedCallsFilter.ItemClick, _
            BarButtonItemMissinCallsFilter.ItemClick
        Try
            GridColumnTyp.ClearFilter()
            Dim filterstring As String = ""
            If BarButtonItemFilterIn.Down Then filterstring = "[{0}] = 'In'"
            If BarButtonItemFilterOut.Down Then
                ' The emptiness check decides whether an OR is needed, so the string never starts
                ' with OR.
                If filterstring.IsEmptyOrWhiteSpace Then
                    filterstring = "[{0}] = 'Out'"
                Else
                    filterstring = filterstring & " OR [{0}] = 'Out'"
                End If
            End If
            If BarButtonItemMissinCallsFilter.Down Then
                If filterstring.IsEmptyOrWhiteSpace Then
                    filterstring = "[{0}] = 'Missed'"
                Else
                    filterstring = filterstring & " OR [{0}] = 'Missed'"
                End If
            End If
            If BarButtonItemNotReachedCallsFilter.Down Then
                If filterstring.IsEmptyOrWhiteSpace Then
                    filterstring = "[{0}] = 'Not Reached'"
                Else
                    filterstring = filterstring & " OR [{0}] = 'Not Reached'"
                End If
            End If
            ' FormatWith puts GridColumnTyp.FieldName into every {0}. When no button is down, the
            ' string stays empty.
            GridColumnTyp.FilterInfo = New ColumnFilterInfo(filterstring.FormatWith(GridColumnTyp.FieldName))
        Catch ex As Exception
            Logging.Save(ex, Me, CType(-1, MsgBoxStyle), Nothing)
        End Try
    End Sub


    Private Sub frmLastCalls_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        ' The closed form is refreshed no more; a new one starts its own timer.
        refreshTimer.Dispose()
        ' The duration and out column filters and the view's active filter are cleared before
        ' saving, so the stored layout holds no filter for the next opening.
        GridColumnDuration.ClearFilter()
        GridColumnOut.ClearFilter()
        GridView1.ActiveFilter.Clear()
        Try
            ' The Layout folder is created first, with errors ignored, because SaveLayoutToXml
            ' writes into it. A failed save is logged.
            IO.Directory.CreateDirectory(IO.Path.Combine(Common.FolderPathConfigLocal, "Layout"))
        Catch : End Try

        Try
            GridView1.SaveLayoutToXml(layoutpathGrid)

        Catch ex As Exception
            Logging.Save(ex, Nothing, MsgBoxStyle.Critical, Nothing)
        End Try
    End Sub

    Private Sub frmLastCalls_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Shown
        ' Moves the form to the position Helper.GetNewPosition returns for its current location
        ' and size, then applies the saved grid layout if the file exists. Any error while
        ' restoring is logged.
        Me.Location = Helper.GetNewPosition(Me.Location, Me.Size)

        Try
            If File.Exists(layoutpathGrid) Then
                GridView1.RestoreLayoutFromXml(layoutpathGrid)
            End If
        Catch ex As Exception
            Logging.Save(ex, Nothing, MsgBoxStyle.Critical, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' Closes the form, whose closing saves the layout, then deletes the saved grid layout file, so
    ''' the next opening has the default layout; any error is ignored.
    ''' </summary>
    Private Sub btnResetLayout_ItemClick(sender As Object, e As ItemClickEventArgs) Handles btnResetLayout.ItemClick
        Try
            Me.Close()
            File.Delete(layoutpathGrid)
        Catch : End Try
    End Sub

    ''' <summary>
    ''' Registers a new worker item from the call's IDs, number, start time and direction. It then
    ''' checks the contacts that FindContact returns against the contact the item holds. While names
    ''' and companies match, an empty OIContactID on the item is filled from the candidate. The
    ''' first candidate that differs in name or company sets showsearch and ends the loop. Returns
    ''' the item, or Nothing after logging an error.
    ''' </summary>
    Private Function GetWorkItem(info As CallInfo) As IWorkerItem
        Try
            Dim newSettings As New IWorkerItem.Settings
            With newSettings
                .CallID = info.CallID
                .IntCallID = info.IntCallID
                .PhoneNumber = info.Number
                .CallStart = info.calltime
                .Out = info.Out
            End With
            ' The item is added before the contact lookup, and nothing here removes it from
            ' frmMain.worker if a later step throws.
            Dim workitem = frmMain.worker.Add(newSettings)
            Dim candidates = workitem.FindContact(info)
            If candidates.IsNotNull Then
                Dim showsearch As Boolean
                For Each contact In candidates
                    If Not workitem.ItemSettings.Contact.FullName = contact.FullName OrElse
                        Not workitem.ItemSettings.Contact.CompanyName = contact.CompanyName Then
                        showsearch = True
                        Exit For
                    End If

                    If workitem.ItemSettings.Contact.OIContactID.IsEmptyOrWhiteSpace AndAlso contact.OIContactID.IsNotEmptyOrWhiteSpace Then
                        workitem.ItemSettings.Contact.OIContactID = contact.OIContactID
                    End If
                Next
            End If
            Return workitem
        Catch ex As Exception
            Logging.Save(ex, Me, CType(-1, MsgBoxStyle), Nothing)
        End Try
        Return Nothing
    End Function

End Class
