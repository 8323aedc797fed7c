' Windows Forms editor for a list of NetworkConfiguration records, shown in a grid through
' BindingSourceMain. Start runs from the constructor: it resolves the configuration path and
' checks edit rights. If neither the current nor the old configuration file exists, it writes a
' one-entry default, then loads the records into the users array and the grid. The grid's
' DataTable holds all edits until SaveConfig turns its rows back into records and writes them to
' the configuration file's directory, either from the Save button or on closing if confirmed. The
' Active Directory import snapshots the grid into users, merges the chosen AD users by IDAD, and
' rebuilds the grid.
Imports NetworkConfig
Public Class MainForm

#Region "Properties"


    ''' <summary>
    ''' This array is the source LoadUsers rebuilds the grid from. Edits made in the grid live only
    ''' in the DataTable; the import reads them back into this array before it rebuilds the grid.
    ''' </summary>
    Dim users() As NetworkConfiguration

#End Region


#Region "Construktor"
    ''' <summary>
    ''' Start runs after InitializeComponent because LoadUsers assigns to BindingSourceMain, which
    ''' the designer code creates.
    ''' </summary>
    Sub New()

        ' Dieser Aufruf ist für den Designer erforderlich.
        InitializeComponent()

        ' Fügen Sie Initialisierungen nach dem InitializeComponent()-Aufruf hinzu.
        Start()

    End Sub
#End Region

