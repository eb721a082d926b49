Imports NorthernApex.Logger
Imports NorthernApex.RFID.ThingMagic

''' <summary>What the main window does, run through FrmMain and the stand-in reader.</summary>
Public Class MainFormTests

    Private Const Card42 = "030000002A00000000000000000000AB"
    Private ReadOnly mForms As New List(Of Form)

    ''' <summary>
    ''' xUnit builds a new instance for each test, so this runs before every test: an empty device
    ''' list, an empty field file and saved default settings give each test the same start.
    ''' </summary>
    Public Sub New()
        Environment.SetEnvironmentVariable("FTDI_DEVICES_FILE", DevicesFile)
        ' Emptied here so that devices written by an earlier test don't carry over.
        File.WriteAllText(DevicesFile, "")
        ' With no arguments the ParamArray is an empty array, not Nothing, so the field file is
        ' written empty: the reader counts as connected with no card on it.
        SetField()
        App.Configuration.SetDefaults()
        App.Configuration.Write()
    End Sub

    ''' <summary>
    ''' Each form opened here is recorded so that WithMain closes it when the test ends, pass or
    ''' fail.
    ''' </summary>
    Private Function Open(Of T As {Form, New})() As T
        Dim form As New T()
        mForms.Add(form)
        form.Show()
        Return form
    End Function

    ''' <summary>Runs the test with the main window open, and closes every window it opened.</summary>
    Private Sub WithMain(test As Action(Of FrmMain))
        Try
            test(Open(Of FrmMain)())
        Finally
            ' Forms already disposed, such as the main window after Exit, are skipped.
            For Each form In mForms.Where(Function(f) Not f.IsDisposed).ToList()
                form.Close()
            Next
        End Try
    End Sub

    <Fact>
    Public Sub Start_RestoresTheSavedWindowAndLogsDebugWhenVerbose()
        ' Set before the window opens, since FrmMain reads them as it starts.
        App.Configuration.Bounds = New Rectangle(40, 50, 700, 150)
        App.Configuration.VerboseLoggingEnabled = True
        ' The logger is built only to learn the log path; it is never added to AppLogger.
        Dim log = New FileLogger(LogLevel.Debug).FilePath
        ' Deleted so that lines from an earlier run can't satisfy the check below.
        File.Delete(log)

        WithMain(
            Sub(form)
                Assert.Equal("Syritec Keyboard Wedge Tag Check v1.0.4", form.Text)
                Assert.Equal(New Rectangle(40, 50, 700, 150), form.Bounds)
                Assert.False(CType(form.Controls("chkMinimizeToSysTray"), CheckBox).Checked)
                ' Polled, because the connection is reported by the reader's worker thread only
                ' after its first 250 ms poll.
                Assert.True(WaitFor(Function() File.Exists(log) AndAlso File.ReadAllText(log).Contains("Debug: Reader IsConnected: True")))
            End Sub)
    End Sub

    <Fact>
    Public Sub ReaderDetection_SavesTheReaderSerialAndHandsItToTheReader()
        File.WriteAllLines(DevicesFile, {"1d6b:0002 0000:00:14.0", "0403:a629 MXE00077", "0403:6001 FT232R01"})

        WithMain(
            Sub(form)
                ' Saved() reads the settings file afresh, so this proves the serial was written
                ' and not just held in memory.
                Assert.Equal("MXE00077", Saved().SerialNumber)
                Assert.Equal("MXE00077", CType(Member(form, "mReader"), MXeControl).SerialNumber)
            End Sub)
    End Sub

    <Fact>
    Public Sub ReaderStatus_FollowsTheReaderConnection()
        WithMain(
            Sub(form)
                Dim status = form.Controls("lblReaderStatus")
                Dim state = form.Controls("lblReaderState")

                Assert.True(WaitFor(Function() status.Text = "Reader Status: Reader Connected"))
                Assert.Equal(Color.LimeGreen, status.BackColor)
                ' Either state passes, since a read may already have begun by the time the text is
                ' checked.
                Assert.True(WaitFor(Function() state.Text = "Reader State: Ready to Read Tag" OrElse state.Text = "Reader State: Reading Tag"))

                ' Nothing reaches SetField as the array itself, so the field file is deleted and
                ' the reader goes offline at its next poll.
                SetField(Nothing)
                Assert.True(WaitFor(Function() status.Text = "Reader Status: Reader Disconnected"))
                Assert.Equal(Color.Red, status.BackColor)
            End Sub)
    End Sub

    <Fact>
    Public Sub ContinuousScanning_StartsAnotherReadAfterATimeout()
        WithMain(
            Sub(form)
                ' FrmMain reads with a 5 s timeout: the card comes only after the first read has timed out.
                WaitFor(Function() False, 6500)

                ' The wait above has a condition that is never true, so it only pumps messages for
                ' the whole 6.5 s, leaving room past the 5 s timeout for the next read to begin
                ' before the card arrives.
                SetField(Card42)

                ' SEQ 42 can only come from a read started after the timed-out one.
                Assert.True(WaitFor(Function() form.Controls("lblSeqValue").Text = "SEQ: 42"))
            End Sub)
    End Sub

    <Fact>
    Public Sub Exit_ShutsTheReaderDownAndSavesTheWindow()
        WithMain(
            Sub(form)
                ' Taken before Exit, so the reader's thread can still be checked once the form is
                ' disposed.
                Dim reader = CType(Member(form, "mReader"), MXeControl)
                ' Set while the window is normal, which is the state expected to be saved.
                form.Bounds = New Rectangle(60, 70, 720, 160)
                CType(form.Controls("chkMinimizeToSysTray"), CheckBox).Checked = True

                ' PerformClick runs the handler synchronously, so the checks below need no wait:
                ' by the time it returns, the window must be closed, the reader stopped and the
                ' settings written.
                CType(Member(form, "mnuExit"), ToolStripMenuItem).PerformClick()

                Assert.True(form.IsDisposed)
                Assert.False(reader.IsRunning)
                ' Read fresh from disk, not from App.Configuration.
                Dim config = Saved()
                Assert.Equal(New Rectangle(60, 70, 720, 160), config.Bounds)
                Assert.Equal(FormWindowState.Normal, config.WindowState)
                Assert.True(config.MinimizeToSysTray)
            End Sub)
    End Sub

    <Fact>
    Public Sub Scanning_TypesEachNewCardAndShowsIt()
        WithMain(
            Sub(form)
                ' The active window, with a text box that takes tabs; the keys reach it as these characters.
                Dim typed As New Text.StringBuilder
                ' A plain form opened through Open, so WithMain closes it too.
                Dim target = Open(Of Form)()
                ' AcceptsTab keeps a Tab key as a character instead of moving the focus.
                target.Controls.Add(New TextBox With {.Multiline = True, .AcceptsTab = True})
                ' KeyPreview lets the form's KeyPress see the keys aimed at the text box.
                target.KeyPreview = True
                AddHandler target.KeyPress, Sub(sender, e) typed.Append(e.KeyChar)
                target.Activate()
                ' Keys go to the active window, and the card must arrive while a read is running,
                ' so the test waits for both.
                Assert.True(WaitFor(Function() Form.ActiveForm Is target AndAlso form.Controls("lblReaderState").Text = "Reader State: Reading Tag"))

                SetField(Card42)
                Assert.True(WaitFor(Function() form.Controls("lblEPCValue").Text = "EPC: " & Card42))
                Assert.Equal("SEQ: 42", form.Controls("lblSeqValue").Text)
                Assert.Equal("TYPE: 3", form.Controls("lblTypeValue").Text)
                ' Typed as SEQ, Tab, TYPE, Tab, then the full EPC.
                Assert.True(WaitFor(Function() typed.ToString() = "42" & vbTab & "3" & vbTab & Card42))

                ' Left on the scanner, the card is not typed again.
                WaitFor(Function() False, 1500)
                ' The card stays in the field, so each read renews its time in TagManager and it
                ' remains held.
                Assert.Equal("42" & vbTab & "3" & vbTab & Card42, typed.ToString())

                typed.Clear()
                ' These are 24 hex digits, not the 32 the tag conversion needs, so each field is
                ' typed and shown as N/A.
                SetField("0123456789ABCDEF01234567")
                Assert.True(WaitFor(Function() typed.ToString() = "N/A" & vbTab & "N/A" & vbTab & "N/A"))
                Assert.Equal("EPC: N/A", form.Controls("lblEPCValue").Text)

                typed.Clear()
                Using answerer As New DialogAnswerer(Sub(dialog) dialog.Close())
                    ' Two cards at once open a message box, which the answerer closes; neither
                    ' card is typed.
                    SetField("0300000001000000000000000000000C", "0300000002000000000000000000000C")
                    Assert.True(WaitFor(Function() answerer.Seen.Contains("Multiple Cards on Scanner.")))
                End Using
                Assert.Equal("", typed.ToString())
            End Sub)
    End Sub

    <Fact>
    Public Sub Options_WithThePasswordStoresAndAppliesTheSettings()
        ' This is the same hash the password test accepts "secret" against, so the dialogs below
        ' are answered with that word.
        App.Configuration.InstalledResourceCode = "2bb80d537b1da3e38bd30361aa855686bde0eacd7162fef6a25fe97bf527a25b"
        App.Configuration.Write()
        WithMain(
            Sub(form)
                Dim options = CType(Member(form, "mnuOptions"), ToolStripMenuItem)

                ' ShowDialog runs its own message loop, so the answerer's timer still ticks while
                ' PerformClick is blocked. That lets it answer first the password dialog, then the
                ' options dialog.
                Using New DialogAnswerer(
                    Sub(dialog)
                        If TypeOf dialog Is FrmEnterPassword Then dialog.Controls("txtPassword").Text = "secret"
                        If TypeOf dialog Is FrmOptions Then
                            CType(dialog.Controls("nudTxPower"), NumericUpDown).Value = 25
                            CType(dialog.Controls("nudRescanResetTmr"), NumericUpDown).Value = 7
                        End If
                        ' Both dialogs are closed through their AcceptButton.
                        dialog.AcceptButton.PerformClick()
                    End Sub)
                    options.PerformClick()
                End Using

                ' Saved() reads the file, so these checks show the values were written; the next
                ' two show FrmMain also pushed them to the reader and to TagManager.
                Assert.Equal(25, Saved().Ant1TxPower_dBm)
                Assert.Equal(7, Saved().RescanResetTmr)
                Assert.Equal(25, CType(Member(form, "mReader"), MXeControl).TxPower)
                ' RescanResetTmr 7 arrives as 7000, so the setting is taken as seconds and turned
                ' into milliseconds.
                Assert.Equal(7000, CType(Member(form, "mTagMgr"), TagManager).Remove_TimeOut)

                Using New DialogAnswerer(
                    Sub(dialog)
                        If TypeOf dialog Is FrmEnterPassword Then
                            dialog.Controls("txtPassword").Text = "secret"
                            dialog.AcceptButton.PerformClick()
                        Else
                            CType(dialog.Controls("nudRescanResetTmr"), NumericUpDown).Value = 9
                            ' Cancelling must leave the saved value at 7, even though the box was
                            ' set to 9.
                            dialog.CancelButton.PerformClick()
                        End If
                    End Sub)
                    options.PerformClick()
                End Using

                Assert.Equal(7, Saved().RescanResetTmr)

                ' A saved power the dialog can't show makes it fail to open; scanning goes on.
                App.Configuration.Ant1TxPower_dBm = 45
                ' The 45 is set only in memory. NumericUpDown throws when given a value outside
                ' its Minimum to Maximum range, so the answerer meets only the password dialog
                ' here.
                Using New DialogAnswerer(
                    Sub(dialog)
                        dialog.Controls("txtPassword").Text = "secret"
                        dialog.AcceptButton.PerformClick()
                    End Sub)
                    options.PerformClick()
                End Using

                ' A card read after the failure shows that FrmMain caught it and kept scanning.
                SetField(Card42)
                Assert.True(WaitFor(Function() form.Controls("lblSeqValue").Text = "SEQ: 42"))
            End Sub)
    End Sub

    <Fact>
    Public Sub MinimizeToSysTray_HidesTheWindowBehindATrayIcon()
        WithMain(
            Sub(form)
                ' The manager FrmMain keeps; its icon field is read by reflection below.
                Dim trayManager = Member(form, "mMinToSysTrayMgr")
                CType(form.Controls("chkMinimizeToSysTray"), CheckBox).Checked = True

                ' Minimizing raises Resize, where the manager creates the tray icon and hides the
                ' form.
                form.WindowState = FormWindowState.Minimized
                Assert.True(WaitFor(Function() Not form.Visible))
                Dim icon = CType(Member(trayManager, "mTrayIcon"), NotifyIcon)
                Assert.True(icon.Visible)
                Assert.Equal(form.Text, icon.Text)

                ' NotifyIcon has no public way to raise DoubleClick, so its protected
                ' OnDoubleClick is invoked by reflection.
                GetType(NotifyIcon).GetMethod("OnDoubleClick", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic).Invoke(icon, {EventArgs.Empty})
                Assert.True(WaitFor(Function() form.Visible AndAlso form.WindowState = FormWindowState.Normal))
                ' The handler disposes the icon and clears the field, so the next minimize creates
                ' a new one.
                Assert.Null(Member(trayManager, "mTrayIcon"))

                ' Unchecking must turn the manager off, so minimizing now leaves the form visible.
                CType(form.Controls("chkMinimizeToSysTray"), CheckBox).Checked = False
                form.WindowState = FormWindowState.Minimized
                ' The wait only pumps messages long enough for any hide to have happened.
                WaitFor(Function() False, 500)
                Assert.True(form.Visible)
            End Sub)
    End Sub
End Class
