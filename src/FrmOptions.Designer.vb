<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmOptions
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
        Me.lblReader = New System.Windows.Forms.Label()
        Me.lblTxPower = New System.Windows.Forms.Label()
        Me.nudTxPower = New System.Windows.Forms.NumericUpDown()
        Me.lblRescanResetTmr = New System.Windows.Forms.Label()
        Me.nudRescanResetTmr = New System.Windows.Forms.NumericUpDown()
        Me.btnOK = New System.Windows.Forms.Button()
        Me.btnCancel = New System.Windows.Forms.Button()
        CType(Me.nudTxPower, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.nudRescanResetTmr, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'lblReader
        '
        Me.lblReader.AutoSize = True
        Me.lblReader.Location = New System.Drawing.Point(12, 12)
        Me.lblReader.Name = "lblReader"
        Me.lblReader.Size = New System.Drawing.Size(120, 13)
        Me.lblReader.TabIndex = 0
        Me.lblReader.Tag = "Reader Serial Number: {0}"
        Me.lblReader.Text = "Reader Serial Number: {0}"
        '
        'lblTxPower
        '
        Me.lblTxPower.AutoSize = True
        Me.lblTxPower.Location = New System.Drawing.Point(12, 42)
        Me.lblTxPower.Name = "lblTxPower"
        Me.lblTxPower.Size = New System.Drawing.Size(130, 13)
        Me.lblTxPower.TabIndex = 1
        Me.lblTxPower.Text = "Reader Tx Power (dBm):"
        '
        'nudTxPower
        '
        Me.nudTxPower.DecimalPlaces = 1
        Me.nudTxPower.Increment = New Decimal(New Integer() {5, 0, 0, 65536})
        Me.nudTxPower.Location = New System.Drawing.Point(180, 40)
        Me.nudTxPower.Maximum = New Decimal(New Integer() {40, 0, 0, 0})
        Me.nudTxPower.Name = "nudTxPower"
        Me.nudTxPower.Size = New System.Drawing.Size(80, 20)
        Me.nudTxPower.TabIndex = 2
        '
        'lblRescanResetTmr
        '
        Me.lblRescanResetTmr.AutoSize = True
        Me.lblRescanResetTmr.Location = New System.Drawing.Point(12, 72)
        Me.lblRescanResetTmr.Name = "lblRescanResetTmr"
        Me.lblRescanResetTmr.Size = New System.Drawing.Size(160, 13)
        Me.lblRescanResetTmr.TabIndex = 3
        Me.lblRescanResetTmr.Text = "Rescan Reset Timer (seconds):"
        '
        'nudRescanResetTmr
        '
        Me.nudRescanResetTmr.Location = New System.Drawing.Point(180, 70)
        Me.nudRescanResetTmr.Maximum = New Decimal(New Integer() {86400, 0, 0, 0})
        Me.nudRescanResetTmr.Name = "nudRescanResetTmr"
        Me.nudRescanResetTmr.Size = New System.Drawing.Size(80, 20)
        Me.nudRescanResetTmr.TabIndex = 4
        '
        'btnOK
        '
        Me.btnOK.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.btnOK.Location = New System.Drawing.Point(104, 104)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.Size = New System.Drawing.Size(75, 23)
        Me.btnOK.TabIndex = 5
        Me.btnOK.Text = "OK"
        Me.btnOK.UseVisualStyleBackColor = True
        '
        'btnCancel
        '
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancel.Location = New System.Drawing.Point(185, 104)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(75, 23)
        Me.btnCancel.TabIndex = 6
        Me.btnCancel.Text = "Cancel"
        Me.btnCancel.UseVisualStyleBackColor = True
        '
        'FrmOptions
        '
        Me.AcceptButton = Me.btnOK
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.btnCancel
        Me.ClientSize = New System.Drawing.Size(272, 139)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.btnOK)
        Me.Controls.Add(Me.nudRescanResetTmr)
        Me.Controls.Add(Me.lblRescanResetTmr)
        Me.Controls.Add(Me.nudTxPower)
        Me.Controls.Add(Me.lblTxPower)
        Me.Controls.Add(Me.lblReader)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FrmOptions"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Options"
        CType(Me.nudTxPower, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.nudRescanResetTmr, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents lblReader As Label
    Friend WithEvents lblTxPower As Label
    Friend WithEvents nudTxPower As NumericUpDown
    Friend WithEvents lblRescanResetTmr As Label
    Friend WithEvents nudRescanResetTmr As NumericUpDown
    Friend WithEvents btnOK As Button
    Friend WithEvents btnCancel As Button
End Class
