<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmOD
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
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmOD))
        Me.tmrRefresh = New System.Windows.Forms.Timer(Me.components)
        Me.TabControl1 = New System.Windows.Forms.TabControl()
        Me.tabDashboard = New System.Windows.Forms.TabPage()
        Me.flow = New System.Windows.Forms.FlowLayoutPanel()
        Me.tabResults = New System.Windows.Forms.TabPage()
        Me.dvGridResults = New System.Windows.Forms.DataGridView()
        Me.FlowLayoutPanel1 = New System.Windows.Forms.FlowLayoutPanel()
        Me.butExport = New System.Windows.Forms.Button()
        Me.tabConfigure = New System.Windows.Forms.TabPage()
        Me.flowBottom = New System.Windows.Forms.FlowLayoutPanel()
        Me.butSaveConfig = New System.Windows.Forms.Button()
        Me.butUpdate = New System.Windows.Forms.Button()
        Me.dvConfigure = New System.Windows.Forms.DataGridView()
        Me.scriptMenu = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.bgExport = New System.ComponentModel.BackgroundWorker()
        Me.Title = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.ValueQuery = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.ViewQuery = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.BackgroundColor = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Enabled = New System.Windows.Forms.DataGridViewCheckBoxColumn()
        Me.TabControl1.SuspendLayout()
        Me.tabDashboard.SuspendLayout()
        Me.tabResults.SuspendLayout()
        CType(Me.dvGridResults, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.FlowLayoutPanel1.SuspendLayout()
        Me.tabConfigure.SuspendLayout()
        Me.flowBottom.SuspendLayout()
        CType(Me.dvConfigure, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'tmrRefresh
        '
        Me.tmrRefresh.Enabled = True
        Me.tmrRefresh.Interval = 300000
        '
        'TabControl1
        '
        Me.TabControl1.Controls.Add(Me.tabDashboard)
        Me.TabControl1.Controls.Add(Me.tabResults)
        Me.TabControl1.Controls.Add(Me.tabConfigure)
        Me.TabControl1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TabControl1.Font = New System.Drawing.Font("Verdana", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TabControl1.Location = New System.Drawing.Point(0, 0)
        Me.TabControl1.Margin = New System.Windows.Forms.Padding(0)
        Me.TabControl1.Name = "TabControl1"
        Me.TabControl1.Padding = New System.Drawing.Point(0, 0)
        Me.TabControl1.SelectedIndex = 0
        Me.TabControl1.Size = New System.Drawing.Size(1144, 681)
        Me.TabControl1.TabIndex = 1
        '
        'tabDashboard
        '
        Me.tabDashboard.Controls.Add(Me.flow)
        Me.tabDashboard.Location = New System.Drawing.Point(4, 25)
        Me.tabDashboard.Name = "tabDashboard"
        Me.tabDashboard.Padding = New System.Windows.Forms.Padding(3)
        Me.tabDashboard.Size = New System.Drawing.Size(1136, 652)
        Me.tabDashboard.TabIndex = 0
        Me.tabDashboard.Text = "Dashboard"
        Me.tabDashboard.UseVisualStyleBackColor = True
        '
        'flow
        '
        Me.flow.BackColor = System.Drawing.SystemColors.Control
        Me.flow.Dock = System.Windows.Forms.DockStyle.Fill
        Me.flow.Location = New System.Drawing.Point(3, 3)
        Me.flow.Margin = New System.Windows.Forms.Padding(0)
        Me.flow.Name = "flow"
        Me.flow.Size = New System.Drawing.Size(1130, 646)
        Me.flow.TabIndex = 1
        '
        'tabResults
        '
        Me.tabResults.Controls.Add(Me.dvGridResults)
        Me.tabResults.Controls.Add(Me.FlowLayoutPanel1)
        Me.tabResults.Location = New System.Drawing.Point(4, 25)
        Me.tabResults.Name = "tabResults"
        Me.tabResults.Padding = New System.Windows.Forms.Padding(3)
        Me.tabResults.Size = New System.Drawing.Size(1136, 652)
        Me.tabResults.TabIndex = 1
        Me.tabResults.Text = "Results"
        Me.tabResults.UseVisualStyleBackColor = True
        '
        'dvGridResults
        '
        Me.dvGridResults.AllowUserToAddRows = False
        Me.dvGridResults.AllowUserToDeleteRows = False
        Me.dvGridResults.AllowUserToResizeRows = False
        Me.dvGridResults.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.Fill
        Me.dvGridResults.BackgroundColor = System.Drawing.Color.White
        Me.dvGridResults.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dvGridResults.Dock = System.Windows.Forms.DockStyle.Fill
        Me.dvGridResults.Location = New System.Drawing.Point(3, 3)
        Me.dvGridResults.Name = "dvGridResults"
        Me.dvGridResults.ReadOnly = True
        Me.dvGridResults.RowHeadersVisible = False
        Me.dvGridResults.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.dvGridResults.Size = New System.Drawing.Size(1130, 590)
        Me.dvGridResults.TabIndex = 0
        '
        'FlowLayoutPanel1
        '
        Me.FlowLayoutPanel1.Controls.Add(Me.butExport)
        Me.FlowLayoutPanel1.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.FlowLayoutPanel1.Location = New System.Drawing.Point(3, 593)
        Me.FlowLayoutPanel1.Name = "FlowLayoutPanel1"
        Me.FlowLayoutPanel1.Size = New System.Drawing.Size(1130, 56)
        Me.FlowLayoutPanel1.TabIndex = 1
        '
        'butExport
        '
        Me.butExport.Location = New System.Drawing.Point(3, 3)
        Me.butExport.Name = "butExport"
        Me.butExport.Size = New System.Drawing.Size(120, 49)
        Me.butExport.TabIndex = 1
        Me.butExport.Text = "Export to Excel"
        Me.butExport.UseVisualStyleBackColor = True
        '
        'tabConfigure
        '
        Me.tabConfigure.Controls.Add(Me.flowBottom)
        Me.tabConfigure.Controls.Add(Me.dvConfigure)
        Me.tabConfigure.Location = New System.Drawing.Point(4, 25)
        Me.tabConfigure.Name = "tabConfigure"
        Me.tabConfigure.Size = New System.Drawing.Size(1136, 652)
        Me.tabConfigure.TabIndex = 2
        Me.tabConfigure.Text = "Configure"
        Me.tabConfigure.UseVisualStyleBackColor = True
        '
        'flowBottom
        '
        Me.flowBottom.Controls.Add(Me.butSaveConfig)
        Me.flowBottom.Controls.Add(Me.butUpdate)
        Me.flowBottom.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.flowBottom.Location = New System.Drawing.Point(0, 596)
        Me.flowBottom.Name = "flowBottom"
        Me.flowBottom.Size = New System.Drawing.Size(1136, 56)
        Me.flowBottom.TabIndex = 1
        '
        'butSaveConfig
        '
        Me.butSaveConfig.Location = New System.Drawing.Point(3, 3)
        Me.butSaveConfig.Name = "butSaveConfig"
        Me.butSaveConfig.Size = New System.Drawing.Size(75, 49)
        Me.butSaveConfig.TabIndex = 0
        Me.butSaveConfig.Text = "Save"
        Me.butSaveConfig.UseVisualStyleBackColor = True
        '
        'butUpdate
        '
        Me.butUpdate.Location = New System.Drawing.Point(84, 3)
        Me.butUpdate.Name = "butUpdate"
        Me.butUpdate.Size = New System.Drawing.Size(85, 49)
        Me.butUpdate.TabIndex = 2
        Me.butUpdate.Text = "Check For Update"
        Me.butUpdate.UseVisualStyleBackColor = True
        '
        'dvConfigure
        '
        Me.dvConfigure.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.Fill
        Me.dvConfigure.BackgroundColor = System.Drawing.Color.White
        Me.dvConfigure.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dvConfigure.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.Title, Me.ValueQuery, Me.ViewQuery, Me.BackgroundColor, Me.Enabled})
        Me.dvConfigure.Dock = System.Windows.Forms.DockStyle.Fill
        Me.dvConfigure.Location = New System.Drawing.Point(0, 0)
        Me.dvConfigure.MultiSelect = False
        Me.dvConfigure.Name = "dvConfigure"
        Me.dvConfigure.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.dvConfigure.Size = New System.Drawing.Size(1136, 652)
        Me.dvConfigure.TabIndex = 0
        '
        'scriptMenu
        '
        Me.scriptMenu.Name = "scriptMenu"
        Me.scriptMenu.Size = New System.Drawing.Size(61, 4)
        '
        'bgExport
        '
        '
        'Title
        '
        Me.Title.HeaderText = "Title"
        Me.Title.MinimumWidth = 100
        Me.Title.Name = "Title"
        Me.Title.ToolTipText = "The name of the block. It should be < 40 characters to be fully visible."
        '
        'ValueQuery
        '
        Me.ValueQuery.FillWeight = 116.3821!
        Me.ValueQuery.HeaderText = "ValueQuery"
        Me.ValueQuery.MinimumWidth = 200
        Me.ValueQuery.Name = "ValueQuery"
        Me.ValueQuery.ToolTipText = "This is the SQL query that gets the count which shows in the block."
        '
        'ViewQuery
        '
        Me.ViewQuery.FillWeight = 116.3821!
        Me.ViewQuery.HeaderText = "ViewQuery"
        Me.ViewQuery.MinimumWidth = 200
        Me.ViewQuery.Name = "ViewQuery"
        Me.ViewQuery.ToolTipText = "This is the query that lists objects. Use a Computer ID column to allow the agen" & _
    "t to be opened via doubleclick."
        '
        'BackgroundColor
        '
        Me.BackgroundColor.FillWeight = 58.19104!
        Me.BackgroundColor.HeaderText = "BackgroundColor"
        Me.BackgroundColor.MinimumWidth = 130
        Me.BackgroundColor.Name = "BackgroundColor"
        Me.BackgroundColor.ToolTipText = "This is the HTML background color. Prepend the #."
        '
        'Enabled
        '
        Me.Enabled.FillWeight = 29.09552!
        Me.Enabled.HeaderText = "Enabled"
        Me.Enabled.MinimumWidth = 50
        Me.Enabled.Name = "Enabled"
        Me.Enabled.ToolTipText = "Check to show the block. Unchecking will hide it from the dashboard but keep it i" & _
    "n the database."
        '
        'frmOD
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(1144, 681)
        Me.Controls.Add(Me.TabControl1)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "frmOD"
        Me.Text = "Operators Dashboard"
        Me.TabControl1.ResumeLayout(False)
        Me.tabDashboard.ResumeLayout(False)
        Me.tabResults.ResumeLayout(False)
        CType(Me.dvGridResults, System.ComponentModel.ISupportInitialize).EndInit()
        Me.FlowLayoutPanel1.ResumeLayout(False)
        Me.tabConfigure.ResumeLayout(False)
        Me.flowBottom.ResumeLayout(False)
        CType(Me.dvConfigure, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents tmrRefresh As System.Windows.Forms.Timer
    Friend WithEvents TabControl1 As System.Windows.Forms.TabControl
    Friend WithEvents tabDashboard As System.Windows.Forms.TabPage
    Friend WithEvents flow As System.Windows.Forms.FlowLayoutPanel
    Friend WithEvents tabResults As System.Windows.Forms.TabPage
    Friend WithEvents dvGridResults As System.Windows.Forms.DataGridView
    Friend WithEvents tabConfigure As System.Windows.Forms.TabPage
    Friend WithEvents flowBottom As System.Windows.Forms.FlowLayoutPanel
    Friend WithEvents butSaveConfig As System.Windows.Forms.Button
    Friend WithEvents dvConfigure As System.Windows.Forms.DataGridView
    Friend WithEvents scriptMenu As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents butUpdate As System.Windows.Forms.Button
    Friend WithEvents bgExport As System.ComponentModel.BackgroundWorker
    Friend WithEvents FlowLayoutPanel1 As System.Windows.Forms.FlowLayoutPanel
    Friend WithEvents butExport As System.Windows.Forms.Button
    Friend WithEvents Title As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents ValueQuery As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents ViewQuery As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents BackgroundColor As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Enabled As System.Windows.Forms.DataGridViewCheckBoxColumn

End Class
