<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmLastCalls
    Inherits DevExpress.XtraBars.Ribbon.RibbonForm

    'Das Formular überschreibt den Löschvorgang, um die Komponentenliste zu bereinigen.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Wird vom Windows Form-Designer benötigt.
    Private components As System.ComponentModel.IContainer

    'Hinweis: Die folgende Prozedur ist für den Windows Form-Designer erforderlich.
    'Das Bearbeiten ist mit dem Windows Form-Designer möglich.  
    'Das Bearbeiten mit dem Code-Editor ist nicht möglich.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmLastCalls))
        Dim StyleFormatCondition1 As DevExpress.XtraGrid.StyleFormatCondition = New DevExpress.XtraGrid.StyleFormatCondition()
        Dim StyleFormatCondition2 As DevExpress.XtraGrid.StyleFormatCondition = New DevExpress.XtraGrid.StyleFormatCondition()
        Me.RibbonControl = New DevExpress.XtraBars.Ribbon.RibbonControl()
        Me.BarAndDockingController1 = New DevExpress.XtraBars.BarAndDockingController(Me.components)
        Me.ImageListSmall = New System.Windows.Forms.ImageList(Me.components)
        Me.btnCall = New DevExpress.XtraBars.BarButtonItem()
        Me.btnJournal = New DevExpress.XtraBars.BarButtonItem()
        Me.btnContact = New DevExpress.XtraBars.BarButtonItem()
        Me.btnTask = New DevExpress.XtraBars.BarButtonItem()
        Me.btnEMail = New DevExpress.XtraBars.BarButtonItem()
        Me.BarButtonItem1 = New DevExpress.XtraBars.BarButtonItem()
        Me.BarButtonItem2 = New DevExpress.XtraBars.BarButtonItem()
        Me.BarButtonItemFilterIn = New DevExpress.XtraBars.BarButtonItem()
        Me.BarButtonItemFilterOut = New DevExpress.XtraBars.BarButtonItem()
        Me.BarButtonItemRefresh = New DevExpress.XtraBars.BarButtonItem()
        Me.BarButtonItemNotReachedCallsFilter = New DevExpress.XtraBars.BarButtonItem()
        Me.BarButtonItemMissinCallsFilter = New DevExpress.XtraBars.BarButtonItem()
        Me.BarButtonGroup1 = New DevExpress.XtraBars.BarButtonGroup()
        Me.BarStaticItem1 = New DevExpress.XtraBars.BarStaticItem()
        Me.btnOITask = New DevExpress.XtraBars.BarButtonItem()
        Me.btnResetLayout = New DevExpress.XtraBars.BarButtonItem()
        Me.ImageListLarge = New System.Windows.Forms.ImageList(Me.components)
        Me.RibbonPageMain = New DevExpress.XtraBars.Ribbon.RibbonPage()
        Me.RibbonPageGroupCall = New DevExpress.XtraBars.Ribbon.RibbonPageGroup()
        Me.RibbonPageGroupEditOpen = New DevExpress.XtraBars.Ribbon.RibbonPageGroup()
        Me.RibbonPageGroupFilter = New DevExpress.XtraBars.Ribbon.RibbonPageGroup()
        Me.RibbonPageGroupRefresh = New DevExpress.XtraBars.Ribbon.RibbonPageGroup()
        Me.RibbonStatusBar = New DevExpress.XtraBars.Ribbon.RibbonStatusBar()
        Me.ImageCollectionActivityEntries = New DevExpress.Utils.ImageCollection(Me.components)
        Me.GridControl1 = New DevExpress.XtraGrid.GridControl()
        Me.GridView1 = New DevExpress.XtraGrid.Views.Grid.GridView()
        Me.GridColumnOut = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.RepositoryItemImageComboBoxDirection = New DevExpress.XtraEditors.Repository.RepositoryItemImageComboBox()
        Me.GridColumnFullname = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.GridColumnCompany = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.GridColumnNumber = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.GridColumnCallTime = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.RepositoryItemDateEditCallTime = New DevExpress.XtraEditors.Repository.RepositoryItemDateEdit()
        Me.GridColumnDuration = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.RepositoryItemTimeEditDuration = New DevExpress.XtraEditors.Repository.RepositoryItemTimeEdit()
        Me.GridColumnMSN = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.GridColumnIntern = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.RepositoryItemCheckEdit1 = New DevExpress.XtraEditors.Repository.RepositoryItemCheckEdit()
        Me.GridColumnCallID = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.GridColumnTyp = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.ImageCollection1 = New DevExpress.Utils.ImageCollection(Me.components)
        CType(Me.RibbonControl, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.BarAndDockingController1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ImageCollectionActivityEntries, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.GridControl1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.GridView1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.RepositoryItemImageComboBoxDirection, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.RepositoryItemDateEditCallTime, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.RepositoryItemDateEditCallTime.CalendarTimeProperties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.RepositoryItemTimeEditDuration, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.RepositoryItemCheckEdit1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ImageCollection1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'RibbonControl
        '
        Me.RibbonControl.AutoSaveLayoutToXmlPath = "RibbonSettingsLastCalls.xml"
        Me.RibbonControl.Controller = Me.BarAndDockingController1
        Me.RibbonControl.ExpandCollapseItem.Id = 0
        Me.RibbonControl.Images = Me.ImageListSmall
        Me.RibbonControl.Items.AddRange(New DevExpress.XtraBars.BarItem() {Me.RibbonControl.ExpandCollapseItem, Me.btnCall, Me.btnJournal, Me.btnContact, Me.btnTask, Me.btnEMail, Me.BarButtonItem1, Me.BarButtonItem2, Me.BarButtonItemFilterIn, Me.BarButtonItemFilterOut, Me.BarButtonItemRefresh, Me.BarButtonItemNotReachedCallsFilter, Me.BarButtonItemMissinCallsFilter, Me.BarButtonGroup1, Me.BarStaticItem1, Me.btnOITask, Me.btnResetLayout})
        Me.RibbonControl.LargeImages = Me.ImageListLarge
        Me.RibbonControl.Location = New System.Drawing.Point(0, 0)
        Me.RibbonControl.MaxItemId = 22
        Me.RibbonControl.Name = "RibbonControl"
        Me.RibbonControl.Pages.AddRange(New DevExpress.XtraBars.Ribbon.RibbonPage() {Me.RibbonPageMain})
        Me.RibbonControl.ShowApplicationButton = DevExpress.Utils.DefaultBoolean.[False]
        Me.RibbonControl.ShowPageHeadersMode = DevExpress.XtraBars.Ribbon.ShowPageHeadersMode.Show
        Me.RibbonControl.Size = New System.Drawing.Size(925, 124)
        Me.RibbonControl.StatusBar = Me.RibbonStatusBar
        '
        'BarAndDockingController1
        '
        Me.BarAndDockingController1.LookAndFeel.SkinName = "Office 2010 Blue"
        Me.BarAndDockingController1.LookAndFeel.UseDefaultLookAndFeel = False
        Me.BarAndDockingController1.PropertiesBar.AllowLinkLighting = False
        Me.BarAndDockingController1.PropertiesBar.DefaultGlyphSize = New System.Drawing.Size(16, 16)
        Me.BarAndDockingController1.PropertiesBar.DefaultLargeGlyphSize = New System.Drawing.Size(32, 32)
        '
        'ImageListSmall
        '
        Me.ImageListSmall.ImageStream = CType(resources.GetObject("ImageListSmall.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ImageListSmall.TransparentColor = System.Drawing.Color.White
        Me.ImageListSmall.Images.SetKeyName(0, "crm_logo.bmp")
        Me.ImageListSmall.Images.SetKeyName(1, "ol_contact.bmp")
        Me.ImageListSmall.Images.SetKeyName(2, "journal.bmp")
        Me.ImageListSmall.Images.SetKeyName(3, "phonegrün.bmp")
        Me.ImageListSmall.Images.SetKeyName(4, "phonerot.bmp")
        Me.ImageListSmall.Images.SetKeyName(5, "activity.gif")
        Me.ImageListSmall.Images.SetKeyName(6, "email.gif")
        Me.ImageListSmall.Images.SetKeyName(7, "gruen.ico")
        Me.ImageListSmall.Images.SetKeyName(8, "refresh16.png")
        Me.ImageListSmall.Images.SetKeyName(9, "Task.ico")
        Me.ImageListSmall.Images.SetKeyName(10, "elledex.ico")
        Me.ImageListSmall.Images.SetKeyName(11, "Direction_Incoming.png")
        Me.ImageListSmall.Images.SetKeyName(12, "Direction_Outgoing.png")
        '
        'btnCall
        '
        Me.btnCall.Caption = "Call"
        Me.btnCall.Id = 1
        Me.btnCall.ImageIndex = 7
        Me.btnCall.LargeImageIndex = 7
        Me.btnCall.Name = "btnCall"
        Me.btnCall.RibbonStyle = DevExpress.XtraBars.Ribbon.RibbonItemStyles.Large
        '
        'btnJournal
        '
        Me.btnJournal.Caption = "Journal"
        Me.btnJournal.Id = 5
        Me.btnJournal.ImageIndex = 2
        Me.btnJournal.LargeImageIndex = 2
        Me.btnJournal.Name = "btnJournal"
        Me.btnJournal.RibbonStyle = DevExpress.XtraBars.Ribbon.RibbonItemStyles.SmallWithText
        '
        'btnContact
        '
        Me.btnContact.Caption = "Contact"
        Me.btnContact.Id = 6
        Me.btnContact.ImageIndex = 1
        Me.btnContact.LargeImageIndex = 1
        Me.btnContact.Name = "btnContact"
        Me.btnContact.RibbonStyle = DevExpress.XtraBars.Ribbon.RibbonItemStyles.SmallWithText
        '
        'btnTask
        '
        Me.btnTask.Caption = "Task"
        Me.btnTask.Id = 7
        Me.btnTask.ImageIndex = 9
        Me.btnTask.LargeImageIndex = 9
        Me.btnTask.Name = "btnTask"
        Me.btnTask.RibbonStyle = DevExpress.XtraBars.Ribbon.RibbonItemStyles.SmallWithText
        '
        'btnEMail
        '
        Me.btnEMail.Caption = "E-Mail"
        Me.btnEMail.Id = 8
        Me.btnEMail.ImageIndex = 6
        Me.btnEMail.LargeImageIndex = 6
        Me.btnEMail.Name = "btnEMail"
        Me.btnEMail.RibbonStyle = DevExpress.XtraBars.Ribbon.RibbonItemStyles.SmallWithText
        '
        'BarButtonItem1
        '
        Me.BarButtonItem1.Caption = "BarButtonItem1"
        Me.BarButtonItem1.CategoryGuid = New System.Guid("6ffddb2b-9015-4d97-a4c1-91613e0ef537")
        Me.BarButtonItem1.Id = 10
        Me.BarButtonItem1.Name = "BarButtonItem1"
        '
        'BarButtonItem2
        '
        Me.BarButtonItem2.Caption = "BarButtonItem2"
        Me.BarButtonItem2.CategoryGuid = New System.Guid("6ffddb2b-9015-4d97-a4c1-91613e0ef537")
        Me.BarButtonItem2.Id = 11
        Me.BarButtonItem2.Name = "BarButtonItem2"
        '
        'BarButtonItemFilterIn
        '
        Me.BarButtonItemFilterIn.ButtonStyle = DevExpress.XtraBars.BarButtonStyle.Check
        Me.BarButtonItemFilterIn.Caption = "Incoming Calls"
        Me.BarButtonItemFilterIn.Id = 12
        Me.BarButtonItemFilterIn.Name = "BarButtonItemFilterIn"
        '
        'BarButtonItemFilterOut
        '
        Me.BarButtonItemFilterOut.ButtonStyle = DevExpress.XtraBars.BarButtonStyle.Check
        Me.BarButtonItemFilterOut.Caption = "Outgoing Calls"
        Me.BarButtonItemFilterOut.Id = 13
        Me.BarButtonItemFilterOut.Name = "BarButtonItemFilterOut"
        '
        'BarButtonItemRefresh
        '
        Me.BarButtonItemRefresh.Caption = "Refresh"
        Me.BarButtonItemRefresh.CategoryGuid = New System.Guid("6ffddb2b-9015-4d97-a4c1-91613e0ef537")
        Me.BarButtonItemRefresh.Id = 15
        Me.BarButtonItemRefresh.ImageIndex = 8
        Me.BarButtonItemRefresh.LargeImageIndex = 8
        Me.BarButtonItemRefresh.Name = "BarButtonItemRefresh"
        Me.BarButtonItemRefresh.RibbonStyle = DevExpress.XtraBars.Ribbon.RibbonItemStyles.Large
        '
        'BarButtonItemNotReachedCallsFilter
        '
        Me.BarButtonItemNotReachedCallsFilter.ButtonStyle = DevExpress.XtraBars.BarButtonStyle.Check
        Me.BarButtonItemNotReachedCallsFilter.Caption = "Not reached Calls"
        Me.BarButtonItemNotReachedCallsFilter.Id = 16
        Me.BarButtonItemNotReachedCallsFilter.Name = "BarButtonItemNotReachedCallsFilter"
        '
        'BarButtonItemMissinCallsFilter
        '
        Me.BarButtonItemMissinCallsFilter.ButtonStyle = DevExpress.XtraBars.BarButtonStyle.Check
        Me.BarButtonItemMissinCallsFilter.Caption = "Missing Calls"
        Me.BarButtonItemMissinCallsFilter.Id = 17
        Me.BarButtonItemMissinCallsFilter.Name = "BarButtonItemMissinCallsFilter"
        '
        'BarButtonGroup1
        '
        Me.BarButtonGroup1.Caption = "BarButtonGroup1"
        Me.BarButtonGroup1.Id = 18
        Me.BarButtonGroup1.Name = "BarButtonGroup1"
        '
        'BarStaticItem1
        '
        Me.BarStaticItem1.CategoryGuid = New System.Guid("6ffddb2b-9015-4d97-a4c1-91613e0ef537")
        Me.BarStaticItem1.Id = 19
        Me.BarStaticItem1.Name = "BarStaticItem1"
        Me.BarStaticItem1.TextAlignment = System.Drawing.StringAlignment.Near
        '
        'btnOITask
        '
        Me.btnOITask.Caption = "Task in Outlook Elledex"
        Me.btnOITask.Id = 20
        Me.btnOITask.ImageIndex = 10
        Me.btnOITask.LargeImageIndex = 10
        Me.btnOITask.Name = "btnOITask"
        Me.btnOITask.RibbonStyle = DevExpress.XtraBars.Ribbon.RibbonItemStyles.SmallWithText
        '
        'btnResetLayout
        '
        Me.btnResetLayout.Alignment = DevExpress.XtraBars.BarItemLinkAlignment.Right
        Me.btnResetLayout.Caption = "Reset Layout"
        Me.btnResetLayout.Id = 21
        Me.btnResetLayout.Name = "btnResetLayout"
        '
        'ImageListLarge
        '
        Me.ImageListLarge.ImageStream = CType(resources.GetObject("ImageListLarge.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ImageListLarge.TransparentColor = System.Drawing.Color.White
        Me.ImageListLarge.Images.SetKeyName(0, "crm_logo.ico")
        Me.ImageListLarge.Images.SetKeyName(1, "olContact.ico")
        Me.ImageListLarge.Images.SetKeyName(2, "journal.bmp")
        Me.ImageListLarge.Images.SetKeyName(3, "phonegrün.bmp")
        Me.ImageListLarge.Images.SetKeyName(4, "phonerot.bmp")
        Me.ImageListLarge.Images.SetKeyName(5, "activity.gif")
        Me.ImageListLarge.Images.SetKeyName(6, "email.gif")
        Me.ImageListLarge.Images.SetKeyName(7, "gruen.ico")
        Me.ImageListLarge.Images.SetKeyName(8, "refresh32.png")
        Me.ImageListLarge.Images.SetKeyName(9, "Task.ico")
        Me.ImageListLarge.Images.SetKeyName(10, "elledex.ico")
        Me.ImageListLarge.Images.SetKeyName(11, "Direction_Incoming.png")
        Me.ImageListLarge.Images.SetKeyName(12, "Direction_Outgoing.png")
        '
        'RibbonPageMain
        '
        Me.RibbonPageMain.Groups.AddRange(New DevExpress.XtraBars.Ribbon.RibbonPageGroup() {Me.RibbonPageGroupCall, Me.RibbonPageGroupEditOpen, Me.RibbonPageGroupFilter, Me.RibbonPageGroupRefresh})
        Me.RibbonPageMain.Name = "RibbonPageMain"
        '
        'RibbonPageGroupCall
        '
        Me.RibbonPageGroupCall.ItemLinks.Add(Me.btnCall)
        Me.RibbonPageGroupCall.Name = "RibbonPageGroupCall"
        '
        'RibbonPageGroupEditOpen
        '
        Me.RibbonPageGroupEditOpen.ItemLinks.Add(Me.btnJournal)
        Me.RibbonPageGroupEditOpen.ItemLinks.Add(Me.btnContact)
        Me.RibbonPageGroupEditOpen.ItemLinks.Add(Me.btnTask)
        Me.RibbonPageGroupEditOpen.ItemLinks.Add(Me.btnOITask, True)
        Me.RibbonPageGroupEditOpen.ItemLinks.Add(Me.btnEMail)
        Me.RibbonPageGroupEditOpen.Name = "RibbonPageGroupEditOpen"
        Me.RibbonPageGroupEditOpen.Text = "Open / Create"
        '
        'RibbonPageGroupFilter
        '
        Me.RibbonPageGroupFilter.ItemLinks.Add(Me.BarButtonItemFilterIn)
        Me.RibbonPageGroupFilter.ItemLinks.Add(Me.BarButtonItemMissinCallsFilter)
        Me.RibbonPageGroupFilter.ItemLinks.Add(Me.BarButtonItemFilterOut, True)
        Me.RibbonPageGroupFilter.ItemLinks.Add(Me.BarButtonItemNotReachedCallsFilter)
        Me.RibbonPageGroupFilter.Name = "RibbonPageGroupFilter"
        Me.RibbonPageGroupFilter.Text = "Filter"
        '
        'RibbonPageGroupRefresh
        '
        Me.RibbonPageGroupRefresh.ItemLinks.Add(Me.BarButtonItemRefresh)
        Me.RibbonPageGroupRefresh.Name = "RibbonPageGroupRefresh"
        '
        'RibbonStatusBar
        '
        Me.RibbonStatusBar.ItemLinks.Add(Me.btnResetLayout)
        Me.RibbonStatusBar.Location = New System.Drawing.Point(0, 432)
        Me.RibbonStatusBar.Name = "RibbonStatusBar"
        Me.RibbonStatusBar.Ribbon = Me.RibbonControl
        Me.RibbonStatusBar.Size = New System.Drawing.Size(925, 32)
        '
        'ImageCollectionActivityEntries
        '
        Me.ImageCollectionActivityEntries.ImageStream = CType(resources.GetObject("ImageCollectionActivityEntries.ImageStream"), DevExpress.Utils.ImageCollectionStreamer)
        Me.ImageCollectionActivityEntries.TransparentColor = System.Drawing.Color.Transparent
        Me.ImageCollectionActivityEntries.Images.SetKeyName(0, "Type_Appointment.png")
        Me.ImageCollectionActivityEntries.Images.SetKeyName(1, "Type_Call.png")
        Me.ImageCollectionActivityEntries.Images.SetKeyName(2, "Type_Document.png")
        Me.ImageCollectionActivityEntries.Images.SetKeyName(3, "Type_Excel.png")
        Me.ImageCollectionActivityEntries.Images.SetKeyName(4, "Type_History.png")
        Me.ImageCollectionActivityEntries.Images.SetKeyName(5, "Type_Link.png")
        Me.ImageCollectionActivityEntries.Images.SetKeyName(6, "Type_Mail.png")
        Me.ImageCollectionActivityEntries.Images.SetKeyName(7, "Type_Pdf.png")
        Me.ImageCollectionActivityEntries.Images.SetKeyName(8, "Type_Task.png")
        Me.ImageCollectionActivityEntries.Images.SetKeyName(9, "Type_Text.png")
        Me.ImageCollectionActivityEntries.Images.SetKeyName(10, "Type_Word.png")
        Me.ImageCollectionActivityEntries.Images.SetKeyName(11, "AttachFile16.png")
        Me.ImageCollectionActivityEntries.Images.SetKeyName(12, "ReminderGallery16.png")
        Me.ImageCollectionActivityEntries.Images.SetKeyName(13, "microphone-icon16.png")
        Me.ImageCollectionActivityEntries.Images.SetKeyName(14, "Clarification.png")
        Me.ImageCollectionActivityEntries.Images.SetKeyName(15, "Direction.png")
        Me.ImageCollectionActivityEntries.Images.SetKeyName(16, "Direction_Incoming.png")
        Me.ImageCollectionActivityEntries.Images.SetKeyName(17, "Direction_Outgoing.png")
        Me.ImageCollectionActivityEntries.Images.SetKeyName(18, "Intern.png")
        Me.ImageCollectionActivityEntries.Images.SetKeyName(19, "Post.png")
        '
        'GridControl1
        '
        Me.GridControl1.Cursor = System.Windows.Forms.Cursors.Default
        Me.GridControl1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.GridControl1.Location = New System.Drawing.Point(0, 124)
        Me.GridControl1.LookAndFeel.SkinName = "Visual Studio 2013 Blue"
        Me.GridControl1.MainView = Me.GridView1
        Me.GridControl1.MenuManager = Me.RibbonControl
        Me.GridControl1.Name = "GridControl1"
        Me.GridControl1.RepositoryItems.AddRange(New DevExpress.XtraEditors.Repository.RepositoryItem() {Me.RepositoryItemCheckEdit1, Me.RepositoryItemDateEditCallTime, Me.RepositoryItemImageComboBoxDirection, Me.RepositoryItemTimeEditDuration})
        Me.GridControl1.Size = New System.Drawing.Size(925, 308)
        Me.GridControl1.TabIndex = 5
        Me.GridControl1.ViewCollection.AddRange(New DevExpress.XtraGrid.Views.Base.BaseView() {Me.GridView1})
        '
        'GridView1
        '
        Me.GridView1.Columns.AddRange(New DevExpress.XtraGrid.Columns.GridColumn() {Me.GridColumnOut, Me.GridColumnFullname, Me.GridColumnCompany, Me.GridColumnNumber, Me.GridColumnCallTime, Me.GridColumnDuration, Me.GridColumnMSN, Me.GridColumnIntern, Me.GridColumnCallID, Me.GridColumnTyp})
        Me.GridView1.CustomizationFormBounds = New System.Drawing.Rectangle(-1157, 493, 216, 178)
        StyleFormatCondition1.Appearance.Font = New System.Drawing.Font("Tahoma", 10.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        StyleFormatCondition1.Appearance.ForeColor = System.Drawing.Color.Black
        StyleFormatCondition1.Appearance.Options.UseFont = True
        StyleFormatCondition1.Appearance.Options.UseForeColor = True
        StyleFormatCondition1.ApplyToRow = True
        StyleFormatCondition1.Condition = DevExpress.XtraGrid.FormatConditionEnum.Expression
        StyleFormatCondition1.Expression = "[Out] = False and [Duration] = '00:00:00'"
        StyleFormatCondition2.Appearance.BorderColor = System.Drawing.Color.Silver
        StyleFormatCondition2.Appearance.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Italic)
        StyleFormatCondition2.Appearance.Options.UseBorderColor = True
        StyleFormatCondition2.Appearance.Options.UseFont = True
        StyleFormatCondition2.ApplyToRow = True
        StyleFormatCondition2.Condition = DevExpress.XtraGrid.FormatConditionEnum.Expression
        StyleFormatCondition2.Expression = "[Out] = True and [Duration] = '00:00:00'"
        Me.GridView1.FormatConditions.AddRange(New DevExpress.XtraGrid.StyleFormatCondition() {StyleFormatCondition1, StyleFormatCondition2})
        Me.GridView1.GridControl = Me.GridControl1
        Me.GridView1.Name = "GridView1"
        Me.GridView1.OptionsLayout.Columns.AddNewColumns = False
        Me.GridView1.OptionsLayout.Columns.StoreAllOptions = True
        Me.GridView1.OptionsLayout.Columns.StoreAppearance = True
        Me.GridView1.OptionsView.ShowAutoFilterRow = True
        Me.GridView1.OptionsView.ShowGroupPanel = False
        Me.GridView1.SortInfo.AddRange(New DevExpress.XtraGrid.Columns.GridColumnSortInfo() {New DevExpress.XtraGrid.Columns.GridColumnSortInfo(Me.GridColumnCallTime, DevExpress.Data.ColumnSortOrder.Descending)})
        '
        'GridColumnOut
        '
        Me.GridColumnOut.Caption = "Call"
        Me.GridColumnOut.ColumnEdit = Me.RepositoryItemImageComboBoxDirection
        Me.GridColumnOut.FieldName = "Out"
        Me.GridColumnOut.Image = My.Resources.Resources.Direction
        Me.GridColumnOut.Name = "GridColumnOut"
        Me.GridColumnOut.OptionsColumn.FixedWidth = True
        Me.GridColumnOut.OptionsColumn.ReadOnly = True
        Me.GridColumnOut.OptionsColumn.ShowCaption = False
        Me.GridColumnOut.Visible = True
        Me.GridColumnOut.VisibleIndex = 0
        Me.GridColumnOut.Width = 27
        '
        'RepositoryItemImageComboBoxDirection
        '
        Me.RepositoryItemImageComboBoxDirection.AutoHeight = False
        Me.RepositoryItemImageComboBoxDirection.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.RepositoryItemImageComboBoxDirection.GlyphAlignment = DevExpress.Utils.HorzAlignment.Center
        Me.RepositoryItemImageComboBoxDirection.Items.AddRange(New DevExpress.XtraEditors.Controls.ImageComboBoxItem() {New DevExpress.XtraEditors.Controls.ImageComboBoxItem("Eingehend", False, 16), New DevExpress.XtraEditors.Controls.ImageComboBoxItem("Ausgehend", True, 17)})
        Me.RepositoryItemImageComboBoxDirection.Name = "RepositoryItemImageComboBoxDirection"
        Me.RepositoryItemImageComboBoxDirection.SmallImages = Me.ImageCollectionActivityEntries
        '
        'GridColumnFullname
        '
        Me.GridColumnFullname.Caption = "Name"
        Me.GridColumnFullname.FieldName = "FullName"
        Me.GridColumnFullname.Name = "GridColumnFullname"
        Me.GridColumnFullname.OptionsColumn.ReadOnly = True
        Me.GridColumnFullname.Visible = True
        Me.GridColumnFullname.VisibleIndex = 1
        Me.GridColumnFullname.Width = 194
        '
        'GridColumnCompany
        '
        Me.GridColumnCompany.Caption = "Company"
        Me.GridColumnCompany.FieldName = "Company"
        Me.GridColumnCompany.Name = "GridColumnCompany"
        Me.GridColumnCompany.OptionsColumn.ReadOnly = True
        Me.GridColumnCompany.Visible = True
        Me.GridColumnCompany.VisibleIndex = 2
        Me.GridColumnCompany.Width = 228
        '
        'GridColumnNumber
        '
        Me.GridColumnNumber.Caption = "Number"
        Me.GridColumnNumber.FieldName = "Number"
        Me.GridColumnNumber.Name = "GridColumnNumber"
        Me.GridColumnNumber.OptionsColumn.ReadOnly = True
        Me.GridColumnNumber.Visible = True
        Me.GridColumnNumber.VisibleIndex = 3
        Me.GridColumnNumber.Width = 307
        '
        'GridColumnCallTime
        '
        Me.GridColumnCallTime.Caption = "Time"
        Me.GridColumnCallTime.ColumnEdit = Me.RepositoryItemDateEditCallTime
        Me.GridColumnCallTime.DisplayFormat.FormatString = "g"
        Me.GridColumnCallTime.DisplayFormat.FormatType = DevExpress.Utils.FormatType.DateTime
        Me.GridColumnCallTime.FieldName = "calltime"
        Me.GridColumnCallTime.Name = "GridColumnCallTime"
        Me.GridColumnCallTime.OptionsColumn.ReadOnly = True
        Me.GridColumnCallTime.Visible = True
        Me.GridColumnCallTime.VisibleIndex = 4
        Me.GridColumnCallTime.Width = 139
        '
        'RepositoryItemDateEditCallTime
        '
        Me.RepositoryItemDateEditCallTime.AutoHeight = False
        Me.RepositoryItemDateEditCallTime.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.RepositoryItemDateEditCallTime.CalendarTimeProperties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.RepositoryItemDateEditCallTime.Name = "RepositoryItemDateEditCallTime"
        '
        'GridColumnDuration
        '
        Me.GridColumnDuration.Caption = "Duration (minutes)"
        Me.GridColumnDuration.ColumnEdit = Me.RepositoryItemTimeEditDuration
        Me.GridColumnDuration.FieldName = "Duration"
        Me.GridColumnDuration.Name = "GridColumnDuration"
        Me.GridColumnDuration.OptionsColumn.ReadOnly = True
        Me.GridColumnDuration.Width = 97
        '
        'RepositoryItemTimeEditDuration
        '
        Me.RepositoryItemTimeEditDuration.AutoHeight = False
        Me.RepositoryItemTimeEditDuration.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.RepositoryItemTimeEditDuration.Mask.EditMask = ""
        Me.RepositoryItemTimeEditDuration.Name = "RepositoryItemTimeEditDuration"
        '
        'GridColumnMSN
        '
        Me.GridColumnMSN.Caption = "MSN"
        Me.GridColumnMSN.FieldName = "Msn"
        Me.GridColumnMSN.Name = "GridColumnMSN"
        Me.GridColumnMSN.OptionsColumn.ReadOnly = True
        Me.GridColumnMSN.Width = 67
        '
        'GridColumnIntern
        '
        Me.GridColumnIntern.Caption = "Intern"
        Me.GridColumnIntern.ColumnEdit = Me.RepositoryItemCheckEdit1
        Me.GridColumnIntern.FieldName = "Intern"
        Me.GridColumnIntern.Name = "GridColumnIntern"
        Me.GridColumnIntern.OptionsColumn.ReadOnly = True
        Me.GridColumnIntern.Width = 48
        '
        'RepositoryItemCheckEdit1
        '
        Me.RepositoryItemCheckEdit1.AutoHeight = False
        Me.RepositoryItemCheckEdit1.Caption = "Check"
        Me.RepositoryItemCheckEdit1.Name = "RepositoryItemCheckEdit1"
        '
        'GridColumnCallID
        '
        Me.GridColumnCallID.Caption = "Call-ID"
        Me.GridColumnCallID.FieldName = "CallID"
        Me.GridColumnCallID.Name = "GridColumnCallID"
        Me.GridColumnCallID.OptionsColumn.ReadOnly = True
        '
        'GridColumnTyp
        '
        Me.GridColumnTyp.Caption = "Typ"
        Me.GridColumnTyp.FieldName = "Typ"
        Me.GridColumnTyp.Name = "GridColumnTyp"
        Me.GridColumnTyp.OptionsColumn.AllowShowHide = False
        Me.GridColumnTyp.OptionsColumn.ReadOnly = True
        '
        'ImageCollection1
        '
        Me.ImageCollection1.ImageStream = CType(resources.GetObject("ImageCollection1.ImageStream"), DevExpress.Utils.ImageCollectionStreamer)
        Me.ImageCollection1.TransparentColor = System.Drawing.Color.Transparent
        Me.ImageCollection1.Images.SetKeyName(0, "Direction_Incoming.png")
        Me.ImageCollection1.Images.SetKeyName(1, "Direction_Outgoing.png")
        '
        'frmLastCalls
        '
        Me.Appearance.BackColor = System.Drawing.Color.FromArgb(CType(CType(207, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(238, Byte), Integer))
        Me.Appearance.ForeColor = System.Drawing.Color.FromArgb(CType(CType(30, Byte), Integer), CType(CType(57, Byte), Integer), CType(CType(91, Byte), Integer))
        Me.Appearance.Options.UseBackColor = True
        Me.Appearance.Options.UseForeColor = True
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(925, 464)
        Me.Controls.Add(Me.GridControl1)
        Me.Controls.Add(Me.RibbonStatusBar)
        Me.Controls.Add(Me.RibbonControl)
        Me.Cursor = System.Windows.Forms.Cursors.Hand
        Me.DataBindings.Add(New System.Windows.Forms.Binding("Location", My.MySettings.Default, "frmLastCallsLocation", True, System.Windows.Forms.DataSourceUpdateMode.OnPropertyChanged))
        Me.DataBindings.Add(New System.Windows.Forms.Binding("Size", My.MySettings.Default, "frmLastCallsSize", True, System.Windows.Forms.DataSourceUpdateMode.OnPropertyChanged))
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Location = My.MySettings.Default.frmLastCallsLocation
        Me.MinimizeBox = False
        Me.MinimumSize = New System.Drawing.Size(650, 324)
        Me.Name = "frmLastCalls"
        Me.Ribbon = Me.RibbonControl
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.StatusBar = Me.RibbonStatusBar
        Me.Text = "TordeZa - Last Calls"
        CType(Me.RibbonControl, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.BarAndDockingController1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ImageCollectionActivityEntries, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.GridControl1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.GridView1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.RepositoryItemImageComboBoxDirection, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.RepositoryItemDateEditCallTime.CalendarTimeProperties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.RepositoryItemDateEditCallTime, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.RepositoryItemTimeEditDuration, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.RepositoryItemCheckEdit1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ImageCollection1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents RibbonControl As DevExpress.XtraBars.Ribbon.RibbonControl
    Friend WithEvents RibbonPageMain As DevExpress.XtraBars.Ribbon.RibbonPage
    Friend WithEvents RibbonPageGroupCall As DevExpress.XtraBars.Ribbon.RibbonPageGroup
    Friend WithEvents RibbonStatusBar As DevExpress.XtraBars.Ribbon.RibbonStatusBar
    Friend WithEvents btnCall As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents btnJournal As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents btnContact As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents btnTask As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents btnEMail As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents ImageListLarge As System.Windows.Forms.ImageList
    Friend WithEvents ImageListSmall As System.Windows.Forms.ImageList
    Friend WithEvents BarButtonItem1 As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents BarButtonItem2 As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents BarButtonItemFilterIn As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents BarButtonItemFilterOut As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents RibbonPageGroupEditOpen As DevExpress.XtraBars.Ribbon.RibbonPageGroup
    Friend WithEvents RibbonPageGroupFilter As DevExpress.XtraBars.Ribbon.RibbonPageGroup
    Friend WithEvents ImageCollectionActivityEntries As DevExpress.Utils.ImageCollection
    Friend WithEvents GridControl1 As DevExpress.XtraGrid.GridControl
    Friend WithEvents GridView1 As DevExpress.XtraGrid.Views.Grid.GridView
    Friend WithEvents GridColumnNumber As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents GridColumnMSN As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents GridColumnCallID As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents GridColumnOut As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents GridColumnIntern As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents GridColumnCallTime As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents GridColumnDuration As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents RepositoryItemCheckEdit1 As DevExpress.XtraEditors.Repository.RepositoryItemCheckEdit
    Friend WithEvents RepositoryItemDateEditCallTime As DevExpress.XtraEditors.Repository.RepositoryItemDateEdit
    Friend WithEvents BarButtonItemRefresh As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents RibbonPageGroupRefresh As DevExpress.XtraBars.Ribbon.RibbonPageGroup
    Friend WithEvents GridColumnCompany As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents GridColumnFullname As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents BarButtonItemNotReachedCallsFilter As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents BarButtonItemMissinCallsFilter As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents BarButtonGroup1 As DevExpress.XtraBars.BarButtonGroup
    Friend WithEvents BarStaticItem1 As DevExpress.XtraBars.BarStaticItem
    Friend WithEvents btnOITask As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents ImageCollection1 As DevExpress.Utils.ImageCollection
    Friend WithEvents RepositoryItemImageComboBoxDirection As DevExpress.XtraEditors.Repository.RepositoryItemImageComboBox
    Friend WithEvents RepositoryItemTimeEditDuration As DevExpress.XtraEditors.Repository.RepositoryItemTimeEdit
    Friend WithEvents GridColumnTyp As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents btnResetLayout As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents BarAndDockingController1 As DevExpress.XtraBars.BarAndDockingController
End Class
