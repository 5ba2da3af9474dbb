Partial Class frmDebuggifierLists
#Region "Windows Form Designer generated code "
	Public Sub New()
		MyBase.New()
		InitializeComponent()
	End Sub

	Protected Overrides Sub Dispose(ByVal disposing As Boolean)
		If disposing AndAlso components IsNot Nothing Then
			components.Dispose()
		End If
		MyBase.Dispose(disposing)
	End Sub

	Private components As System.ComponentModel.IContainer

	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
		Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(frmDebuggifierLists))
		Me.cmdCancel = New System.Windows.Forms.Button
		Me.lstSubblocks = New System.Windows.Forms.ListBox
		Me.txtSelected = New System.Windows.Forms.TextBox
		Me.lstSysObj = New System.Windows.Forms.ListBox
		Me.lstBlocks = New System.Windows.Forms.ListBox
		Me.lstClasses = New System.Windows.Forms.ListBox
		Me.lstModules = New System.Windows.Forms.ListBox
		Me.lstLocalVariables = New System.Windows.Forms.ListBox
		Me.lstMethods = New System.Windows.Forms.ListBox
		Me.lstAtVariables = New System.Windows.Forms.ListBox
		Me.cmdExit = New System.Windows.Forms.Button
		Me.lblSubblocks = New System.Windows.Forms.Label
		Me.lblSelected = New System.Windows.Forms.Label
		Me.lblSysObj = New System.Windows.Forms.Label
		Me.lblBlocks = New System.Windows.Forms.Label
		Me.lblClasses = New System.Windows.Forms.Label
		Me.lblModules = New System.Windows.Forms.Label
		Me.lblLocal = New System.Windows.Forms.Label
		Me.lblMethods = New System.Windows.Forms.Label
		Me.lblInst = New System.Windows.Forms.Label
		Me.SuspendLayout()
		cmdCancel.Name = "cmdCancel"
		cmdCancel.Visible = False
		cmdCancel.TabIndex = 19
		cmdCancel.Location = New System.Drawing.Point(1149, 396)
		cmdCancel.Size = New System.Drawing.Size(82, 33)
		cmdCancel.Text = "Cancel"
		cmdCancel.BackColor = System.Drawing.SystemColors.Control
		cmdCancel.ForeColor = System.Drawing.SystemColors.ControlText
		cmdCancel.Font = New System.Drawing.Font("MS Sans Serif", 13.5!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		lstSubblocks.Name = "lstSubblocks"
		lstSubblocks.TabIndex = 17
		lstSubblocks.Location = New System.Drawing.Point(1068, 113)
		lstSubblocks.Size = New System.Drawing.Size(155, 83)
		lstSubblocks.BackColor = System.Drawing.SystemColors.Window
		lstSubblocks.ForeColor = System.Drawing.SystemColors.WindowText
		lstSubblocks.SelectionMode = System.Windows.Forms.SelectionMode.MultiExtended
		txtSelected.Name = "txtSelected"
		txtSelected.TabIndex = 15
		txtSelected.Location = New System.Drawing.Point(388, 40)
		txtSelected.Size = New System.Drawing.Size(349, 27)
		txtSelected.Text = "txtSelected"
		txtSelected.BackColor = System.Drawing.SystemColors.Window
		txtSelected.ForeColor = System.Drawing.SystemColors.WindowText
		lstSysObj.Name = "lstSysObj"
		lstSysObj.TabIndex = 13
		lstSysObj.Location = New System.Drawing.Point(890, 421)
		lstSysObj.Size = New System.Drawing.Size(155, 43)
		lstSysObj.BackColor = System.Drawing.SystemColors.Window
		lstSysObj.ForeColor = System.Drawing.SystemColors.WindowText
		lstSysObj.Sorted = True
		lstBlocks.Name = "lstBlocks"
		lstBlocks.TabIndex = 11
		lstBlocks.Location = New System.Drawing.Point(890, 113)
		lstBlocks.Size = New System.Drawing.Size(155, 83)
		lstBlocks.BackColor = System.Drawing.SystemColors.Window
		lstBlocks.ForeColor = System.Drawing.SystemColors.WindowText
		lstBlocks.SelectionMode = System.Windows.Forms.SelectionMode.MultiExtended
		lstClasses.Name = "lstClasses"
		lstClasses.TabIndex = 5
		lstClasses.Location = New System.Drawing.Point(890, 332)
		lstClasses.Size = New System.Drawing.Size(155, 43)
		lstClasses.BackColor = System.Drawing.SystemColors.Window
		lstClasses.ForeColor = System.Drawing.SystemColors.WindowText
		lstClasses.Sorted = True
		lstModules.Name = "lstModules"
		lstModules.TabIndex = 4
		lstModules.Location = New System.Drawing.Point(890, 243)
		lstModules.Size = New System.Drawing.Size(155, 43)
		lstModules.BackColor = System.Drawing.SystemColors.Window
		lstModules.ForeColor = System.Drawing.SystemColors.WindowText
		lstModules.Sorted = True
		lstLocalVariables.Name = "lstLocalVariables"
		lstLocalVariables.TabIndex = 3
		lstLocalVariables.Location = New System.Drawing.Point(202, 113)
		lstLocalVariables.Size = New System.Drawing.Size(155, 320)
		lstLocalVariables.BackColor = System.Drawing.SystemColors.Window
		lstLocalVariables.ForeColor = System.Drawing.SystemColors.WindowText
		lstLocalVariables.Sorted = True
		lstLocalVariables.SelectionMode = System.Windows.Forms.SelectionMode.MultiExtended
		lstMethods.Name = "lstMethods"
		lstMethods.TabIndex = 2
		lstMethods.Location = New System.Drawing.Point(380, 113)
		lstMethods.Size = New System.Drawing.Size(478, 307)
		lstMethods.BackColor = System.Drawing.SystemColors.Window
		lstMethods.ForeColor = System.Drawing.SystemColors.WindowText
		lstMethods.Sorted = True
		lstMethods.SelectionMode = System.Windows.Forms.SelectionMode.MultiExtended
		lstMethods.Font = New System.Drawing.Font("MS Sans Serif", 12, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		lstAtVariables.Name = "lstAtVariables"
		lstAtVariables.TabIndex = 1
		lstAtVariables.Location = New System.Drawing.Point(24, 113)
		lstAtVariables.Size = New System.Drawing.Size(155, 320)
		lstAtVariables.BackColor = System.Drawing.SystemColors.Window
		lstAtVariables.ForeColor = System.Drawing.SystemColors.WindowText
		lstAtVariables.Sorted = True
		lstAtVariables.SelectionMode = System.Windows.Forms.SelectionMode.MultiExtended
		cmdExit.Name = "cmdExit"
		cmdExit.TabIndex = 0
		cmdExit.Location = New System.Drawing.Point(1149, 469)
		cmdExit.Size = New System.Drawing.Size(74, 33)
		cmdExit.Text = "Exit"
		cmdExit.BackColor = System.Drawing.SystemColors.Control
		cmdExit.ForeColor = System.Drawing.SystemColors.ControlText
		cmdExit.Font = New System.Drawing.Font("MS Sans Serif", 13.5!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		lblSubblocks.Name = "lblSubblocks"
		lblSubblocks.TabIndex = 18
		lblSubblocks.Location = New System.Drawing.Point(1068, 81)
		lblSubblocks.Size = New System.Drawing.Size(155, 25)
		lblSubblocks.Text = "Subblocks"
		lblSubblocks.BackColor = System.Drawing.SystemColors.Control
		lblSubblocks.ForeColor = System.Drawing.SystemColors.ControlText
		lblSelected.Name = "lblSelected"
		lblSelected.TabIndex = 16
		lblSelected.Location = New System.Drawing.Point(388, 16)
		lblSelected.Size = New System.Drawing.Size(147, 25)
		lblSelected.Text = "Selected item"
		lblSelected.BackColor = System.Drawing.SystemColors.Control
		lblSelected.ForeColor = System.Drawing.SystemColors.ControlText
		lblSysObj.Name = "lblSysObj"
		lblSysObj.TabIndex = 14
		lblSysObj.Location = New System.Drawing.Point(890, 388)
		lblSysObj.Size = New System.Drawing.Size(155, 25)
		lblSysObj.Text = "System objects"
		lblSysObj.BackColor = System.Drawing.SystemColors.Control
		lblSysObj.ForeColor = System.Drawing.SystemColors.ControlText
		lblBlocks.Name = "lblBlocks"
		lblBlocks.TabIndex = 12
		lblBlocks.Location = New System.Drawing.Point(890, 81)
		lblBlocks.Size = New System.Drawing.Size(155, 25)
		lblBlocks.Text = "Blocks"
		lblBlocks.BackColor = System.Drawing.SystemColors.Control
		lblBlocks.ForeColor = System.Drawing.SystemColors.ControlText
		lblClasses.Name = "lblClasses"
		lblClasses.TabIndex = 10
		lblClasses.Location = New System.Drawing.Point(890, 299)
		lblClasses.Size = New System.Drawing.Size(155, 25)
		lblClasses.Text = "Classes"
		lblClasses.BackColor = System.Drawing.SystemColors.Control
		lblClasses.ForeColor = System.Drawing.SystemColors.ControlText
		lblModules.Name = "lblModules"
		lblModules.TabIndex = 9
		lblModules.Location = New System.Drawing.Point(890, 202)
		lblModules.Size = New System.Drawing.Size(155, 25)
		lblModules.Text = "Modules"
		lblModules.BackColor = System.Drawing.SystemColors.Control
		lblModules.ForeColor = System.Drawing.SystemColors.ControlText
		lblLocal.Name = "lblLocal"
		lblLocal.TabIndex = 8
		lblLocal.Location = New System.Drawing.Point(202, 81)
		lblLocal.Size = New System.Drawing.Size(155, 25)
		lblLocal.Text = "Local variables"
		lblLocal.BackColor = System.Drawing.SystemColors.Control
		lblLocal.ForeColor = System.Drawing.SystemColors.ControlText
		lblMethods.Name = "lblMethods"
		lblMethods.TabIndex = 7
		lblMethods.Location = New System.Drawing.Point(380, 81)
		lblMethods.Size = New System.Drawing.Size(155, 25)
		lblMethods.Text = "Methods"
		lblMethods.BackColor = System.Drawing.SystemColors.Control
		lblMethods.ForeColor = System.Drawing.SystemColors.ControlText
		lblMethods.Font = New System.Drawing.Font("MS Sans Serif", 13.5!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		lblInst.Name = "lblInst"
		lblInst.TabIndex = 6
		lblInst.Location = New System.Drawing.Point(24, 81)
		lblInst.Size = New System.Drawing.Size(155, 25)
		lblInst.Text = "Instance variables"
		lblInst.BackColor = System.Drawing.SystemColors.Control
		lblInst.ForeColor = System.Drawing.SystemColors.ControlText
		Me.ClientSize = New System.Drawing.Size(1279, 537)
		Me.Controls.AddRange(New System.Windows.Forms.Control(){Me.cmdCancel, Me.lstSubblocks, Me.txtSelected, Me.lstSysObj, Me.lstBlocks, Me.lstClasses, Me.lstModules, Me.lstLocalVariables, Me.lstMethods, Me.lstAtVariables, Me.cmdExit, Me.lblSubblocks, Me.lblSelected, Me.lblSysObj, Me.lblBlocks, Me.lblClasses, Me.lblModules, Me.lblLocal, Me.lblMethods, Me.lblInst})
		Me.Name = "frmDebuggifierLists"
		Me.BackColor = System.Drawing.SystemColors.Control
		Me.ForeColor = System.Drawing.SystemColors.ControlText
		Me.MinimizeBox = True
		Me.MaximizeBox = True
		Me.StartPosition = System.Windows.Forms.FormStartPosition.WindowsDefaultLocation
		Me.Text = "frmMain"
		cmdCancel.ResumeLayout(False)
		lstMethods.ResumeLayout(False)
		cmdExit.ResumeLayout(False)
		lblMethods.ResumeLayout(False)
		Me.ResumeLayout(False)
	End Sub
	Friend WithEvents cmdCancel As System.Windows.Forms.Button
	Friend WithEvents lstSubblocks As System.Windows.Forms.ListBox
	Friend WithEvents txtSelected As System.Windows.Forms.TextBox
	Friend WithEvents lstSysObj As System.Windows.Forms.ListBox
	Friend WithEvents lstBlocks As System.Windows.Forms.ListBox
	Friend WithEvents lstClasses As System.Windows.Forms.ListBox
	Friend WithEvents lstModules As System.Windows.Forms.ListBox
	Friend WithEvents lstLocalVariables As System.Windows.Forms.ListBox
	Friend WithEvents lstMethods As System.Windows.Forms.ListBox
	Friend WithEvents lstAtVariables As System.Windows.Forms.ListBox
	Friend WithEvents cmdExit As System.Windows.Forms.Button
	Friend WithEvents lblSubblocks As System.Windows.Forms.Label
	Friend WithEvents lblSelected As System.Windows.Forms.Label
	Friend WithEvents lblSysObj As System.Windows.Forms.Label
	Friend WithEvents lblBlocks As System.Windows.Forms.Label
	Friend WithEvents lblClasses As System.Windows.Forms.Label
	Friend WithEvents lblModules As System.Windows.Forms.Label
	Friend WithEvents lblLocal As System.Windows.Forms.Label
	Friend WithEvents lblMethods As System.Windows.Forms.Label
	Friend WithEvents lblInst As System.Windows.Forms.Label
#End Region 
End Class
