<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmMain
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FrmMain))
        Me.btnMenu = New System.Windows.Forms.Button()
        Me.chkMinimizeToSysTray = New System.Windows.Forms.CheckBox()
        Me.lblSeqValue = New System.Windows.Forms.Label()
        Me.lblReaderState = New System.Windows.Forms.Label()
        Me.lblReaderStatus = New System.Windows.Forms.Label()
        Me.cmsMenu = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.mnuOptions = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuSep1 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuExit = New System.Windows.Forms.ToolStripMenuItem()
        Me.lblTypeValue = New System.Windows.Forms.Label()
        Me.lblEPCValue = New System.Windows.Forms.Label()
        Me.cmsMenu.SuspendLayout()
        Me.SuspendLayout()
        '
        'btnMenu
        '
        Me.btnMenu.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnMenu.BackColor = System.Drawing.Color.LightSteelBlue
        Me.btnMenu.Font = New System.Drawing.Font("Calibri", 18.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnMenu.Image = CType(resources.GetObject("btnMenu.Image"), System.Drawing.Image)
        Me.btnMenu.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnMenu.Location = New System.Drawing.Point(515, 40)
        Me.btnMenu.Name = "btnMenu"
        Me.btnMenu.Padding = New System.Windows.Forms.Padding(10, 0, 0, 0)
        Me.btnMenu.Size = New System.Drawing.Size(153, 63)
        Me.btnMenu.TabIndex = 90
        Me.btnMenu.Text = "Menu"
        Me.btnMenu.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnMenu.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.btnMenu.UseVisualStyleBackColor = False
        '
        'chkMinimizeToSysTray
        '
        Me.chkMinimizeToSysTray.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.chkMinimizeToSysTray.AutoSize = True
        Me.chkMinimizeToSysTray.Location = New System.Drawing.Point(370, 48)
        Me.chkMinimizeToSysTray.Name = "chkMinimizeToSysTray"
        Me.chkMinimizeToSysTray.Size = New System.Drawing.Size(139, 17)
        Me.chkMinimizeToSysTray.TabIndex = 89
        Me.chkMinimizeToSysTray.Text = "Minimize to System Tray"
        Me.chkMinimizeToSysTray.UseVisualStyleBackColor = True
        '
        'lblSeqValue
        '
        Me.lblSeqValue.BackColor = System.Drawing.Color.LightSteelBlue
        Me.lblSeqValue.Font = New System.Drawing.Font("Calibri", 16.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblSeqValue.Location = New System.Drawing.Point(12, 8)
        Me.lblSeqValue.Name = "lblSeqValue"
        Me.lblSeqValue.Size = New System.Drawing.Size(194, 26)
        Me.lblSeqValue.TabIndex = 88
        Me.lblSeqValue.Tag = "SEQ: {0}"
        Me.lblSeqValue.Text = "SEQ: {0}"
        Me.lblSeqValue.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblReaderState
        '
        Me.lblReaderState.AutoSize = True
        Me.lblReaderState.BackColor = System.Drawing.Color.Red
        Me.lblReaderState.Font = New System.Drawing.Font("Calibri", 16.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblReaderState.ForeColor = System.Drawing.Color.White
        Me.lblReaderState.Location = New System.Drawing.Point(12, 73)
        Me.lblReaderState.Name = "lblReaderState"
        Me.lblReaderState.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblReaderState.Size = New System.Drawing.Size(290, 26)
        Me.lblReaderState.TabIndex = 87
        Me.lblReaderState.Tag = "Reader State: {0}"
        Me.lblReaderState.Text = "Reader State: Unknown"
        '
        'lblReaderStatus
        '
        Me.lblReaderStatus.AutoSize = True
        Me.lblReaderStatus.BackColor = System.Drawing.Color.Red
        Me.lblReaderStatus.Font = New System.Drawing.Font("Calibri", 16.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblReaderStatus.ForeColor = System.Drawing.Color.White
        Me.lblReaderStatus.Location = New System.Drawing.Point(12, 40)
        Me.lblReaderStatus.Name = "lblReaderStatus"
        Me.lblReaderStatus.Size = New System.Drawing.Size(233, 26)
        Me.lblReaderStatus.TabIndex = 86
        Me.lblReaderStatus.Tag = "Reader Status: {0}"
        Me.lblReaderStatus.Text = "Reader Status: Unknown"
        '
        'cmsMenu
        '
        Me.cmsMenu.Font = New System.Drawing.Font("Segoe UI", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmsMenu.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuOptions, Me.mnuSep1, Me.mnuExit})
        Me.cmsMenu.Name = "cmsMenu"
        Me.cmsMenu.Size = New System.Drawing.Size(144, 66)
        '
        'mnuOptions
        '
        Me.mnuOptions.Name = "mnuOptions"
        Me.mnuOptions.Size = New System.Drawing.Size(143, 28)
        Me.mnuOptions.Text = "Options"
        '
        'mnuSep1
        '
        Me.mnuSep1.Name = "mnuSep1"
        Me.mnuSep1.Size = New System.Drawing.Size(140, 6)
        '
        'mnuExit
        '
        Me.mnuExit.Name = "mnuExit"
        Me.mnuExit.Size = New System.Drawing.Size(143, 28)
        Me.mnuExit.Text = "Exit"
        '
        'lblTypeValue
        '
        Me.lblTypeValue.BackColor = System.Drawing.Color.LightSteelBlue
        Me.lblTypeValue.Font = New System.Drawing.Font("Calibri", 16.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTypeValue.Location = New System.Drawing.Point(212, 9)
        Me.lblTypeValue.Name = "lblTypeValue"
        Me.lblTypeValue.Size = New System.Drawing.Size(115, 26)
        Me.lblTypeValue.TabIndex = 91
        Me.lblTypeValue.Tag = "TYPE: {0}"
        Me.lblTypeValue.Text = "TYPE: {0}"
        Me.lblTypeValue.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblEPCValue
        '
        Me.lblEPCValue.BackColor = System.Drawing.Color.LightSteelBlue
        Me.lblEPCValue.Font = New System.Drawing.Font("Calibri", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblEPCValue.Location = New System.Drawing.Point(333, 8)
        Me.lblEPCValue.Name = "lblEPCValue"
        Me.lblEPCValue.Size = New System.Drawing.Size(335, 26)
        Me.lblEPCValue.TabIndex = 92
        Me.lblEPCValue.Tag = "EPC: {0}"
        Me.lblEPCValue.Text = "EPC: {0}"
        Me.lblEPCValue.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'FrmMain
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(680, 112)
        Me.Controls.Add(Me.lblEPCValue)
        Me.Controls.Add(Me.lblTypeValue)
        Me.Controls.Add(Me.btnMenu)
        Me.Controls.Add(Me.chkMinimizeToSysTray)
        Me.Controls.Add(Me.lblSeqValue)
        Me.Controls.Add(Me.lblReaderState)
        Me.Controls.Add(Me.lblReaderStatus)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "FrmMain"
        Me.Text = "Syritec Keyboard Wedge Tag Check v1.0.4"
        Me.cmsMenu.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents btnMenu As Button
    Friend WithEvents chkMinimizeToSysTray As CheckBox
    Friend WithEvents lblSeqValue As Label
    Friend WithEvents lblReaderState As Label
    Friend WithEvents lblReaderStatus As Label
    Friend WithEvents cmsMenu As ContextMenuStrip
    Friend WithEvents mnuOptions As ToolStripMenuItem
    Friend WithEvents mnuSep1 As ToolStripSeparator
    Friend WithEvents mnuExit As ToolStripMenuItem
    Friend WithEvents lblTypeValue As Label
    Friend WithEvents lblEPCValue As Label
End Class
