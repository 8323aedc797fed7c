<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ADUserForm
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
        Me.BackgroundWorker1 = New System.ComponentModel.BackgroundWorker()
        Me.TextEditSearchGroup = New DevExpress.XtraEditors.TextEdit()
        Me.LabelControl1 = New DevExpress.XtraEditors.LabelControl()
        Me.SimpleButtonSearch = New DevExpress.XtraEditors.SimpleButton()
        Me.SimpleButtonAbort = New DevExpress.XtraEditors.SimpleButton()
        Me.SimpleButtonOK = New DevExpress.XtraEditors.SimpleButton()
        Me.colShortSign = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.colPosition = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.colComment = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.colCity = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.colPLZ = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.colStrasse = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.SimpleButtonMarkContactsAdded = New DevExpress.XtraEditors.SimpleButton()
        Me.colEMail = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.colMobil = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.colTelephone = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.colADGroups = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.colDepartment = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.colGivenname = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.colSurname = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.colName = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.colAccountName = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.RepositoryItemCheckEdit1 = New DevExpress.XtraEditors.Repository.RepositoryItemCheckEdit()
        Me.colAdded = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.GridView1 = New DevExpress.XtraGrid.Views.Grid.GridView()
        Me.colFax = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.colTAPI = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.ColIndexer = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.colAdmin = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.colIP = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.colPCName = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.colIDAD = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.colDynamicContactFolders = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.colExtension = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.GridControl1 = New DevExpress.XtraGrid.GridControl()
        CType(Me.TextEditSearchGroup.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.RepositoryItemCheckEdit1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.GridView1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.GridControl1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'BackgroundWorker1
        '
        Me.BackgroundWorker1.WorkerReportsProgress = True
        Me.BackgroundWorker1.WorkerSupportsCancellation = True
        '
        'TextEditSearchGroup
        '
        Me.TextEditSearchGroup.Location = New System.Drawing.Point(58, 13)
        Me.TextEditSearchGroup.Name = "TextEditSearchGroup"
        Me.TextEditSearchGroup.Size = New System.Drawing.Size(361, 20)
        Me.TextEditSearchGroup.TabIndex = 12
        '
        'LabelControl1
        '
        Me.LabelControl1.Location = New System.Drawing.Point(13, 16)
        Me.LabelControl1.Name = "LabelControl1"
        Me.LabelControl1.Size = New System.Drawing.Size(39, 13)
        Me.LabelControl1.TabIndex = 11
        Me.LabelControl1.Text = "Gruppe:"
        '
        'SimpleButtonSearch
        '
        Me.SimpleButtonSearch.Location = New System.Drawing.Point(425, 10)
        Me.SimpleButtonSearch.Name = "SimpleButtonSearch"
        Me.SimpleButtonSearch.Size = New System.Drawing.Size(75, 23)
        Me.SimpleButtonSearch.TabIndex = 10
        Me.SimpleButtonSearch.Text = "&Suche starten"
        '
        'SimpleButtonAbort
        '
        Me.SimpleButtonAbort.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.SimpleButtonAbort.DialogResult = System.Windows.Forms.DialogResult.Abort
        Me.SimpleButtonAbort.Location = New System.Drawing.Point(616, 530)
        Me.SimpleButtonAbort.Name = "SimpleButtonAbort"
        Me.SimpleButtonAbort.Size = New System.Drawing.Size(75, 23)
        Me.SimpleButtonAbort.TabIndex = 9
        Me.SimpleButtonAbort.Text = "&Abbruch"
        '
        'SimpleButtonOK
        '
        Me.SimpleButtonOK.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.SimpleButtonOK.Location = New System.Drawing.Point(697, 530)
        Me.SimpleButtonOK.Name = "SimpleButtonOK"
        Me.SimpleButtonOK.Size = New System.Drawing.Size(75, 23)
        Me.SimpleButtonOK.TabIndex = 8
        Me.SimpleButtonOK.Text = "&Übernehmen"
        '
        'colShortSign
        '
        Me.colShortSign.Caption = "Initialien"
        Me.colShortSign.FieldName = "ShortSign"
        Me.colShortSign.Name = "colShortSign"
        '
        'colPosition
        '
        Me.colPosition.Caption = "Position"
        Me.colPosition.FieldName = "Position"
        Me.colPosition.Name = "colPosition"
        '
        'colComment
        '
        Me.colComment.Caption = "Kommentar"
        Me.colComment.FieldName = "Comment"
        Me.colComment.Name = "colComment"
        '
        'colCity
        '
        Me.colCity.Caption = "Stadt"
        Me.colCity.FieldName = "City"
        Me.colCity.Name = "colCity"
        '
        'colPLZ
        '
        Me.colPLZ.Caption = "PLZ"
        Me.colPLZ.FieldName = "PLZ"
        Me.colPLZ.Name = "colPLZ"
        '
        'colStrasse
        '
        Me.colStrasse.Caption = "Strasse"
        Me.colStrasse.FieldName = "Street"
        Me.colStrasse.Name = "colStrasse"
        '
        'SimpleButtonMarkContactsAdded
        '
        Me.SimpleButtonMarkContactsAdded.Location = New System.Drawing.Point(590, 10)
        Me.SimpleButtonMarkContactsAdded.Name = "SimpleButtonMarkContactsAdded"
        Me.SimpleButtonMarkContactsAdded.Size = New System.Drawing.Size(182, 23)
        Me.SimpleButtonMarkContactsAdded.TabIndex = 13
        Me.SimpleButtonMarkContactsAdded.Text = "&Auswahl (nicht) markieren"
        '
        'colEMail
        '
        Me.colEMail.Caption = "E-Mail"
        Me.colEMail.FieldName = "EMail"
        Me.colEMail.Name = "colEMail"
        Me.colEMail.Width = 92
        '
        'colMobil
        '
        Me.colMobil.Caption = "Mobil"
        Me.colMobil.FieldName = "Mobil"
        Me.colMobil.Name = "colMobil"
        Me.colMobil.Width = 84
        '
        'colTelephone
        '
        Me.colTelephone.Caption = "Telefon"
        Me.colTelephone.FieldName = "Telephone"
        Me.colTelephone.Name = "colTelephone"
        Me.colTelephone.Width = 84
        '
        'colADGroups
        '
        Me.colADGroups.Caption = "AD-Gruppen"
        Me.colADGroups.FieldName = "ADGroups"
        Me.colADGroups.Name = "colADGroups"
        '
        'colDepartment
        '
        Me.colDepartment.Caption = "Abteilung"
        Me.colDepartment.FieldName = "Department"
        Me.colDepartment.Name = "colDepartment"
        '
        'colGivenname
        '
        Me.colGivenname.Caption = "Vorname"
        Me.colGivenname.FieldName = "Givenname"
        Me.colGivenname.Name = "colGivenname"
        Me.colGivenname.Width = 84
        '
        'colSurname
        '
        Me.colSurname.Caption = "Nachname"
        Me.colSurname.FieldName = "Surname"
        Me.colSurname.Name = "colSurname"
        Me.colSurname.Width = 84
        '
        'colName
        '
        Me.colName.Caption = "Name"
        Me.colName.FieldName = "Name"
        Me.colName.Name = "colName"
        Me.colName.Visible = True
        Me.colName.VisibleIndex = 2
        Me.colName.Width = 84
        '
        'colAccountName
        '
        Me.colAccountName.Caption = "AccountName"
        Me.colAccountName.FieldName = "AccountName"
        Me.colAccountName.Name = "colAccountName"
        Me.colAccountName.Visible = True
        Me.colAccountName.VisibleIndex = 1
        Me.colAccountName.Width = 84
        '
        'RepositoryItemCheckEdit1
        '
        Me.RepositoryItemCheckEdit1.AutoHeight = False
        Me.RepositoryItemCheckEdit1.Caption = "Check"
        Me.RepositoryItemCheckEdit1.Name = "RepositoryItemCheckEdit1"
        '
        'colAdded
        '
        Me.colAdded.Caption = "Hinzufügen"
        Me.colAdded.ColumnEdit = Me.RepositoryItemCheckEdit1
        Me.colAdded.FieldName = "Added"
        Me.colAdded.Name = "colAdded"
        Me.colAdded.Visible = True
        Me.colAdded.VisibleIndex = 0
        Me.colAdded.Width = 62
        '
        'GridView1
        '
        Me.GridView1.Columns.AddRange(New DevExpress.XtraGrid.Columns.GridColumn() {Me.colAdded, Me.colAccountName, Me.colName, Me.colSurname, Me.colGivenname, Me.colDepartment, Me.colADGroups, Me.colTelephone, Me.colMobil, Me.colFax, Me.colEMail, Me.colStrasse, Me.colPLZ, Me.colCity, Me.colComment, Me.colPosition, Me.colShortSign, Me.colTAPI, Me.ColIndexer, Me.colAdmin, Me.colIP, Me.colPCName, Me.colIDAD, Me.colDynamicContactFolders, Me.colExtension})
        Me.GridView1.CustomizationFormBounds = New System.Drawing.Rectangle(618, 580, 216, 178)
        Me.GridView1.GridControl = Me.GridControl1
        Me.GridView1.Name = "GridView1"
        Me.GridView1.OptionsSelection.MultiSelect = True
        Me.GridView1.OptionsView.ShowAutoFilterRow = True
        '
        'colFax
        '
        Me.colFax.Caption = "Fax"
        Me.colFax.FieldName = "Fax"
        Me.colFax.Name = "colFax"
        Me.colFax.Width = 84
        '
        'colTAPI
        '
        Me.colTAPI.Caption = "TAPI"
        Me.colTAPI.FieldName = "TAPILine"
        Me.colTAPI.Name = "colTAPI"
        Me.colTAPI.Visible = True
        Me.colTAPI.VisibleIndex = 5
        '
        'ColIndexer
        '
        Me.ColIndexer.Caption = "Indexer"
        Me.ColIndexer.ColumnEdit = Me.RepositoryItemCheckEdit1
        Me.ColIndexer.FieldName = "Indexer"
        Me.ColIndexer.Name = "ColIndexer"
        Me.ColIndexer.Visible = True
        Me.ColIndexer.VisibleIndex = 6
        '
        'colAdmin
        '
        Me.colAdmin.Caption = "Administrator"
        Me.colAdmin.ColumnEdit = Me.RepositoryItemCheckEdit1
        Me.colAdmin.FieldName = "Admin"
        Me.colAdmin.Name = "colAdmin"
        Me.colAdmin.Visible = True
        Me.colAdmin.VisibleIndex = 7
        '
        'colIP
        '
        Me.colIP.Caption = "IP"
        Me.colIP.FieldName = "IP"
        Me.colIP.Name = "colIP"
        Me.colIP.Visible = True
        Me.colIP.VisibleIndex = 3
        '
        'colPCName
        '
        Me.colPCName.Caption = "PC-Name"
        Me.colPCName.FieldName = "PCName"
        Me.colPCName.Name = "colPCName"
        Me.colPCName.Visible = True
        Me.colPCName.VisibleIndex = 4
        '
        'colIDAD
        '
        Me.colIDAD.Caption = "ID Active Directory"
        Me.colIDAD.FieldName = "IDAD"
        Me.colIDAD.Name = "colIDAD"
        '
        'colDynamicContactFolders
        '
        Me.colDynamicContactFolders.Caption = "Dynamische Kontakte-Ordner"
        Me.colDynamicContactFolders.ColumnEdit = Me.RepositoryItemCheckEdit1
        Me.colDynamicContactFolders.FieldName = "DynamicContactFolders"
        Me.colDynamicContactFolders.Name = "colDynamicContactFolders"
        Me.colDynamicContactFolders.Visible = True
        Me.colDynamicContactFolders.VisibleIndex = 8
        '
        'colExtension
        '
        Me.colExtension.Caption = "Nebenstelle"
        Me.colExtension.FieldName = "Telephone"
        Me.colExtension.Name = "colExtension"
        Me.colExtension.Visible = True
        Me.colExtension.VisibleIndex = 9
        '
        'GridControl1
        '
        Me.GridControl1.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GridControl1.Location = New System.Drawing.Point(12, 39)
        Me.GridControl1.MainView = Me.GridView1
        Me.GridControl1.Name = "GridControl1"
        Me.GridControl1.RepositoryItems.AddRange(New DevExpress.XtraEditors.Repository.RepositoryItem() {Me.RepositoryItemCheckEdit1})
        Me.GridControl1.Size = New System.Drawing.Size(760, 485)
        Me.GridControl1.TabIndex = 7
        Me.GridControl1.ViewCollection.AddRange(New DevExpress.XtraGrid.Views.Base.BaseView() {Me.GridView1})
        '
        'ADUserForm
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(784, 562)
        Me.Controls.Add(Me.TextEditSearchGroup)
        Me.Controls.Add(Me.LabelControl1)
        Me.Controls.Add(Me.SimpleButtonSearch)
        Me.Controls.Add(Me.SimpleButtonAbort)
        Me.Controls.Add(Me.SimpleButtonOK)
        Me.Controls.Add(Me.SimpleButtonMarkContactsAdded)
        Me.Controls.Add(Me.GridControl1)
        Me.Name = "ADUserForm"
        Me.ShowIcon = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Benutzer ActiveDirectory auslesen"
        CType(Me.TextEditSearchGroup.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.RepositoryItemCheckEdit1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.GridView1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.GridControl1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents BackgroundWorker1 As System.ComponentModel.BackgroundWorker
    Friend WithEvents TextEditSearchGroup As DevExpress.XtraEditors.TextEdit
    Friend WithEvents LabelControl1 As DevExpress.XtraEditors.LabelControl
    Friend WithEvents SimpleButtonSearch As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents SimpleButtonAbort As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents SimpleButtonOK As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents colShortSign As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents colPosition As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents colComment As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents colCity As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents colPLZ As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents colStrasse As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents SimpleButtonMarkContactsAdded As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents colEMail As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents colMobil As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents colTelephone As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents colADGroups As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents colDepartment As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents colGivenname As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents colSurname As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents colName As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents colAccountName As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents RepositoryItemCheckEdit1 As DevExpress.XtraEditors.Repository.RepositoryItemCheckEdit
    Friend WithEvents colAdded As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents GridView1 As DevExpress.XtraGrid.Views.Grid.GridView
    Friend WithEvents colFax As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents GridControl1 As DevExpress.XtraGrid.GridControl
    Friend WithEvents colTAPI As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents ColIndexer As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents colAdmin As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents colIP As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents colPCName As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents colIDAD As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents colDynamicContactFolders As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents colExtension As DevExpress.XtraGrid.Columns.GridColumn
End Class
