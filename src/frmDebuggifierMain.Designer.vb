<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmDebuggifierMain
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.cmdUndebuggify = New System.Windows.Forms.Button
        Me.txtInfile = New System.Windows.Forms.TextBox
        Me.txtOutfile = New System.Windows.Forms.TextBox
        Me.cmdBrowseIn = New System.Windows.Forms.Button
        Me.cmdBrowseOut = New System.Windows.Forms.Button
        Me.cmdExit = New System.Windows.Forms.Button
        Me.cmdDebuggify = New System.Windows.Forms.Button
        Me.cmdMethods = New System.Windows.Forms.Button
        Me.cmdBreakpoints = New System.Windows.Forms.Button
        Me.CommonDialog1 = New System.Windows.Forms.OpenFileDialog
        Me.lblLineCount = New System.Windows.Forms.Label
        Me.lblResults = New System.Windows.Forms.Label
        Me.lblInfile = New System.Windows.Forms.Label
        Me.lblOutfile = New System.Windows.Forms.Label
        Me.SuspendLayout()
        '
        'cmdUndebuggify
        '
        Me.cmdUndebuggify.BackColor = System.Drawing.SystemColors.Control
        Me.cmdUndebuggify.Font = New System.Drawing.Font("Microsoft Sans Serif", 13.5!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdUndebuggify.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdUndebuggify.Location = New System.Drawing.Point(522, 171)
        Me.cmdUndebuggify.Name = "cmdUndebuggify"
        Me.cmdUndebuggify.Size = New System.Drawing.Size(130, 33)
        Me.cmdUndebuggify.TabIndex = 1
        Me.cmdUndebuggify.Text = "Undebuggify"
        Me.cmdUndebuggify.UseVisualStyleBackColor = False
        '
        'txtInfile
        '
        Me.txtInfile.BackColor = System.Drawing.SystemColors.Window
        Me.txtInfile.Font = New System.Drawing.Font("Microsoft Sans Serif", 13.5!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtInfile.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtInfile.Location = New System.Drawing.Point(16, 32)
        Me.txtInfile.Name = "txtInfile"
        Me.txtInfile.Size = New System.Drawing.Size(608, 28)
        Me.txtInfile.TabIndex = 5
        Me.txtInfile.Text = "txtInfile"
        '
        'txtOutfile
        '
        Me.txtOutfile.BackColor = System.Drawing.SystemColors.Window
        Me.txtOutfile.Font = New System.Drawing.Font("Microsoft Sans Serif", 13.5!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtOutfile.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtOutfile.Location = New System.Drawing.Point(16, 89)
        Me.txtOutfile.Name = "txtOutfile"
        Me.txtOutfile.Size = New System.Drawing.Size(608, 28)
        Me.txtOutfile.TabIndex = 6
        Me.txtOutfile.Text = "txtOutfile"
        '
        'cmdBrowseIn
        '
        Me.cmdBrowseIn.BackColor = System.Drawing.SystemColors.Control
        Me.cmdBrowseIn.Font = New System.Drawing.Font("Microsoft Sans Serif", 13.5!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdBrowseIn.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdBrowseIn.Location = New System.Drawing.Point(647, 32)
        Me.cmdBrowseIn.Name = "cmdBrowseIn"
        Me.cmdBrowseIn.Size = New System.Drawing.Size(90, 33)
        Me.cmdBrowseIn.TabIndex = 3
        Me.cmdBrowseIn.Text = "Browse..."
        Me.cmdBrowseIn.UseVisualStyleBackColor = False
        '
        'cmdBrowseOut
        '
        Me.cmdBrowseOut.BackColor = System.Drawing.SystemColors.Control
        Me.cmdBrowseOut.Font = New System.Drawing.Font("Microsoft Sans Serif", 13.5!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdBrowseOut.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdBrowseOut.Location = New System.Drawing.Point(647, 89)
        Me.cmdBrowseOut.Name = "cmdBrowseOut"
        Me.cmdBrowseOut.Size = New System.Drawing.Size(90, 31)
        Me.cmdBrowseOut.TabIndex = 4
        Me.cmdBrowseOut.Text = "Browse..."
        Me.cmdBrowseOut.UseVisualStyleBackColor = False
        '
        'cmdExit
        '
        Me.cmdExit.BackColor = System.Drawing.SystemColors.Control
        Me.cmdExit.Font = New System.Drawing.Font("Microsoft Sans Serif", 13.5!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdExit.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdExit.Location = New System.Drawing.Point(668, 171)
        Me.cmdExit.Name = "cmdExit"
        Me.cmdExit.Size = New System.Drawing.Size(58, 33)
        Me.cmdExit.TabIndex = 2
        Me.cmdExit.Text = "Exit"
        Me.cmdExit.UseVisualStyleBackColor = False
        '
        'cmdDebuggify
        '
        Me.cmdDebuggify.BackColor = System.Drawing.SystemColors.Control
        Me.cmdDebuggify.Font = New System.Drawing.Font("Microsoft Sans Serif", 13.5!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdDebuggify.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdDebuggify.Location = New System.Drawing.Point(393, 171)
        Me.cmdDebuggify.Name = "cmdDebuggify"
        Me.cmdDebuggify.Size = New System.Drawing.Size(114, 33)
        Me.cmdDebuggify.TabIndex = 0
        Me.cmdDebuggify.Text = "Debuggify"
        Me.cmdDebuggify.UseVisualStyleBackColor = False
        '
        'cmdMethods
        '
        Me.cmdMethods.BackColor = System.Drawing.SystemColors.Control
        Me.cmdMethods.Font = New System.Drawing.Font("Microsoft Sans Serif", 13.5!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdMethods.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdMethods.Location = New System.Drawing.Point(393, 128)
        Me.cmdMethods.Name = "cmdMethods"
        Me.cmdMethods.Size = New System.Drawing.Size(114, 33)
        Me.cmdMethods.TabIndex = 11
        Me.cmdMethods.Text = "Methods..."
        Me.cmdMethods.UseVisualStyleBackColor = False
        '
        'cmdBreakpoints
        '
        Me.cmdBreakpoints.BackColor = System.Drawing.SystemColors.Control
        Me.cmdBreakpoints.Font = New System.Drawing.Font("Microsoft Sans Serif", 13.5!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdBreakpoints.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdBreakpoints.Location = New System.Drawing.Point(522, 128)
        Me.cmdBreakpoints.Name = "cmdBreakpoints"
        Me.cmdBreakpoints.Size = New System.Drawing.Size(145, 33)
        Me.cmdBreakpoints.TabIndex = 12
        Me.cmdBreakpoints.Text = "Breakpoints..."
        Me.cmdBreakpoints.UseVisualStyleBackColor = False
        '
        'lblLineCount
        '
        Me.lblLineCount.BackColor = System.Drawing.SystemColors.Control
        Me.lblLineCount.Font = New System.Drawing.Font("Microsoft Sans Serif", 13.5!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblLineCount.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblLineCount.Location = New System.Drawing.Point(16, 172)
        Me.lblLineCount.Name = "lblLineCount"
        Me.lblLineCount.Size = New System.Drawing.Size(340, 76)
        Me.lblLineCount.TabIndex = 10
        Me.lblLineCount.Text = "Line count"
        '
        'lblResults
        '
        Me.lblResults.BackColor = System.Drawing.SystemColors.Control
        Me.lblResults.Font = New System.Drawing.Font("Microsoft Sans Serif", 13.5!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblResults.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblResults.Location = New System.Drawing.Point(16, 138)
        Me.lblResults.Name = "lblResults"
        Me.lblResults.Size = New System.Drawing.Size(373, 34)
        Me.lblResults.TabIndex = 9
        Me.lblResults.Text = "Results"
        Me.lblResults.Visible = False
        '
        'lblInfile
        '
        Me.lblInfile.BackColor = System.Drawing.SystemColors.Control
        Me.lblInfile.Font = New System.Drawing.Font("Microsoft Sans Serif", 13.5!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblInfile.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblInfile.Location = New System.Drawing.Point(16, 8)
        Me.lblInfile.Name = "lblInfile"
        Me.lblInfile.Size = New System.Drawing.Size(155, 25)
        Me.lblInfile.TabIndex = 8
        Me.lblInfile.Text = "Source file name"
        '
        'lblOutfile
        '
        Me.lblOutfile.BackColor = System.Drawing.SystemColors.Control
        Me.lblOutfile.Font = New System.Drawing.Font("Microsoft Sans Serif", 13.5!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblOutfile.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblOutfile.Location = New System.Drawing.Point(16, 65)
        Me.lblOutfile.Name = "lblOutfile"
        Me.lblOutfile.Size = New System.Drawing.Size(155, 25)
        Me.lblOutfile.TabIndex = 7
        Me.lblOutfile.Text = "Target file name"
        '
        'frmDebuggifierMain
        '
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.ClientSize = New System.Drawing.Size(760, 257)
        Me.Controls.Add(Me.cmdUndebuggify)
        Me.Controls.Add(Me.txtInfile)
        Me.Controls.Add(Me.txtOutfile)
        Me.Controls.Add(Me.cmdBrowseIn)
        Me.Controls.Add(Me.cmdBrowseOut)
        Me.Controls.Add(Me.cmdExit)
        Me.Controls.Add(Me.cmdDebuggify)
        Me.Controls.Add(Me.cmdMethods)
        Me.Controls.Add(Me.cmdBreakpoints)
        Me.Controls.Add(Me.lblLineCount)
        Me.Controls.Add(Me.lblResults)
        Me.Controls.Add(Me.lblInfile)
        Me.Controls.Add(Me.lblOutfile)
        Me.Font = New System.Drawing.Font("Microsoft Sans Serif", 13.5!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Name = "frmDebuggifierMain"
        Me.Text = "Form1"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents cmdUndebuggify As System.Windows.Forms.Button
    Friend WithEvents txtInfile As System.Windows.Forms.TextBox
    Friend WithEvents txtOutfile As System.Windows.Forms.TextBox
    Friend WithEvents cmdBrowseIn As System.Windows.Forms.Button
    Friend WithEvents cmdBrowseOut As System.Windows.Forms.Button
    Friend WithEvents cmdExit As System.Windows.Forms.Button
    Friend WithEvents cmdDebuggify As System.Windows.Forms.Button
    Friend WithEvents cmdMethods As System.Windows.Forms.Button
    Friend WithEvents cmdBreakpoints As System.Windows.Forms.Button
    Friend WithEvents CommonDialog1 As System.Windows.Forms.OpenFileDialog
    Friend WithEvents lblLineCount As System.Windows.Forms.Label
    Friend WithEvents lblResults As System.Windows.Forms.Label
    Friend WithEvents lblInfile As System.Windows.Forms.Label
    Friend WithEvents lblOutfile As System.Windows.Forms.Label

End Class
