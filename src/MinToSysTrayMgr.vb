''' <summary>
''' While Enabled, minimizing the form hides it from the screen and the taskbar and shows a tray
''' icon in its place; double-clicking the icon brings the form back.
''' </summary>
Public Class MinToSysTrayMgr
    Private WithEvents mForm As Form
    Private WithEvents mTrayIcon As NotifyIcon

    Public Property Enabled As Boolean

    Public Sub New(form As Form, enabled As Boolean)
        mForm = form
        Me.Enabled = enabled
    End Sub

    Private Sub mForm_Resize(sender As Object, e As EventArgs) Handles mForm.Resize
        If Enabled AndAlso mForm.WindowState = FormWindowState.Minimized AndAlso mTrayIcon Is Nothing Then
            mTrayIcon = New NotifyIcon With {.Icon = mForm.Icon, .Text = mForm.Text, .Visible = True}
            mForm.Hide()
        End If
    End Sub

    Private Sub mTrayIcon_DoubleClick(sender As Object, e As EventArgs) Handles mTrayIcon.DoubleClick
        mForm.Show()
        mForm.WindowState = FormWindowState.Normal
        mForm.Activate()
        mTrayIcon.Dispose()
        mTrayIcon = Nothing
    End Sub
End Class
