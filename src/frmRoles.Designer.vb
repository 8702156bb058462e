<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class frmRoles
    Inherits frmBase

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()>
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
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmRoles))
        Me.pnlRoles = New System.Windows.Forms.FlowLayoutPanel()
        Me.lblRoleName = New System.Windows.Forms.Label()
        Me.txtRoleName = New System.Windows.Forms.TextBox()
        Me.chkIsDefault = New System.Windows.Forms.CheckBox()
        Me.chkRoleIsAdmin = New System.Windows.Forms.CheckBox()
        Me.chkRoleCanAddEditRecords = New System.Windows.Forms.CheckBox()
        Me.chkRoleCanViewRecords = New System.Windows.Forms.CheckBox()
        Me.chkRoleCanEnterExitUsers = New System.Windows.Forms.CheckBox()
        Me.chkRoleCanPrint = New System.Windows.Forms.CheckBox()
        Me.chkRoleCanSetBadgeStatus = New System.Windows.Forms.CheckBox()
        Me.Label95 = New System.Windows.Forms.Label()
        Me.cboRoleClientSettings = New System.Windows.Forms.ComboBox()
        Me.VisualStudioToolStripExtender1 = New WeifenLuo.WinFormsUI.Docking.VisualStudioToolStripExtender(Me.components)
        Me.pnlRoles.SuspendLayout()
        Me.SuspendLayout()
        '
        'pnlRoles
        '
        Me.pnlRoles.Controls.Add(Me.lblRoleName)
        Me.pnlRoles.Controls.Add(Me.txtRoleName)
        Me.pnlRoles.Controls.Add(Me.chkIsDefault)
        Me.pnlRoles.Controls.Add(Me.chkRoleIsAdmin)
        Me.pnlRoles.Controls.Add(Me.chkRoleCanAddEditRecords)
        Me.pnlRoles.Controls.Add(Me.chkRoleCanViewRecords)
        Me.pnlRoles.Controls.Add(Me.chkRoleCanEnterExitUsers)
        Me.pnlRoles.Controls.Add(Me.chkRoleCanPrint)
        Me.pnlRoles.Controls.Add(Me.chkRoleCanSetBadgeStatus)
        Me.pnlRoles.Controls.Add(Me.Label95)
        Me.pnlRoles.Controls.Add(Me.cboRoleClientSettings)
        resources.ApplyResources(Me.pnlRoles, "pnlRoles")
        Me.pnlRoles.Name = "pnlRoles"
        '
        'lblRoleName
        '
        resources.ApplyResources(Me.lblRoleName, "lblRoleName")
        Me.lblRoleName.Name = "lblRoleName"
        '
        'txtRoleName
        '
        resources.ApplyResources(Me.txtRoleName, "txtRoleName")
        Me.txtRoleName.Name = "txtRoleName"
        '
        'chkIsDefault
        '
        resources.ApplyResources(Me.chkIsDefault, "chkIsDefault")
        Me.chkIsDefault.Name = "chkIsDefault"
        Me.chkIsDefault.UseVisualStyleBackColor = True
        '
        'chkRoleIsAdmin
        '
        resources.ApplyResources(Me.chkRoleIsAdmin, "chkRoleIsAdmin")
        Me.chkRoleIsAdmin.Name = "chkRoleIsAdmin"
        Me.chkRoleIsAdmin.UseVisualStyleBackColor = True
        '
        'chkRoleCanAddEditRecords
        '
        resources.ApplyResources(Me.chkRoleCanAddEditRecords, "chkRoleCanAddEditRecords")
        Me.chkRoleCanAddEditRecords.Name = "chkRoleCanAddEditRecords"
        Me.chkRoleCanAddEditRecords.Tag = "DONTENABLE"
        Me.chkRoleCanAddEditRecords.UseVisualStyleBackColor = True
        '
        'chkRoleCanViewRecords
        '
        resources.ApplyResources(Me.chkRoleCanViewRecords, "chkRoleCanViewRecords")
        Me.chkRoleCanViewRecords.Name = "chkRoleCanViewRecords"
        Me.chkRoleCanViewRecords.Tag = "DONTENABLE"
        Me.chkRoleCanViewRecords.UseVisualStyleBackColor = True
        '
        'chkRoleCanEnterExitUsers
        '
        resources.ApplyResources(Me.chkRoleCanEnterExitUsers, "chkRoleCanEnterExitUsers")
        Me.chkRoleCanEnterExitUsers.Name = "chkRoleCanEnterExitUsers"
        Me.chkRoleCanEnterExitUsers.Tag = "DONTENABLE"
        Me.chkRoleCanEnterExitUsers.UseVisualStyleBackColor = True
        '
        'chkRoleCanPrint
        '
        resources.ApplyResources(Me.chkRoleCanPrint, "chkRoleCanPrint")
        Me.chkRoleCanPrint.Name = "chkRoleCanPrint"
        Me.chkRoleCanPrint.Tag = "DONTENABLE"
        Me.chkRoleCanPrint.UseVisualStyleBackColor = True
        '
        'chkRoleCanSetBadgeStatus
        '
        resources.ApplyResources(Me.chkRoleCanSetBadgeStatus, "chkRoleCanSetBadgeStatus")
        Me.chkRoleCanSetBadgeStatus.Name = "chkRoleCanSetBadgeStatus"
        Me.chkRoleCanSetBadgeStatus.Tag = "DONTENABLE"
        Me.chkRoleCanSetBadgeStatus.UseVisualStyleBackColor = True
        '
        'Label95
        '
        resources.ApplyResources(Me.Label95, "Label95")
        Me.Label95.Name = "Label95"
        '
        'cboRoleClientSettings
        '
        resources.ApplyResources(Me.cboRoleClientSettings, "cboRoleClientSettings")
        Me.cboRoleClientSettings.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboRoleClientSettings.FormattingEnabled = True
        Me.cboRoleClientSettings.Name = "cboRoleClientSettings"
        '
        'VisualStudioToolStripExtender1
        '
        Me.VisualStudioToolStripExtender1.DefaultRenderer = Nothing
        '
        'frmRoles
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.pnlRoles)
        Me.Name = "frmRoles"
        Me.pnlRoles.ResumeLayout(False)
        Me.pnlRoles.PerformLayout()
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents pnlRoles As FlowLayoutPanel
    Friend WithEvents Label95 As Label
    Friend WithEvents cboRoleClientSettings As ComboBox
    Friend WithEvents chkRoleCanPrint As CheckBox
    Friend WithEvents chkRoleCanSetBadgeStatus As CheckBox
    Friend WithEvents chkRoleCanViewRecords As CheckBox
    Friend WithEvents chkRoleCanEnterExitUsers As CheckBox
    Friend WithEvents chkRoleCanAddEditRecords As CheckBox
    Friend WithEvents chkRoleIsAdmin As CheckBox
    Friend WithEvents lblRoleName As Label
    Friend WithEvents txtRoleName As TextBox
    Friend WithEvents chkIsDefault As CheckBox
    Friend WithEvents VisualStudioToolStripExtender1 As WeifenLuo.WinFormsUI.Docking.VisualStudioToolStripExtender
End Class
