<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmShowBadges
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
        Dim DataGridViewCellStyle3 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle4 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmShowBadges))
        Me.dgvBadges = New System.Windows.Forms.DataGridView()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.Panel2 = New System.Windows.Forms.Panel()
        Me.btnSubmit = New System.Windows.Forms.Button()
        Me.lblShowBadgesToRestore = New System.Windows.Forms.Label()
        Me.colExternalID = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colRowId = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colBadges = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colBDF1 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colBDF2 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colBDF3 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colActivatedDate = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colExpiredDate = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colPinExempt = New System.Windows.Forms.DataGridViewCheckBoxColumn()
        Me.colPIN = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colInvalid = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colBattery = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colFacilityCode = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colBadgeType = New System.Windows.Forms.DataGridViewComboBoxColumn()
        Me.colRestore = New System.Windows.Forms.DataGridViewCheckBoxColumn()
        CType(Me.dgvBadges, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel1.SuspendLayout()
        Me.Panel2.SuspendLayout()
        Me.SuspendLayout()
        '
        'dgvBadges
        '
        Me.dgvBadges.AllowUserToAddRows = False
        Me.dgvBadges.AllowUserToDeleteRows = False
        Me.dgvBadges.AllowUserToOrderColumns = True
        Me.dgvBadges.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.Fill
        DataGridViewCellStyle3.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle3.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle3.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle3.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle3.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle3.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.dgvBadges.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle3
        Me.dgvBadges.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgvBadges.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.colExternalID, Me.colRowId, Me.colBadges, Me.colBDF1, Me.colBDF2, Me.colBDF3, Me.colActivatedDate, Me.colExpiredDate, Me.colPinExempt, Me.colPIN, Me.colInvalid, Me.colBattery, Me.colFacilityCode, Me.colBadgeType, Me.colRestore})
        DataGridViewCellStyle4.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle4.BackColor = System.Drawing.SystemColors.Window
        DataGridViewCellStyle4.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle4.ForeColor = System.Drawing.SystemColors.ControlText
        DataGridViewCellStyle4.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle4.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle4.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.dgvBadges.DefaultCellStyle = DataGridViewCellStyle4
        Me.dgvBadges.Dock = System.Windows.Forms.DockStyle.Fill
        Me.dgvBadges.Location = New System.Drawing.Point(0, 47)
        Me.dgvBadges.Margin = New System.Windows.Forms.Padding(4)
        Me.dgvBadges.Name = "dgvBadges"
        Me.dgvBadges.RowHeadersWidth = 123
        Me.dgvBadges.ShowCellErrors = False
        Me.dgvBadges.ShowRowErrors = False
        Me.dgvBadges.Size = New System.Drawing.Size(827, 401)
        Me.dgvBadges.TabIndex = 74
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.dgvBadges)
        Me.Panel1.Controls.Add(Me.Panel2)
        Me.Panel1.Controls.Add(Me.lblShowBadgesToRestore)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel1.Location = New System.Drawing.Point(0, 0)
        Me.Panel1.Margin = New System.Windows.Forms.Padding(4)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(827, 532)
        Me.Panel1.TabIndex = 75
        '
        'Panel2
        '
        Me.Panel2.Controls.Add(Me.btnSubmit)
        Me.Panel2.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.Panel2.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Panel2.Location = New System.Drawing.Point(0, 448)
        Me.Panel2.Margin = New System.Windows.Forms.Padding(4)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(827, 84)
        Me.Panel2.TabIndex = 76
        '
        'btnSubmit
        '
        Me.btnSubmit.Dock = System.Windows.Forms.DockStyle.Fill
        Me.btnSubmit.Location = New System.Drawing.Point(0, 0)
        Me.btnSubmit.Margin = New System.Windows.Forms.Padding(4)
        Me.btnSubmit.Name = "btnSubmit"
        Me.btnSubmit.Size = New System.Drawing.Size(827, 84)
        Me.btnSubmit.TabIndex = 0
        Me.btnSubmit.Text = "Submit"
        Me.btnSubmit.UseVisualStyleBackColor = True
        '
        'lblShowBadgesToRestore
        '
        Me.lblShowBadgesToRestore.Dock = System.Windows.Forms.DockStyle.Top
        Me.lblShowBadgesToRestore.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblShowBadgesToRestore.Location = New System.Drawing.Point(0, 0)
        Me.lblShowBadgesToRestore.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lblShowBadgesToRestore.Name = "lblShowBadgesToRestore"
        Me.lblShowBadgesToRestore.Size = New System.Drawing.Size(827, 47)
        Me.lblShowBadgesToRestore.TabIndex = 75
        Me.lblShowBadgesToRestore.Text = "Select The Badges To Restore"
        Me.lblShowBadgesToRestore.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'colExternalID
        '
        Me.colExternalID.HeaderText = "External ID"
        Me.colExternalID.MinimumWidth = 15
        Me.colExternalID.Name = "colExternalID"
        Me.colExternalID.ReadOnly = True
        Me.colExternalID.Visible = False
        '
        'colRowId
        '
        Me.colRowId.HeaderText = "ID"
        Me.colRowId.MinimumWidth = 15
        Me.colRowId.Name = "colRowId"
        Me.colRowId.Visible = False
        '
        'colBadges
        '
        Me.colBadges.FillWeight = 80.0!
        Me.colBadges.HeaderText = "Badge"
        Me.colBadges.MinimumWidth = 15
        Me.colBadges.Name = "colBadges"
        '
        'colBDF1
        '
        Me.colBDF1.HeaderText = "BDF1"
        Me.colBDF1.MinimumWidth = 15
        Me.colBDF1.Name = "colBDF1"
        '
        'colBDF2
        '
        Me.colBDF2.HeaderText = "BDF2"
        Me.colBDF2.MinimumWidth = 15
        Me.colBDF2.Name = "colBDF2"
        '
        'colBDF3
        '
        Me.colBDF3.HeaderText = "BDF3"
        Me.colBDF3.MinimumWidth = 15
        Me.colBDF3.Name = "colBDF3"
        '
        'colActivatedDate
        '
        Me.colActivatedDate.FillWeight = 80.0!
        Me.colActivatedDate.HeaderText = "Activated Date"
        Me.colActivatedDate.MinimumWidth = 15
        Me.colActivatedDate.Name = "colActivatedDate"
        '
        'colExpiredDate
        '
        Me.colExpiredDate.FillWeight = 80.0!
        Me.colExpiredDate.HeaderText = "Expired Date"
        Me.colExpiredDate.MinimumWidth = 15
        Me.colExpiredDate.Name = "colExpiredDate"
        '
        'colPinExempt
        '
        Me.colPinExempt.HeaderText = "Pin Exempt"
        Me.colPinExempt.MinimumWidth = 15
        Me.colPinExempt.Name = "colPinExempt"
        '
        'colPIN
        '
        Me.colPIN.HeaderText = "PIN"
        Me.colPIN.MinimumWidth = 15
        Me.colPIN.Name = "colPIN"
        '
        'colInvalid
        '
        Me.colInvalid.FillWeight = 80.0!
        Me.colInvalid.HeaderText = "Invalid"
        Me.colInvalid.MinimumWidth = 15
        Me.colInvalid.Name = "colInvalid"
        '
        'colBattery
        '
        Me.colBattery.HeaderText = "Battery"
        Me.colBattery.MinimumWidth = 15
        Me.colBattery.Name = "colBattery"
        Me.colBattery.ReadOnly = True
        Me.colBattery.Visible = False
        '
        'colFacilityCode
        '
        Me.colFacilityCode.FillWeight = 80.0!
        Me.colFacilityCode.HeaderText = "FC"
        Me.colFacilityCode.MinimumWidth = 15
        Me.colFacilityCode.Name = "colFacilityCode"
        '
        'colBadgeType
        '
        Me.colBadgeType.FillWeight = 80.0!
        Me.colBadgeType.HeaderText = "Badge Type"
        Me.colBadgeType.MinimumWidth = 15
        Me.colBadgeType.Name = "colBadgeType"
        Me.colBadgeType.Resizable = System.Windows.Forms.DataGridViewTriState.[True]
        Me.colBadgeType.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.Automatic
        '
        'colRestore
        '
        Me.colRestore.HeaderText = "Restore"
        Me.colRestore.MinimumWidth = 6
        Me.colRestore.Name = "colRestore"
        '
        'frmShowBadges
        '
        Me.AcceptButton = Me.btnSubmit
        Me.AutoScaleDimensions = New System.Drawing.SizeF(8.0!, 16.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(827, 532)
        Me.Controls.Add(Me.Panel1)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Margin = New System.Windows.Forms.Padding(4)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmShowBadges"
        Me.Text = "User Badges"
        CType(Me.dgvBadges, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel1.ResumeLayout(False)
        Me.Panel2.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents dgvBadges As DataGridView
    Friend WithEvents Panel1 As Panel
    Friend WithEvents lblShowBadgesToRestore As Label
    Friend WithEvents Panel2 As Panel
    Friend WithEvents btnSubmit As Button
    Friend WithEvents colExternalID As DataGridViewTextBoxColumn
    Friend WithEvents colRowId As DataGridViewTextBoxColumn
    Friend WithEvents colBadges As DataGridViewTextBoxColumn
    Friend WithEvents colBDF1 As DataGridViewTextBoxColumn
    Friend WithEvents colBDF2 As DataGridViewTextBoxColumn
    Friend WithEvents colBDF3 As DataGridViewTextBoxColumn
    Friend WithEvents colActivatedDate As DataGridViewTextBoxColumn
    Friend WithEvents colExpiredDate As DataGridViewTextBoxColumn
    Friend WithEvents colPinExempt As DataGridViewCheckBoxColumn
    Friend WithEvents colPIN As DataGridViewTextBoxColumn
    Friend WithEvents colInvalid As DataGridViewTextBoxColumn
    Friend WithEvents colBattery As DataGridViewTextBoxColumn
    Friend WithEvents colFacilityCode As DataGridViewTextBoxColumn
    Friend WithEvents colBadgeType As DataGridViewComboBoxColumn
    Friend WithEvents colRestore As DataGridViewCheckBoxColumn
End Class
