<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class vismakundimport
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(vismakundimport))
        Me.FieldConnections = New System.Windows.Forms.DataGridView()
        Me.VismaField = New System.Windows.Forms.DataGridViewComboBoxColumn()
        Me.ExcelColumn = New System.Windows.Forms.DataGridViewComboBoxColumn()
        Me.Delete = New System.Windows.Forms.DataGridViewButtonColumn()
        Me.CommonPath = New System.Windows.Forms.TextBox()
        Me.CompanyPath = New System.Windows.Forms.TextBox()
        Me.ExcelFile = New System.Windows.Forms.TextBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.ButtonExcel = New System.Windows.Forms.Button()
        Me.ButtonCompanyFolder = New System.Windows.Forms.Button()
        Me.ButtonCommonFiles = New System.Windows.Forms.Button()
        Me.ButtonExit = New System.Windows.Forms.Button()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.ButtonImport = New System.Windows.Forms.Button()
        Me.StatusBar = New System.Windows.Forms.ProgressBar()
        Me.ExcelSheet = New System.Windows.Forms.ComboBox()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.Status = New System.Windows.Forms.ListBox()
        Me.objekttyp = New System.Windows.Forms.ComboBox()
        Me.Label7 = New System.Windows.Forms.Label()
        CType(Me.FieldConnections, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'FieldConnections
        '
        Me.FieldConnections.AllowUserToResizeRows = False
        Me.FieldConnections.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.FieldConnections.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.FieldConnections.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.FieldConnections.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.VismaField, Me.ExcelColumn, Me.Delete})
        Me.FieldConnections.EditMode = System.Windows.Forms.DataGridViewEditMode.EditOnEnter
        Me.FieldConnections.Location = New System.Drawing.Point(219, 36)
        Me.FieldConnections.Name = "FieldConnections"
        Me.FieldConnections.RowHeadersVisible = False
        Me.FieldConnections.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.CellSelect
        Me.FieldConnections.Size = New System.Drawing.Size(716, 318)
        Me.FieldConnections.TabIndex = 0
        '
        'VismaField
        '
        Me.VismaField.DisplayStyle = System.Windows.Forms.DataGridViewComboBoxDisplayStyle.ComboBox
        Me.VismaField.DisplayStyleForCurrentCellOnly = True
        Me.VismaField.Frozen = True
        Me.VismaField.HeaderText = "Fält i Visma"
        Me.VismaField.Name = "VismaField"
        Me.VismaField.Resizable = System.Windows.Forms.DataGridViewTriState.[True]
        Me.VismaField.Width = 260
        '
        'ExcelColumn
        '
        Me.ExcelColumn.DisplayStyle = System.Windows.Forms.DataGridViewComboBoxDisplayStyle.ComboBox
        Me.ExcelColumn.DisplayStyleForCurrentCellOnly = True
        Me.ExcelColumn.Frozen = True
        Me.ExcelColumn.HeaderText = "Excel-kolumn"
        Me.ExcelColumn.Name = "ExcelColumn"
        Me.ExcelColumn.Resizable = System.Windows.Forms.DataGridViewTriState.[True]
        Me.ExcelColumn.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.Automatic
        Me.ExcelColumn.Width = 260
        '
        'Delete
        '
        Me.Delete.HeaderText = ""
        Me.Delete.Name = "Delete"
        Me.Delete.Resizable = System.Windows.Forms.DataGridViewTriState.[False]
        Me.Delete.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.Automatic
        Me.Delete.Text = "X"
        Me.Delete.ToolTipText = "Ta bort rad"
        Me.Delete.UseColumnTextForButtonValue = True
        Me.Delete.Width = 20
        '
        'CommonPath
        '
        Me.CommonPath.Location = New System.Drawing.Point(15, 74)
        Me.CommonPath.Name = "CommonPath"
        Me.CommonPath.Size = New System.Drawing.Size(140, 20)
        Me.CommonPath.TabIndex = 1
        '
        'CompanyPath
        '
        Me.CompanyPath.Location = New System.Drawing.Point(15, 35)
        Me.CompanyPath.Name = "CompanyPath"
        Me.CompanyPath.Size = New System.Drawing.Size(140, 20)
        Me.CompanyPath.TabIndex = 2
        '
        'ExcelFile
        '
        Me.ExcelFile.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.ExcelFile.Location = New System.Drawing.Point(15, 294)
        Me.ExcelFile.Name = "ExcelFile"
        Me.ExcelFile.ReadOnly = True
        Me.ExcelFile.Size = New System.Drawing.Size(140, 20)
        Me.ExcelFile.TabIndex = 3
        '
        'Label1
        '
        Me.Label1.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(12, 278)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(43, 13)
        Me.Label1.TabIndex = 4
        Me.Label1.Text = "Excel-fil"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(12, 20)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(71, 13)
        Me.Label2.TabIndex = 5
        Me.Label2.Text = "Visma-företag"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(12, 58)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(93, 13)
        Me.Label3.TabIndex = 6
        Me.Label3.Text = "Gemensamma filer"
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(217, 20)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(57, 13)
        Me.Label4.TabIndex = 7
        Me.Label4.Text = "Koppla fält"
        '
        'ButtonExcel
        '
        Me.ButtonExcel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.ButtonExcel.Location = New System.Drawing.Point(158, 294)
        Me.ButtonExcel.Name = "ButtonExcel"
        Me.ButtonExcel.Size = New System.Drawing.Size(52, 20)
        Me.ButtonExcel.TabIndex = 8
        Me.ButtonExcel.Text = "Bläddra"
        Me.ButtonExcel.UseVisualStyleBackColor = True
        '
        'ButtonCompanyFolder
        '
        Me.ButtonCompanyFolder.Location = New System.Drawing.Point(158, 35)
        Me.ButtonCompanyFolder.Name = "ButtonCompanyFolder"
        Me.ButtonCompanyFolder.Size = New System.Drawing.Size(52, 20)
        Me.ButtonCompanyFolder.TabIndex = 9
        Me.ButtonCompanyFolder.Text = "Bläddra"
        Me.ButtonCompanyFolder.UseVisualStyleBackColor = True
        '
        'ButtonCommonFiles
        '
        Me.ButtonCommonFiles.Location = New System.Drawing.Point(158, 74)
        Me.ButtonCommonFiles.Name = "ButtonCommonFiles"
        Me.ButtonCommonFiles.Size = New System.Drawing.Size(53, 20)
        Me.ButtonCommonFiles.TabIndex = 10
        Me.ButtonCommonFiles.Text = "Bläddra"
        Me.ButtonCommonFiles.UseVisualStyleBackColor = True
        '
        'ButtonExit
        '
        Me.ButtonExit.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.ButtonExit.Image = CType(resources.GetObject("ButtonExit.Image"), System.Drawing.Image)
        Me.ButtonExit.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.ButtonExit.Location = New System.Drawing.Point(13, 542)
        Me.ButtonExit.Name = "ButtonExit"
        Me.ButtonExit.Padding = New System.Windows.Forms.Padding(3, 0, 0, 0)
        Me.ButtonExit.Size = New System.Drawing.Size(108, 28)
        Me.ButtonExit.TabIndex = 11
        Me.ButtonExit.Text = "&Avsluta"
        Me.ButtonExit.UseVisualStyleBackColor = True
        '
        'Label5
        '
        Me.Label5.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(12, 373)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(37, 13)
        Me.Label5.TabIndex = 12
        Me.Label5.Text = "Status"
        '
        'ButtonImport
        '
        Me.ButtonImport.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ButtonImport.Image = CType(resources.GetObject("ButtonImport.Image"), System.Drawing.Image)
        Me.ButtonImport.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.ButtonImport.Location = New System.Drawing.Point(827, 542)
        Me.ButtonImport.Name = "ButtonImport"
        Me.ButtonImport.Padding = New System.Windows.Forms.Padding(3, 0, 0, 0)
        Me.ButtonImport.Size = New System.Drawing.Size(108, 28)
        Me.ButtonImport.TabIndex = 13
        Me.ButtonImport.Text = "&Importera"
        Me.ButtonImport.UseVisualStyleBackColor = True
        '
        'StatusBar
        '
        Me.StatusBar.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.StatusBar.Location = New System.Drawing.Point(15, 507)
        Me.StatusBar.Name = "StatusBar"
        Me.StatusBar.Size = New System.Drawing.Size(921, 20)
        Me.StatusBar.TabIndex = 14
        '
        'ExcelSheet
        '
        Me.ExcelSheet.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.ExcelSheet.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ExcelSheet.FormattingEnabled = True
        Me.ExcelSheet.Location = New System.Drawing.Point(15, 333)
        Me.ExcelSheet.Name = "ExcelSheet"
        Me.ExcelSheet.Size = New System.Drawing.Size(195, 21)
        Me.ExcelSheet.TabIndex = 16
        '
        'Label6
        '
        Me.Label6.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(12, 317)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(28, 13)
        Me.Label6.TabIndex = 17
        Me.Label6.Text = "Blad"
        '
        'Status
        '
        Me.Status.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Status.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Status.FormattingEnabled = True
        Me.Status.HorizontalScrollbar = True
        Me.Status.Location = New System.Drawing.Point(15, 389)
        Me.Status.Name = "Status"
        Me.Status.ScrollAlwaysVisible = True
        Me.Status.Size = New System.Drawing.Size(920, 106)
        Me.Status.TabIndex = 18
        '
        'objekttyp
        '
        Me.objekttyp.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.objekttyp.FormattingEnabled = True
        Me.objekttyp.Items.AddRange(New Object() {"Kunder", "Leverantörer", "Artiklar", "Priser"})
        Me.objekttyp.Location = New System.Drawing.Point(15, 116)
        Me.objekttyp.Name = "objekttyp"
        Me.objekttyp.Size = New System.Drawing.Size(195, 21)
        Me.objekttyp.TabIndex = 19
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Location = New System.Drawing.Point(12, 100)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(52, 13)
        Me.Label7.TabIndex = 20
        Me.Label7.Text = "Objekttyp"
        '
        'vismakundimport
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(953, 584)
        Me.Controls.Add(Me.Label7)
        Me.Controls.Add(Me.objekttyp)
        Me.Controls.Add(Me.Status)
        Me.Controls.Add(Me.Label6)
        Me.Controls.Add(Me.ExcelSheet)
        Me.Controls.Add(Me.StatusBar)
        Me.Controls.Add(Me.ButtonImport)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.ButtonExit)
        Me.Controls.Add(Me.ButtonCommonFiles)
        Me.Controls.Add(Me.ButtonCompanyFolder)
        Me.Controls.Add(Me.ButtonExcel)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.ExcelFile)
        Me.Controls.Add(Me.CompanyPath)
        Me.Controls.Add(Me.CommonPath)
        Me.Controls.Add(Me.FieldConnections)
        Me.Name = "vismakundimport"
        Me.SizeGripStyle = System.Windows.Forms.SizeGripStyle.Hide
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Visma Dataimport 0.94"
        CType(Me.FieldConnections, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents FieldConnections As System.Windows.Forms.DataGridView
    Friend WithEvents CommonPath As System.Windows.Forms.TextBox
    Friend WithEvents CompanyPath As System.Windows.Forms.TextBox
    Friend WithEvents ExcelFile As System.Windows.Forms.TextBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents ButtonExcel As System.Windows.Forms.Button
    Friend WithEvents ButtonCompanyFolder As System.Windows.Forms.Button
    Friend WithEvents ButtonCommonFiles As System.Windows.Forms.Button
    Friend WithEvents ButtonExit As System.Windows.Forms.Button
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents ButtonImport As System.Windows.Forms.Button
    Friend WithEvents StatusBar As System.Windows.Forms.ProgressBar
    Friend WithEvents ExcelSheet As System.Windows.Forms.ComboBox
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents VismaField As System.Windows.Forms.DataGridViewComboBoxColumn
    Friend WithEvents ExcelColumn As System.Windows.Forms.DataGridViewComboBoxColumn
    Friend WithEvents Delete As System.Windows.Forms.DataGridViewButtonColumn
    Friend WithEvents Status As System.Windows.Forms.ListBox
    Friend WithEvents objekttyp As System.Windows.Forms.ComboBox
    Friend WithEvents Label7 As System.Windows.Forms.Label

End Class