#Region "Methods"
    Sub Start()
        Try
            SetNetworkConfigFilePath()
            ' IsNullOrWhiteSpace already returns True for Nothing, so the first test only repeats
            ' part of the second.
            If NetworkConfigFilePath Is Nothing OrElse String.IsNullOrWhiteSpace(NetworkConfigFilePath) Then
                MsgBox("Bitte hinterlegen Sie zuerst den erforderlichen Regeintrag und starten dieses Programm erneut!")
                ' Abort raises ThreadAbortException on this thread, so nothing after it runs; the
                ' matching Catch below shows no message for it.
                Threading.Thread.CurrentThread.Abort()
                Exit Sub
            End If

            If Not UserCanEditConfig() Then
                MsgBox("Sie haben nicht die erforderlichen Berechtigungen!")
                Threading.Thread.CurrentThread.Abort()
                Exit Sub
            End If

            ' Only the directory of NetworkConfigFilePath is used, so both paths sit beside that
            ' file. For example, a path under C:\cfg gives C:\cfg\ followed by
            ' NetworkConfigFileName.
            Dim configPath As String = $"{New System.IO.FileInfo(NetworkConfigFilePath).DirectoryName}\{NetworkConfigFileName}"
            Dim oldConfigPath As String = $"{New System.IO.FileInfo(NetworkConfigFilePath).DirectoryName}\{NetworkConfigOLDFileName}"

            'Default User Config erstellen !
            If Not IO.File.Exists(configPath) AndAlso Not IO.File.Exists(oldConfigPath) Then
                ' The default is written only when both files are absent, so an old file alone
                ' suppresses it. The single entry uses the current machine and user name, with
                ' Indexer and Admin set.
                Dim networkconfig As New List(Of NetworkConfiguration)
                networkconfig.Add(New NetworkConfiguration() With {
                         .PCName = My.Computer.Name,
                         .UserName = Environment.UserName,
                         .TapiLine = "TAPI-Line",
                         .Indexer = True,
                         .Admin = True
                    })
                ' The default is written before the read below, so GetNetworkConfiguration finds
                ' at least this entry.
                SetNetworkConfiguration(New System.IO.FileInfo(NetworkConfigFilePath).DirectoryName, networkconfig.ToArray)
            End If
            users = GetNetworkConfiguration(New System.IO.FileInfo(NetworkConfigFilePath).DirectoryName)
            LoadUsers(users)
        Catch abortEx As Threading.ThreadAbortException
            'nothing
        Catch ex As Exception
            ' Any other failure is only shown in a message box, and the form still opens with
            ' whatever the grid held by then.
            MsgBox(ex.Message)
        End Try
    End Sub


    ''' <summary>
    ''' The confirmation appears only after SaveConfig returns without an exception.
    ''' </summary>
    Private Sub SpeichernToolStripButton_Click(sender As Object, e As EventArgs) Handles SpeichernToolStripButton.Click
        SaveConfig()
        MsgBox("Gespeichert !")
    End Sub

    Private Sub BindingNavigatorDeleteItem_Click(sender As Object, e As EventArgs) Handles BindingNavigatorDeleteItem.Click
        ' Deleting removes rows from the DataTable only; the file changes on the next save.
        GridViewMain.DeleteSelectedRows()
    End Sub

    Private Sub GridViewMain_KeyUp(sender As Object, e As KeyEventArgs) Handles GridViewMain.KeyUp
        If e.KeyCode = Keys.Delete Then
            GridViewMain.DeleteSelectedRows()
        End If
    End Sub


#Region "Import Users from Active Directory"


    ''' <summary>
    ''' Builds a fresh DataTable on each call, so grid edits not first copied into the passed array
    ''' are dropped. Column names must match those read by SaveConfig and the import. Columns added
    ''' without a type hold strings; the three flags hold Boolean values.
    ''' </summary>
    Private Sub LoadUsers(users() As NetworkConfiguration)

        Dim dt As New DataTable

        dt.Columns.Add("IP")
        dt.Columns.Add("PCName")
        dt.Columns.Add("UserName")
        dt.Columns.Add("TapiLine")
        dt.Columns.Add("Indexer", Type.GetType("System.Boolean"))
        dt.Columns.Add("Admin", Type.GetType("System.Boolean"))
        dt.Columns.Add("IDAD")
        dt.Columns.Add("Extension")
        dt.Columns.Add("DynamicContactFolders", Type.GetType("System.Boolean"))

        For Each user In users
            Dim dr As DataRow = dt.NewRow()
            dr.Item("IP") = user.IP
            dr.Item("PCName") = user.PCName
            dr.Item("UserName") = user.UserName
            dr.Item("TapiLine") = user.TapiLine
            dr.Item("Indexer") = user.Indexer
            dr.Item("Admin") = user.Admin
            dr.Item("IDAD") = user.IDAD
            dr.Item("Extension") = user.Extension
            dr.Item("DynamicContactFolders") = user.DynamicContactFolders
            dt.Rows.Add(dr)
        Next

        ' Replacing DataSource rebinds the grid to the new table.
        BindingSourceMain.DataSource = dt

    End Sub

    Private Sub SaveConfig()
        ValidateChildren()

        Dim configlist As New List(Of NetworkConfiguration)
        ' DataSource is read late-bound as the DataTable set by LoadUsers, so its rows are visited
        ' in grid order.
        For Each dr In BindingSourceMain.DataSource.rows
            Dim config As NetworkConfiguration = New NetworkConfiguration
            ' Each field has its own Try, so one failing conversion does not drop the row. For
            ' example, an empty Indexer cell in a newly added row holds DBNull and cannot become a
            ' Boolean, so Indexer keeps the value a new NetworkConfiguration has while the other
            ' fields are still copied.
            Try
                config.IP = dr.Item("IP")
            Catch ex As Exception

            End Try
            Try
                config.PCName = dr.Item("PCName")
            Catch ex As Exception

            End Try
            Try
                config.UserName = dr.Item("UserName")
            Catch ex As Exception

            End Try
            Try
                config.TapiLine = dr.Item("TapiLine")
            Catch ex As Exception

            End Try
            Try
                config.Indexer = dr.Item("Indexer")
            Catch ex As Exception

            End Try
            Try
                config.Admin = dr.Item("Admin")
            Catch ex As Exception

            End Try

            Try
                config.IDAD = dr.Item("IDAD")
            Catch ex As Exception

            End Try
            Try
                config.Extension = dr.Item("Extension")
            Catch ex As Exception

            End Try
            Try
                config.DynamicContactFolders = dr.Item("DynamicContactFolders")
            Catch ex As Exception

            End Try

            ' Every row is added, even one whose cells all failed to convert.
            configlist.Add(config)
        Next
        ' The whole list is written, so rows deleted in the grid disappear from the file.
        SetNetworkConfiguration(New System.IO.FileInfo(NetworkConfigFilePath).DirectoryName, configlist.ToArray)
    End Sub


    Private Sub MainForm_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        ' There is no cancel choice: No closes the form without saving.
        Dim erg = MsgBox("Änderungen speichern ?", MsgBoxStyle.YesNo)
        If erg = MsgBoxResult.Yes Then
            SaveConfig()
        End If
    End Sub

    'Import Users from Active Directory
    Private Sub ToolStripButton1_Click(sender As Object, e As EventArgs) Handles ToolStripButton1.Click
        ' The grid is copied back into users before the dialog, so edits survive the LoadUsers
        ' rebuild at the end.
        ValidateChildren()
        ' An empty cell, such as in a freshly added row, gives Nothing, as it does in SaveConfig.
        Dim cell = Function(dr As DataRow, column As String) If(IsDBNull(dr(column)), Nothing, dr(column))
        users = (From dr As DataRow In CType(BindingSourceMain.DataSource, DataTable).Rows Select New NetworkConfiguration With {
                 .IP = cell(dr, "IP"), .PCName = cell(dr, "PCName"), .UserName = cell(dr, "UserName"), .TapiLine = cell(dr, "TapiLine"),
                 .Indexer = cell(dr, "Indexer"), .Admin = cell(dr, "Admin"), .IDAD = cell(dr, "IDAD"), .Extension = cell(dr, "Extension"),
                 .DynamicContactFolders = cell(dr, "DynamicContactFolders")}).ToArray()
        Using frm As New ADUserForm
            If frm.ShowDialog() = System.Windows.Forms.DialogResult.OK Then
                ' Only entries marked Added are merged. The grid source is assumed to enumerate
                ' ADUser items.
                For Each itm As ActiveDirectory.ADUser In CType(frm.GridControl1.DataSource, IEnumerable)
                    If itm.Added Then
                        Dim exists As Boolean = False
                        Dim config As NetworkConfiguration = New NetworkConfiguration
                        Dim configIndex As Integer = -1
                        ' Matching is by IDAD alone, and the first match wins. A blank IDAD never
                        ' matches, so such a user is always added as new.
                        If Not String.IsNullOrWhiteSpace(itm.IDAD) Then
                            For Each c In users
                                If itm.IDAD = c.IDAD Then
                                    exists = True
                                    config = c
                                    ' The index is kept so the updated record can be written back
                                    ' into the array below.
                                    configIndex = Array.IndexOf(users, c)
                                    Exit For
                                End If
                            Next
                        End If

                        ' Each new record is placed before all existing ones. Importing A and then
                        ' B gives B, A, then the earlier records. AccountName fills UserName and
                        ' Telephone fills Extension.
                        If Not exists Then
                            Dim novconfig As New NetworkConfiguration
                            novconfig.IP = itm.IP
                            novconfig.Admin = itm.Admin
                            novconfig.IDAD = itm.IDAD
                            novconfig.Indexer = itm.Indexer
                            novconfig.PCName = itm.PCName
                            novconfig.TapiLine = itm.TAPILine
                            novconfig.UserName = itm.AccountName
                            novconfig.Extension = itm.Telephone
                            novconfig.DynamicContactFolders = itm.DynamicContactFolders
                            Dim newitems As New List(Of NetworkConfiguration)
                            newitems.Add(novconfig)
                            newitems.AddRange(users)
                            users = newitems.ToArray()
                        Else
                            ' The question is asked for each duplicate; No leaves that record
                            ' unchanged.
                            Dim erg = MsgBox("Benutzer {0} ist bereits vorhanden. Soll er aktualisisiert werden?".FormatWith(itm.DisplayName), MsgBoxStyle.YesNo)
                            If erg = MsgBoxResult.Yes Then
                                config.IP = itm.IP
                                config.Admin = itm.Admin
                                config.Indexer = itm.Indexer
                                config.IDAD = itm.IDAD
                                config.PCName = itm.PCName
                                config.TapiLine = itm.TAPILine
                                config.UserName = itm.AccountName
                                config.Extension = itm.Telephone
                                config.DynamicContactFolders = itm.DynamicContactFolders
                                If configIndex >= 0 Then
                                    users(configIndex) = config
                                End If
                            End If
                        End If
                    End If
                Next
            End If
        End Using
        ' The grid is rebuilt even when the dialog is cancelled; it then shows the snapshot taken
        ' above, so no edits are lost.
        LoadUsers(users)
    End Sub

#End Region
#End Region


End Class
