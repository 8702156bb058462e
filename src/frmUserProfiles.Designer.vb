<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmUserProfiles
    Inherits frmBase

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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmUserProfiles))
        Me.pnlRoles = New System.Windows.Forms.FlowLayoutPanel()
        Me.lblUserProfileName = New System.Windows.Forms.Label()
        Me.txtUserProfileName = New System.Windows.Forms.TextBox()
        Me.chkProfileCanLogin = New System.Windows.Forms.CheckBox()
        Me.chkProfileHandheldAdmin = New System.Windows.Forms.CheckBox()
        Me.lblBadgeLayout = New System.Windows.Forms.Label()
        Me.cboBadgeLayout = New System.Windows.Forms.ComboBox()
        Me.chkIsDefault = New System.Windows.Forms.CheckBox()
        Me.pnlRoles.SuspendLayout()
        Me.SuspendLayout()
        '
        'pnlRoles
        '
        Me.pnlRoles.Controls.Add(Me.lblUserProfileName)
        Me.pnlRoles.Controls.Add(Me.txtUserProfileName)
        Me.pnlRoles.Controls.Add(Me.chkIsDefault)
        Me.pnlRoles.Controls.Add(Me.chkProfileCanLogin)
        Me.pnlRoles.Controls.Add(Me.chkProfileHandheldAdmin)
        Me.pnlRoles.Controls.Add(Me.lblBadgeLayout)
        Me.pnlRoles.Controls.Add(Me.cboBadgeLayout)
        resources.ApplyResources(Me.pnlRoles, "pnlRoles")
        Me.pnlRoles.Name = "pnlRoles"
        '
        'lblUserProfileName
        '
        resources.ApplyResources(Me.lblUserProfileName, "lblUserProfileName")
        Me.lblUserProfileName.Name = "lblUserProfileName"
        '
        'txtUserProfileName
        '
        resources.ApplyResources(Me.txtUserProfileName, "txtUserProfileName")
        Me.txtUserProfileName.Name = "txtUserProfileName"
        '
        'chkProfileCanLogin
        '
        resources.ApplyResources(Me.chkProfileCanLogin, "chkProfileCanLogin")
        Me.chkProfileCanLogin.Name = "chkProfileCanLogin"
        Me.chkProfileCanLogin.Tag = ""
        Me.chkProfileCanLogin.UseVisualStyleBackColor = True
        '
        'chkProfileHandheldAdmin
        '
        resources.ApplyResources(Me.chkProfileHandheldAdmin, "chkProfileHandheldAdmin")
        Me.chkProfileHandheldAdmin.Name = "chkProfileHandheldAdmin"
        Me.chkProfileHandheldAdmin.Tag = ""
        Me.chkProfileHandheldAdmin.UseVisualStyleBackColor = True
        '
        'lblBadgeLayout
        '
        resources.ApplyResources(Me.lblBadgeLayout, "lblBadgeLayout")
        Me.lblBadgeLayout.Name = "lblBadgeLayout"
        '
        'cboBadgeLayout
        '
        Me.cboBadgeLayout.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboBadgeLayout.FormattingEnabled = True
        resources.ApplyResources(Me.cboBadgeLayout, "cboBadgeLayout")
        Me.cboBadgeLayout.Name = "cboBadgeLayout"
        '
        'chkIsDefault
        '
        resources.ApplyResources(Me.chkIsDefault, "chkIsDefault")
        Me.chkIsDefault.Name = "chkIsDefault"
        Me.chkIsDefault.Tag = ""
        Me.chkIsDefault.UseVisualStyleBackColor = True
        '
        'frmUserProfiles
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.pnlRoles)
        Me.Name = "frmUserProfiles"
        Me.pnlRoles.ResumeLayout(False)
        Me.pnlRoles.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents pnlRoles As Windows.Forms.FlowLayoutPanel
    Friend WithEvents lblBadgeLayout As Label
    Friend WithEvents cboBadgeLayout As ComboBox
    Friend WithEvents chkProfileCanLogin As CheckBox
    Friend WithEvents lblUserProfileName As Label
    Friend WithEvents txtUserProfileName As TextBox
    Friend WithEvents chkProfileHandheldAdmin As CheckBox
    Friend WithEvents chkIsDefault As CheckBox
End Class
