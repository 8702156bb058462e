<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmAddEditInfo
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

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.pnlList = New System.Windows.Forms.Panel()
        Me.lstRecords = New System.Windows.Forms.ListBox()
        Me.chkShowDeleted = New System.Windows.Forms.CheckBox()
        Me.txtFilter = New System.Windows.Forms.TextBox()
        Me.lblFilter = New System.Windows.Forms.Label()
        Me.tcCrud = New System.Windows.Forms.TabControl()
        Me.tpRecord = New System.Windows.Forms.TabPage()
        Me.pnlButtons = New System.Windows.Forms.FlowLayoutPanel()
        Me.btnAddNew = New System.Windows.Forms.Button()
        Me.btnSave = New System.Windows.Forms.Button()
        Me.btnDelete_Restore = New System.Windows.Forms.Button()
        Me.pnlList.SuspendLayout()
        Me.tcCrud.SuspendLayout()
        Me.pnlButtons.SuspendLayout()
        Me.SuspendLayout()
        '
        'pnlList
        '
        Me.pnlList.Controls.Add(Me.lstRecords)
        Me.pnlList.Controls.Add(Me.chkShowDeleted)
        Me.pnlList.Controls.Add(Me.txtFilter)
        Me.pnlList.Controls.Add(Me.lblFilter)
        Me.pnlList.Dock = System.Windows.Forms.DockStyle.Left
        Me.pnlList.Name = "pnlList"
        Me.pnlList.Size = New System.Drawing.Size(240, 600)
        '
        'lblFilter
        '
        Me.lblFilter.Dock = System.Windows.Forms.DockStyle.Top
        Me.lblFilter.Name = "lblFilter"
        Me.lblFilter.Size = New System.Drawing.Size(240, 20)
        Me.lblFilter.Text = "Filter"
        '
        'txtFilter
        '
        Me.txtFilter.Dock = System.Windows.Forms.DockStyle.Top
        Me.txtFilter.Name = "txtFilter"
        Me.txtFilter.TabIndex = 0
        '
        'chkShowDeleted
        '
        Me.chkShowDeleted.Dock = System.Windows.Forms.DockStyle.Top
        Me.chkShowDeleted.Name = "chkShowDeleted"
        Me.chkShowDeleted.TabIndex = 1
        Me.chkShowDeleted.Text = "Show deleted"
        '
        'lstRecords
        '
        Me.lstRecords.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lstRecords.IntegralHeight = False
        Me.lstRecords.Name = "lstRecords"
        Me.lstRecords.TabIndex = 2
        '
        'tcCrud
        '
        Me.tcCrud.Controls.Add(Me.tpRecord)
        Me.tcCrud.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tcCrud.Name = "tcCrud"
        Me.tcCrud.SelectedIndex = 0
        Me.tcCrud.TabIndex = 3
        '
        'tpRecord
        '
        Me.tpRecord.Name = "tpRecord"
        Me.tpRecord.Text = "Record"
        Me.tpRecord.UseVisualStyleBackColor = True
        '
        'pnlButtons
        '
        Me.pnlButtons.Controls.Add(Me.btnAddNew)
        Me.pnlButtons.Controls.Add(Me.btnSave)
        Me.pnlButtons.Controls.Add(Me.btnDelete_Restore)
        Me.pnlButtons.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.pnlButtons.Name = "pnlButtons"
        Me.pnlButtons.Size = New System.Drawing.Size(1000, 36)
        '
        'btnAddNew
        '
        Me.btnAddNew.Name = "btnAddNew"
        Me.btnAddNew.Size = New System.Drawing.Size(100, 28)
        Me.btnAddNew.TabIndex = 4
        Me.btnAddNew.Text = "Add New"
        '
        'btnSave
        '
        Me.btnSave.Enabled = False
        Me.btnSave.Name = "btnSave"
        Me.btnSave.Size = New System.Drawing.Size(100, 28)
        Me.btnSave.TabIndex = 5
        Me.btnSave.Text = "Save"
        '
        'btnDelete_Restore
        '
        Me.btnDelete_Restore.Enabled = False
        Me.btnDelete_Restore.Name = "btnDelete_Restore"
        Me.btnDelete_Restore.Size = New System.Drawing.Size(100, 28)
        Me.btnDelete_Restore.TabIndex = 6
        Me.btnDelete_Restore.Text = "Delete"
        '
        'frmAddEditInfo
        '
        Me.ClientSize = New System.Drawing.Size(1000, 640)
        Me.Controls.Add(Me.tcCrud)
        Me.Controls.Add(Me.pnlList)
        Me.Controls.Add(Me.pnlButtons)
        Me.Name = "frmAddEditInfo"
        Me.Text = "Edit"
        Me.pnlList.ResumeLayout(False)
        Me.pnlList.PerformLayout()
        Me.tcCrud.ResumeLayout(False)
        Me.pnlButtons.ResumeLayout(False)
        Me.ResumeLayout(False)
    End Sub

    Friend WithEvents pnlList As System.Windows.Forms.Panel
    Friend WithEvents lblFilter As System.Windows.Forms.Label
    Friend WithEvents txtFilter As System.Windows.Forms.TextBox
    Friend WithEvents chkShowDeleted As System.Windows.Forms.CheckBox
    Friend WithEvents lstRecords As System.Windows.Forms.ListBox
    Friend WithEvents tcCrud As System.Windows.Forms.TabControl
    Friend WithEvents tpRecord As System.Windows.Forms.TabPage
    Friend WithEvents pnlButtons As System.Windows.Forms.FlowLayoutPanel
    Friend WithEvents btnAddNew As System.Windows.Forms.Button
    Friend WithEvents btnSave As System.Windows.Forms.Button
    Friend WithEvents btnDelete_Restore As System.Windows.Forms.Button
End Class
