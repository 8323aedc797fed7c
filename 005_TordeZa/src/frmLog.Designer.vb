<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmLog
    Inherits DevExpress.XtraEditors.XtraForm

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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmLog))
        Me.GridControl1 = New DevExpress.XtraGrid.GridControl()
        Me.LogDataTableBindingSource = New System.Windows.Forms.BindingSource(Me.components)
        Me.GridView1 = New DevExpress.XtraGrid.Views.Grid.GridView()
        Me.colEntryID = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.colEntryDate = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.colDebugText = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.colIsError = New DevExpress.XtraGrid.Columns.GridColumn()
        CType(Me.GridControl1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LogDataTableBindingSource, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.GridView1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'GridControl1
        '
        Me.GridControl1.DataSource = Me.LogDataTableBindingSource
        Me.GridControl1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.GridControl1.Location = New System.Drawing.Point(0, 0)
        Me.GridControl1.MainView = Me.GridView1
        Me.GridControl1.Name = "GridControl1"
        Me.GridControl1.Size = New System.Drawing.Size(584, 362)
        Me.GridControl1.TabIndex = 0
        Me.GridControl1.ViewCollection.AddRange(New DevExpress.XtraGrid.Views.Base.BaseView() {Me.GridView1})
        '
        'LogDataTableBindingSource
        '
        Me.LogDataTableBindingSource.DataSource = GetType(dsConfig.LogDataTable)
        '
        'GridView1
        '
        Me.GridView1.Columns.AddRange(New DevExpress.XtraGrid.Columns.GridColumn() {Me.colEntryID, Me.colEntryDate, Me.colDebugText, Me.colIsError})
        Me.GridView1.GridControl = Me.GridControl1
        Me.GridView1.GroupCount = 1
        Me.GridView1.Name = "GridView1"
        Me.GridView1.OptionsBehavior.AutoExpandAllGroups = True
        Me.GridView1.OptionsView.ShowAutoFilterRow = True
        Me.GridView1.OptionsView.ShowChildrenInGroupPanel = True
        Me.GridView1.SortInfo.AddRange(New DevExpress.XtraGrid.Columns.GridColumnSortInfo() {New DevExpress.XtraGrid.Columns.GridColumnSortInfo(Me.colEntryDate, DevExpress.Data.ColumnSortOrder.Ascending)})
        '
        'colEntryID
        '
        Me.colEntryID.FieldName = "EntryID"
        Me.colEntryID.Name = "colEntryID"
        Me.colEntryID.OptionsColumn.ReadOnly = True
        '
        'colEntryDate
        '
        Me.colEntryDate.FieldName = "EntryDate"
        Me.colEntryDate.GroupInterval = DevExpress.XtraGrid.ColumnGroupInterval.DateMonth
        Me.colEntryDate.Name = "colEntryDate"
        Me.colEntryDate.OptionsColumn.ReadOnly = True
        Me.colEntryDate.SortMode = DevExpress.XtraGrid.ColumnSortMode.Value
        '
        'colDebugText
        '
        Me.colDebugText.FieldName = "DebugText"
        Me.colDebugText.Name = "colDebugText"
        Me.colDebugText.OptionsColumn.ReadOnly = True
        Me.colDebugText.Visible = True
        Me.colDebugText.VisibleIndex = 0
        '
        'colIsError
        '
        Me.colIsError.FieldName = "IsError"
        Me.colIsError.Name = "colIsError"
        Me.colIsError.OptionsColumn.ReadOnly = True
        Me.colIsError.Visible = True
        Me.colIsError.VisibleIndex = 1
        '
        'frmLog
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(584, 362)
        Me.Controls.Add(Me.GridControl1)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.LookAndFeel.SkinName = "Office 2010 Blue"
        Me.LookAndFeel.UseDefaultLookAndFeel = False
        Me.Name = "frmLog"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "TordeZa - Log"
        CType(Me.GridControl1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LogDataTableBindingSource, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.GridView1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents GridControl1 As DevExpress.XtraGrid.GridControl
    Friend WithEvents GridView1 As DevExpress.XtraGrid.Views.Grid.GridView
    Friend WithEvents LogDataTableBindingSource As BindingSource
    Friend WithEvents colEntryID As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents colDebugText As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents colIsError As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents colEntryDate As DevExpress.XtraGrid.Columns.GridColumn
End Class
