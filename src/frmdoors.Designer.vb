<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmDoors
    Inherits XPressEntryForms.frmBase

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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmDoors))
        Me.pnlDoors = New System.Windows.Forms.Panel()
        Me.nudDoorGPSRadius = New System.Windows.Forms.NumericUpDown()
        Me.lblGPSRadius = New System.Windows.Forms.Label()
        Me.lblGPSCoordinates = New System.Windows.Forms.Label()
        Me.txtDoorGPSCoordinates = New System.Windows.Forms.TextBox()
        Me.btnClearExternalExit = New System.Windows.Forms.Button()
        Me.btnClearExternalEntry = New System.Windows.Forms.Button()
        Me.cboDoorBadgePrinter = New System.Windows.Forms.ComboBox()
        Me.lblDoorBadgePrinter = New System.Windows.Forms.Label()
        Me.cboDoorExternalExitReader = New System.Windows.Forms.ComboBox()
        Me.Label103 = New System.Windows.Forms.Label()
        Me.cboDoorExternalEntryReader = New System.Windows.Forms.ComboBox()
        Me.Label104 = New System.Windows.Forms.Label()
        Me.lblDoorRfidTag = New System.Windows.Forms.Label()
        Me.txtDoorTagNo = New System.Windows.Forms.TextBox()
        Me.cboZone2 = New System.Windows.Forms.ComboBox()
        Me.lblEditManwayEndZone = New System.Windows.Forms.Label()
        Me.cboZone1 = New System.Windows.Forms.ComboBox()
        Me.lblEditManwayStartZone = New System.Windows.Forms.Label()
        Me.lblEditDoorHeader = New System.Windows.Forms.Label()
        Me.txtDoorName = New System.Windows.Forms.TextBox()
        Me.lblExternalData2 = New System.Windows.Forms.Label()
        Me.txtExternalData2 = New System.Windows.Forms.TextBox()
        Me.pnlDoors.SuspendLayout()
        CType(Me.nudDoorGPSRadius, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'pnlDoors
        '
        Me.pnlDoors.Controls.Add(Me.lblExternalData2)
        Me.pnlDoors.Controls.Add(Me.txtExternalData2)
        Me.pnlDoors.Controls.Add(Me.nudDoorGPSRadius)
        Me.pnlDoors.Controls.Add(Me.lblGPSRadius)
        Me.pnlDoors.Controls.Add(Me.lblGPSCoordinates)
        Me.pnlDoors.Controls.Add(Me.txtDoorGPSCoordinates)
        Me.pnlDoors.Controls.Add(Me.btnClearExternalExit)
        Me.pnlDoors.Controls.Add(Me.btnClearExternalEntry)
        Me.pnlDoors.Controls.Add(Me.cboDoorBadgePrinter)
        Me.pnlDoors.Controls.Add(Me.lblDoorBadgePrinter)
        Me.pnlDoors.Controls.Add(Me.cboDoorExternalExitReader)
        Me.pnlDoors.Controls.Add(Me.Label103)
        Me.pnlDoors.Controls.Add(Me.cboDoorExternalEntryReader)
        Me.pnlDoors.Controls.Add(Me.Label104)
        Me.pnlDoors.Controls.Add(Me.lblDoorRfidTag)
        Me.pnlDoors.Controls.Add(Me.txtDoorTagNo)
        Me.pnlDoors.Controls.Add(Me.cboZone2)
        Me.pnlDoors.Controls.Add(Me.lblEditManwayEndZone)
        Me.pnlDoors.Controls.Add(Me.cboZone1)
        Me.pnlDoors.Controls.Add(Me.lblEditManwayStartZone)
        Me.pnlDoors.Controls.Add(Me.lblEditDoorHeader)
        Me.pnlDoors.Controls.Add(Me.txtDoorName)
        resources.ApplyResources(Me.pnlDoors, "pnlDoors")
        Me.pnlDoors.Name = "pnlDoors"
        '
        'nudDoorGPSRadius
        '
        resources.ApplyResources(Me.nudDoorGPSRadius, "nudDoorGPSRadius")
        Me.nudDoorGPSRadius.Maximum = New Decimal(New Integer() {5000, 0, 0, 0})
        Me.nudDoorGPSRadius.Name = "nudDoorGPSRadius"
        '
        'lblGPSRadius
        '
        resources.ApplyResources(Me.lblGPSRadius, "lblGPSRadius")
        Me.lblGPSRadius.Name = "lblGPSRadius"
        '
        'lblGPSCoordinates
        '
        resources.ApplyResources(Me.lblGPSCoordinates, "lblGPSCoordinates")
        Me.lblGPSCoordinates.Name = "lblGPSCoordinates"
        '
        'txtDoorGPSCoordinates
        '
        resources.ApplyResources(Me.txtDoorGPSCoordinates, "txtDoorGPSCoordinates")
        Me.txtDoorGPSCoordinates.Name = "txtDoorGPSCoordinates"
        '
        'btnClearExternalExit
        '
        resources.ApplyResources(Me.btnClearExternalExit, "btnClearExternalExit")
        Me.btnClearExternalExit.Name = "btnClearExternalExit"
        Me.btnClearExternalExit.UseVisualStyleBackColor = True
        '
        'btnClearExternalEntry
        '
        resources.ApplyResources(Me.btnClearExternalEntry, "btnClearExternalEntry")
        Me.btnClearExternalEntry.Name = "btnClearExternalEntry"
        Me.btnClearExternalEntry.UseVisualStyleBackColor = True
        '
        'cboDoorBadgePrinter
        '
        resources.ApplyResources(Me.cboDoorBadgePrinter, "cboDoorBadgePrinter")
        Me.cboDoorBadgePrinter.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboDoorBadgePrinter.FormattingEnabled = True
        Me.cboDoorBadgePrinter.Items.AddRange(New Object() {resources.GetString("cboDoorBadgePrinter.Items"), resources.GetString("cboDoorBadgePrinter.Items1"), resources.GetString("cboDoorBadgePrinter.Items2"), resources.GetString("cboDoorBadgePrinter.Items3"), resources.GetString("cboDoorBadgePrinter.Items4"), resources.GetString("cboDoorBadgePrinter.Items5"), resources.GetString("cboDoorBadgePrinter.Items6"), resources.GetString("cboDoorBadgePrinter.Items7"), resources.GetString("cboDoorBadgePrinter.Items8"), resources.GetString("cboDoorBadgePrinter.Items9"), resources.GetString("cboDoorBadgePrinter.Items10"), resources.GetString("cboDoorBadgePrinter.Items11"), resources.GetString("cboDoorBadgePrinter.Items12"), resources.GetString("cboDoorBadgePrinter.Items13"), resources.GetString("cboDoorBadgePrinter.Items14"), resources.GetString("cboDoorBadgePrinter.Items15"), resources.GetString("cboDoorBadgePrinter.Items16"), resources.GetString("cboDoorBadgePrinter.Items17"), resources.GetString("cboDoorBadgePrinter.Items18"), resources.GetString("cboDoorBadgePrinter.Items19"), resources.GetString("cboDoorBadgePrinter.Items20"), resources.GetString("cboDoorBadgePrinter.Items21"), resources.GetString("cboDoorBadgePrinter.Items22"), resources.GetString("cboDoorBadgePrinter.Items23"), resources.GetString("cboDoorBadgePrinter.Items24"), resources.GetString("cboDoorBadgePrinter.Items25"), resources.GetString("cboDoorBadgePrinter.Items26"), resources.GetString("cboDoorBadgePrinter.Items27"), resources.GetString("cboDoorBadgePrinter.Items28"), resources.GetString("cboDoorBadgePrinter.Items29"), resources.GetString("cboDoorBadgePrinter.Items30"), resources.GetString("cboDoorBadgePrinter.Items31"), resources.GetString("cboDoorBadgePrinter.Items32"), resources.GetString("cboDoorBadgePrinter.Items33"), resources.GetString("cboDoorBadgePrinter.Items34"), resources.GetString("cboDoorBadgePrinter.Items35"), resources.GetString("cboDoorBadgePrinter.Items36"), resources.GetString("cboDoorBadgePrinter.Items37"), resources.GetString("cboDoorBadgePrinter.Items38"), resources.GetString("cboDoorBadgePrinter.Items39"), resources.GetString("cboDoorBadgePrinter.Items40"), resources.GetString("cboDoorBadgePrinter.Items41"), resources.GetString("cboDoorBadgePrinter.Items42"), resources.GetString("cboDoorBadgePrinter.Items43"), resources.GetString("cboDoorBadgePrinter.Items44"), resources.GetString("cboDoorBadgePrinter.Items45"), resources.GetString("cboDoorBadgePrinter.Items46"), resources.GetString("cboDoorBadgePrinter.Items47"), resources.GetString("cboDoorBadgePrinter.Items48"), resources.GetString("cboDoorBadgePrinter.Items49"), resources.GetString("cboDoorBadgePrinter.Items50"), resources.GetString("cboDoorBadgePrinter.Items51"), resources.GetString("cboDoorBadgePrinter.Items52"), resources.GetString("cboDoorBadgePrinter.Items53"), resources.GetString("cboDoorBadgePrinter.Items54"), resources.GetString("cboDoorBadgePrinter.Items55"), resources.GetString("cboDoorBadgePrinter.Items56"), resources.GetString("cboDoorBadgePrinter.Items57")})
        Me.cboDoorBadgePrinter.Name = "cboDoorBadgePrinter"
        '
        'lblDoorBadgePrinter
        '
        resources.ApplyResources(Me.lblDoorBadgePrinter, "lblDoorBadgePrinter")
        Me.lblDoorBadgePrinter.Name = "lblDoorBadgePrinter"
        '
        'cboDoorExternalExitReader
        '
        Me.cboDoorExternalExitReader.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboDoorExternalExitReader.FormattingEnabled = True
        Me.cboDoorExternalExitReader.Items.AddRange(New Object() {resources.GetString("cboDoorExternalExitReader.Items"), resources.GetString("cboDoorExternalExitReader.Items1"), resources.GetString("cboDoorExternalExitReader.Items2"), resources.GetString("cboDoorExternalExitReader.Items3"), resources.GetString("cboDoorExternalExitReader.Items4"), resources.GetString("cboDoorExternalExitReader.Items5"), resources.GetString("cboDoorExternalExitReader.Items6"), resources.GetString("cboDoorExternalExitReader.Items7"), resources.GetString("cboDoorExternalExitReader.Items8"), resources.GetString("cboDoorExternalExitReader.Items9"), resources.GetString("cboDoorExternalExitReader.Items10"), resources.GetString("cboDoorExternalExitReader.Items11"), resources.GetString("cboDoorExternalExitReader.Items12"), resources.GetString("cboDoorExternalExitReader.Items13"), resources.GetString("cboDoorExternalExitReader.Items14"), resources.GetString("cboDoorExternalExitReader.Items15"), resources.GetString("cboDoorExternalExitReader.Items16"), resources.GetString("cboDoorExternalExitReader.Items17"), resources.GetString("cboDoorExternalExitReader.Items18"), resources.GetString("cboDoorExternalExitReader.Items19"), resources.GetString("cboDoorExternalExitReader.Items20"), resources.GetString("cboDoorExternalExitReader.Items21"), resources.GetString("cboDoorExternalExitReader.Items22"), resources.GetString("cboDoorExternalExitReader.Items23"), resources.GetString("cboDoorExternalExitReader.Items24"), resources.GetString("cboDoorExternalExitReader.Items25"), resources.GetString("cboDoorExternalExitReader.Items26"), resources.GetString("cboDoorExternalExitReader.Items27"), resources.GetString("cboDoorExternalExitReader.Items28"), resources.GetString("cboDoorExternalExitReader.Items29"), resources.GetString("cboDoorExternalExitReader.Items30"), resources.GetString("cboDoorExternalExitReader.Items31"), resources.GetString("cboDoorExternalExitReader.Items32"), resources.GetString("cboDoorExternalExitReader.Items33"), resources.GetString("cboDoorExternalExitReader.Items34"), resources.GetString("cboDoorExternalExitReader.Items35"), resources.GetString("cboDoorExternalExitReader.Items36"), resources.GetString("cboDoorExternalExitReader.Items37"), resources.GetString("cboDoorExternalExitReader.Items38"), resources.GetString("cboDoorExternalExitReader.Items39"), resources.GetString("cboDoorExternalExitReader.Items40"), resources.GetString("cboDoorExternalExitReader.Items41"), resources.GetString("cboDoorExternalExitReader.Items42"), resources.GetString("cboDoorExternalExitReader.Items43"), resources.GetString("cboDoorExternalExitReader.Items44"), resources.GetString("cboDoorExternalExitReader.Items45"), resources.GetString("cboDoorExternalExitReader.Items46"), resources.GetString("cboDoorExternalExitReader.Items47"), resources.GetString("cboDoorExternalExitReader.Items48"), resources.GetString("cboDoorExternalExitReader.Items49"), resources.GetString("cboDoorExternalExitReader.Items50"), resources.GetString("cboDoorExternalExitReader.Items51"), resources.GetString("cboDoorExternalExitReader.Items52"), resources.GetString("cboDoorExternalExitReader.Items53"), resources.GetString("cboDoorExternalExitReader.Items54"), resources.GetString("cboDoorExternalExitReader.Items55"), resources.GetString("cboDoorExternalExitReader.Items56"), resources.GetString("cboDoorExternalExitReader.Items57")})
        resources.ApplyResources(Me.cboDoorExternalExitReader, "cboDoorExternalExitReader")
        Me.cboDoorExternalExitReader.Name = "cboDoorExternalExitReader"
        '
        'Label103
        '
        resources.ApplyResources(Me.Label103, "Label103")
        Me.Label103.Name = "Label103"
        '
        'cboDoorExternalEntryReader
        '
        Me.cboDoorExternalEntryReader.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboDoorExternalEntryReader.FormattingEnabled = True
        Me.cboDoorExternalEntryReader.Items.AddRange(New Object() {resources.GetString("cboDoorExternalEntryReader.Items"), resources.GetString("cboDoorExternalEntryReader.Items1"), resources.GetString("cboDoorExternalEntryReader.Items2"), resources.GetString("cboDoorExternalEntryReader.Items3"), resources.GetString("cboDoorExternalEntryReader.Items4"), resources.GetString("cboDoorExternalEntryReader.Items5"), resources.GetString("cboDoorExternalEntryReader.Items6"), resources.GetString("cboDoorExternalEntryReader.Items7"), resources.GetString("cboDoorExternalEntryReader.Items8"), resources.GetString("cboDoorExternalEntryReader.Items9"), resources.GetString("cboDoorExternalEntryReader.Items10"), resources.GetString("cboDoorExternalEntryReader.Items11"), resources.GetString("cboDoorExternalEntryReader.Items12"), resources.GetString("cboDoorExternalEntryReader.Items13"), resources.GetString("cboDoorExternalEntryReader.Items14"), resources.GetString("cboDoorExternalEntryReader.Items15"), resources.GetString("cboDoorExternalEntryReader.Items16"), resources.GetString("cboDoorExternalEntryReader.Items17"), resources.GetString("cboDoorExternalEntryReader.Items18"), resources.GetString("cboDoorExternalEntryReader.Items19"), resources.GetString("cboDoorExternalEntryReader.Items20"), resources.GetString("cboDoorExternalEntryReader.Items21"), resources.GetString("cboDoorExternalEntryReader.Items22"), resources.GetString("cboDoorExternalEntryReader.Items23"), resources.GetString("cboDoorExternalEntryReader.Items24"), resources.GetString("cboDoorExternalEntryReader.Items25"), resources.GetString("cboDoorExternalEntryReader.Items26"), resources.GetString("cboDoorExternalEntryReader.Items27"), resources.GetString("cboDoorExternalEntryReader.Items28"), resources.GetString("cboDoorExternalEntryReader.Items29"), resources.GetString("cboDoorExternalEntryReader.Items30"), resources.GetString("cboDoorExternalEntryReader.Items31"), resources.GetString("cboDoorExternalEntryReader.Items32"), resources.GetString("cboDoorExternalEntryReader.Items33"), resources.GetString("cboDoorExternalEntryReader.Items34"), resources.GetString("cboDoorExternalEntryReader.Items35"), resources.GetString("cboDoorExternalEntryReader.Items36"), resources.GetString("cboDoorExternalEntryReader.Items37"), resources.GetString("cboDoorExternalEntryReader.Items38"), resources.GetString("cboDoorExternalEntryReader.Items39"), resources.GetString("cboDoorExternalEntryReader.Items40"), resources.GetString("cboDoorExternalEntryReader.Items41"), resources.GetString("cboDoorExternalEntryReader.Items42"), resources.GetString("cboDoorExternalEntryReader.Items43"), resources.GetString("cboDoorExternalEntryReader.Items44"), resources.GetString("cboDoorExternalEntryReader.Items45"), resources.GetString("cboDoorExternalEntryReader.Items46"), resources.GetString("cboDoorExternalEntryReader.Items47"), resources.GetString("cboDoorExternalEntryReader.Items48"), resources.GetString("cboDoorExternalEntryReader.Items49"), resources.GetString("cboDoorExternalEntryReader.Items50"), resources.GetString("cboDoorExternalEntryReader.Items51"), resources.GetString("cboDoorExternalEntryReader.Items52"), resources.GetString("cboDoorExternalEntryReader.Items53"), resources.GetString("cboDoorExternalEntryReader.Items54"), resources.GetString("cboDoorExternalEntryReader.Items55"), resources.GetString("cboDoorExternalEntryReader.Items56"), resources.GetString("cboDoorExternalEntryReader.Items57")})
        resources.ApplyResources(Me.cboDoorExternalEntryReader, "cboDoorExternalEntryReader")
        Me.cboDoorExternalEntryReader.Name = "cboDoorExternalEntryReader"
        '
        'Label104
        '
        resources.ApplyResources(Me.Label104, "Label104")
        Me.Label104.Name = "Label104"
        '
        'lblDoorRfidTag
        '
        resources.ApplyResources(Me.lblDoorRfidTag, "lblDoorRfidTag")
        Me.lblDoorRfidTag.Name = "lblDoorRfidTag"
        '
        'txtDoorTagNo
        '
        resources.ApplyResources(Me.txtDoorTagNo, "txtDoorTagNo")
        Me.txtDoorTagNo.Name = "txtDoorTagNo"
        '
        'cboZone2
        '
        Me.cboZone2.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboZone2.FormattingEnabled = True
        Me.cboZone2.Items.AddRange(New Object() {resources.GetString("cboZone2.Items"), resources.GetString("cboZone2.Items1"), resources.GetString("cboZone2.Items2"), resources.GetString("cboZone2.Items3"), resources.GetString("cboZone2.Items4"), resources.GetString("cboZone2.Items5"), resources.GetString("cboZone2.Items6"), resources.GetString("cboZone2.Items7"), resources.GetString("cboZone2.Items8"), resources.GetString("cboZone2.Items9"), resources.GetString("cboZone2.Items10"), resources.GetString("cboZone2.Items11"), resources.GetString("cboZone2.Items12"), resources.GetString("cboZone2.Items13"), resources.GetString("cboZone2.Items14"), resources.GetString("cboZone2.Items15"), resources.GetString("cboZone2.Items16"), resources.GetString("cboZone2.Items17"), resources.GetString("cboZone2.Items18"), resources.GetString("cboZone2.Items19"), resources.GetString("cboZone2.Items20"), resources.GetString("cboZone2.Items21"), resources.GetString("cboZone2.Items22"), resources.GetString("cboZone2.Items23"), resources.GetString("cboZone2.Items24"), resources.GetString("cboZone2.Items25"), resources.GetString("cboZone2.Items26"), resources.GetString("cboZone2.Items27"), resources.GetString("cboZone2.Items28"), resources.GetString("cboZone2.Items29"), resources.GetString("cboZone2.Items30"), resources.GetString("cboZone2.Items31"), resources.GetString("cboZone2.Items32"), resources.GetString("cboZone2.Items33"), resources.GetString("cboZone2.Items34"), resources.GetString("cboZone2.Items35"), resources.GetString("cboZone2.Items36"), resources.GetString("cboZone2.Items37"), resources.GetString("cboZone2.Items38"), resources.GetString("cboZone2.Items39"), resources.GetString("cboZone2.Items40"), resources.GetString("cboZone2.Items41"), resources.GetString("cboZone2.Items42"), resources.GetString("cboZone2.Items43"), resources.GetString("cboZone2.Items44"), resources.GetString("cboZone2.Items45"), resources.GetString("cboZone2.Items46"), resources.GetString("cboZone2.Items47"), resources.GetString("cboZone2.Items48"), resources.GetString("cboZone2.Items49"), resources.GetString("cboZone2.Items50"), resources.GetString("cboZone2.Items51"), resources.GetString("cboZone2.Items52"), resources.GetString("cboZone2.Items53"), resources.GetString("cboZone2.Items54"), resources.GetString("cboZone2.Items55"), resources.GetString("cboZone2.Items56"), resources.GetString("cboZone2.Items57")})
        resources.ApplyResources(Me.cboZone2, "cboZone2")
        Me.cboZone2.Name = "cboZone2"
        '
        'lblEditManwayEndZone
        '
        resources.ApplyResources(Me.lblEditManwayEndZone, "lblEditManwayEndZone")
        Me.lblEditManwayEndZone.Name = "lblEditManwayEndZone"
        '
        'cboZone1
        '
        Me.cboZone1.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboZone1.FormattingEnabled = True
        Me.cboZone1.Items.AddRange(New Object() {resources.GetString("cboZone1.Items"), resources.GetString("cboZone1.Items1"), resources.GetString("cboZone1.Items2"), resources.GetString("cboZone1.Items3"), resources.GetString("cboZone1.Items4"), resources.GetString("cboZone1.Items5"), resources.GetString("cboZone1.Items6"), resources.GetString("cboZone1.Items7"), resources.GetString("cboZone1.Items8"), resources.GetString("cboZone1.Items9"), resources.GetString("cboZone1.Items10"), resources.GetString("cboZone1.Items11"), resources.GetString("cboZone1.Items12"), resources.GetString("cboZone1.Items13"), resources.GetString("cboZone1.Items14"), resources.GetString("cboZone1.Items15"), resources.GetString("cboZone1.Items16"), resources.GetString("cboZone1.Items17"), resources.GetString("cboZone1.Items18"), resources.GetString("cboZone1.Items19"), resources.GetString("cboZone1.Items20"), resources.GetString("cboZone1.Items21"), resources.GetString("cboZone1.Items22"), resources.GetString("cboZone1.Items23"), resources.GetString("cboZone1.Items24"), resources.GetString("cboZone1.Items25"), resources.GetString("cboZone1.Items26"), resources.GetString("cboZone1.Items27"), resources.GetString("cboZone1.Items28"), resources.GetString("cboZone1.Items29"), resources.GetString("cboZone1.Items30"), resources.GetString("cboZone1.Items31"), resources.GetString("cboZone1.Items32"), resources.GetString("cboZone1.Items33"), resources.GetString("cboZone1.Items34"), resources.GetString("cboZone1.Items35"), resources.GetString("cboZone1.Items36"), resources.GetString("cboZone1.Items37"), resources.GetString("cboZone1.Items38"), resources.GetString("cboZone1.Items39"), resources.GetString("cboZone1.Items40"), resources.GetString("cboZone1.Items41"), resources.GetString("cboZone1.Items42"), resources.GetString("cboZone1.Items43"), resources.GetString("cboZone1.Items44"), resources.GetString("cboZone1.Items45"), resources.GetString("cboZone1.Items46"), resources.GetString("cboZone1.Items47"), resources.GetString("cboZone1.Items48"), resources.GetString("cboZone1.Items49"), resources.GetString("cboZone1.Items50"), resources.GetString("cboZone1.Items51"), resources.GetString("cboZone1.Items52"), resources.GetString("cboZone1.Items53"), resources.GetString("cboZone1.Items54"), resources.GetString("cboZone1.Items55"), resources.GetString("cboZone1.Items56"), resources.GetString("cboZone1.Items57")})
        resources.ApplyResources(Me.cboZone1, "cboZone1")
        Me.cboZone1.Name = "cboZone1"
        '
        'lblEditManwayStartZone
        '
        resources.ApplyResources(Me.lblEditManwayStartZone, "lblEditManwayStartZone")
        Me.lblEditManwayStartZone.Name = "lblEditManwayStartZone"
        '
        'lblEditDoorHeader
        '
        resources.ApplyResources(Me.lblEditDoorHeader, "lblEditDoorHeader")
        Me.lblEditDoorHeader.Name = "lblEditDoorHeader"
        '
        'txtDoorName
        '
        resources.ApplyResources(Me.txtDoorName, "txtDoorName")
        Me.txtDoorName.Name = "txtDoorName"
        '
        'lblExternalData2
        '
        resources.ApplyResources(Me.lblExternalData2, "lblExternalData2")
        Me.lblExternalData2.Name = "lblExternalData2"
        '
        'txtExternalData2
        '
        resources.ApplyResources(Me.txtExternalData2, "txtExternalData2")
        Me.txtExternalData2.Name = "txtExternalData2"
        '
        'frmDoors
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.pnlDoors)
        Me.Name = "frmDoors"
        Me.pnlDoors.ResumeLayout(False)
        Me.pnlDoors.PerformLayout()
        CType(Me.nudDoorGPSRadius, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents pnlDoors As System.Windows.Forms.Panel
    Friend WithEvents cboDoorBadgePrinter As System.Windows.Forms.ComboBox
    Friend WithEvents lblDoorBadgePrinter As System.Windows.Forms.Label
    Friend WithEvents cboDoorExternalExitReader As System.Windows.Forms.ComboBox
    Friend WithEvents Label103 As System.Windows.Forms.Label
    Friend WithEvents cboDoorExternalEntryReader As System.Windows.Forms.ComboBox
    Friend WithEvents Label104 As System.Windows.Forms.Label
    Friend WithEvents lblDoorRfidTag As System.Windows.Forms.Label
    Friend WithEvents txtDoorTagNo As System.Windows.Forms.TextBox
    Friend WithEvents cboZone2 As System.Windows.Forms.ComboBox
    Friend WithEvents lblEditManwayEndZone As System.Windows.Forms.Label
    Friend WithEvents cboZone1 As System.Windows.Forms.ComboBox
    Friend WithEvents lblEditManwayStartZone As System.Windows.Forms.Label
    Friend WithEvents lblEditDoorHeader As System.Windows.Forms.Label
    Friend WithEvents txtDoorName As System.Windows.Forms.TextBox
    Friend WithEvents btnClearExternalExit As System.Windows.Forms.Button
    Friend WithEvents btnClearExternalEntry As System.Windows.Forms.Button
    Friend WithEvents lblGPSCoordinates As System.Windows.Forms.Label
    Friend WithEvents txtDoorGPSCoordinates As System.Windows.Forms.TextBox
    Friend WithEvents lblGPSRadius As System.Windows.Forms.Label
    Friend WithEvents nudDoorGPSRadius As System.Windows.Forms.NumericUpDown
    Friend WithEvents lblExternalData2 As Windows.Forms.Label
    Friend WithEvents txtExternalData2 As Windows.Forms.TextBox
End Class
