' Hosts the main window of a tray-capable RFID scanning tool that types tag data into whichever
' application is active. On load it sets the log level, finds a reader's FTDI serial number and
' saves it, builds the shared TagManager, restores the window state and starts an MXeControl
' reader. The reader's events are re-posted onto the UI thread. A small RunState machine drives
' scanning: each Idle report from a ready reader toggles between ScanRFID, which starts a read,
' and OrderLookup. A tag batch moves the machine to ScanFinished and a read timeout moves it to
' ScanTimeout. mOptionsDialogOpen pauses typing and state changes while the password or options
' dialog is open, and closing shuts the reader down and then saves the window state.
Imports NorthernApex.Logger
Imports NorthernApex.RFID.ThingMagic
Imports NorthernApex.FTDI
Imports NorthernApex.FTDI.FTDI
Imports NorthernApex.Utility.Security
Imports NAPEX.CabineTrack.TagStructure
Imports System.Threading

Public Class FrmMain

    ''' <summary>
    ''' Created and wired in Init_Reader and set to Nothing in Shutdown_Reader; MXeIsReady checks
    ''' for Nothing before asking whether it is connected.
    ''' </summary>
    Private mReader As MXeControl
    Protected ReaderIsConnected As Boolean = False
    ''' <summary>
    ''' Set True by the first connected report; nothing in this class sets it back to False.
    ''' </summary>
    Protected HandleReaderConnectionStatusChangedWasConnected As Boolean
    ''' <summary>
    ''' Last state reported by the reader, recorded even when the reader is not ready and the label
    ''' is left unchanged.
    ''' </summary>
    Protected ReaderCtrlState As MXeControl.CtrlState = MXeControl.CtrlState.Initializing
    Protected mReaderSerialNbr As String
    ''' <summary>
    ''' Decides through AddTag which reads produce output; HandleReadTags replaces it with the same
    ''' constructor arguments after a multi-tag warning.
    ''' </summary>
    Protected Shared mTagMgr As TagManager

    Protected Enum RunState
        Startup = 0
        OrderLookup
        ScanRFID
        ScanFinished
        ScanTimeout
        Fault
    End Enum

    ''' <summary>
    ''' Starts at Startup, so the first Idle report from a ready reader falls into the Case Else
    ''' path, enters ScanRFID and starts the first read.
    ''' </summary>
    Private mRunState As RunState = RunState.Startup

    ''' <summary>
    ''' True while the password or options dialog is up; HandleReadTags then skips typing and label
    ''' updates, and HandleStatusChange leaves the run state alone.
    ''' </summary>
    Private mOptionsDialogOpen As Boolean = False
    Private mMinimizeToSysTray As Boolean = False

#Region "Form Properties"

    Private mMinToSysTrayMgr As MinToSysTrayMgr
    ''' <summary>
    ''' Read and written only inside the multi-tag branch of HandleReadTags.
    ''' </summary>
    Private mMultipleTagsWarningShown As Boolean = False

    Private ReadOnly Property MXeIsReady As Boolean
        Get
            Return mReader IsNot Nothing AndAlso mReader.IsConnected
        End Get
    End Property

    Protected Property MinimizeToSysTray As Boolean
        Get
            Return mMinimizeToSysTray
        End Get

        Set
            ' The inequality guard ends the loop: setting the checkbox raises CheckedChanged,
            ' which writes the same value back here and is ignored.
            If Value <> mMinimizeToSysTray Then
                mMinimizeToSysTray = Value
                If mMinToSysTrayMgr IsNot Nothing Then mMinToSysTrayMgr.Enabled = mMinimizeToSysTray
                chkMinimizeToSysTray.Checked = MinimizeToSysTray
            End If
        End Set
    End Property
#End Region

    Private Sub FrmLoad(sender As Object, e As EventArgs) Handles MyBase.Load

        If App.Configuration.VerboseLoggingEnabled Then
            AppLogger.Add(New FileLogger(LogLevel.Debug))
        Else
            AppLogger.Add(New FileLogger(LogLevel.Warning))
        End If


        ' get Port Info
        getPortInfo()

        ' RescanResetTmr is scaled by 1000, so a setting of 5 gives 5000; the same product is
        ' reapplied as Remove_TimeOut after the options dialog.
        mTagMgr = New TagManager(0, App.Configuration.RescanResetTmr * 1000, 15000, 7500)

        ' The manager starts from the saved setting, RestoreWindowState applies that setting again
        ' through MinimizeToSysTray, and the checkbox is then synced to the manager.
        mMinToSysTrayMgr = New MinToSysTrayMgr(Me, App.Configuration.MinimizeToSysTray)
        RestoreWindowState()
        chkMinimizeToSysTray.Checked = mMinToSysTrayMgr IsNot Nothing AndAlso mMinToSysTrayMgr.Enabled

        ' Init_Reader reads App.Configuration.SerialNumber, so it has to follow getPortInfo, which
        ' may have just updated that value.
        Init_Reader()

        Tag128Factory.Register()

    End Sub

    ''' <summary>
    ''' Lists FTDI USB devices and stores the serial number of each one whose ID equals a fixed
    ''' value in the field and in configuration; if several match, the last one wins. A failure is
    ''' logged at Warning level and leaves the earlier serial number in place.
    ''' </summary>
    Private Sub getPortInfo()

        Try
            Dim devices As List(Of DeviceInfo) = Nothing

            Dim statusCode As StatusCode = StatusCode.OK

            ' The loop runs only when GetDeviceList returns True.
            If FTDIUSBPort.GetDeviceList(devices, statusCode) Then

                For Each device In devices

                    If device.ID = 67348009UI Then

                        mReaderSerialNbr = device.SerialNumber

                        App.Configuration.SerialNumber = mReaderSerialNbr

                        ' Configuration is written for each match, so the serial number is saved
                        ' even if the form never closes normally.
                        App.Configuration.Write()

                    End If
                Next

            End If

        Catch ex As Exception
            AppLogger.LogMsgUncond(LogLevel.Warning, "{0}: Exception while getting FTDI Device List {1} {2}", Me.Text, "Details:", ex.ToString())
        End Try
    End Sub

    ''' <summary>
    ''' Applies the saved bounds, window state and tray preference; empty saved bounds are skipped,
    ''' so the form keeps its current bounds.
    ''' </summary>
    Protected Sub RestoreWindowState()

        If Not App.Configuration.Bounds.IsEmpty Then
            Me.Bounds = App.Configuration.Bounds
        End If

        Me.WindowState = App.Configuration.WindowState
        ' Set through the property so the tray manager and the checkbox follow the saved value.
        Me.MinimizeToSysTray = App.Configuration.MinimizeToSysTray

    End Sub

#Region "Menu Events"

    Private Sub mnuExit_Click(sender As Object, e As EventArgs)

        Me.Close()

    End Sub

    Private Sub chkMinimizeToSysTray_CheckedChanged(sender As Object, e As EventArgs) Handles chkMinimizeToSysTray.CheckedChanged
        Me.MinimizeToSysTray = chkMinimizeToSysTray.Checked
    End Sub
#End Region

    ''' <summary>
    ''' The reader is shut down before the window state is saved, so no reader events reach the form
    ''' while it closes; any exception is logged and the close goes ahead.
    ''' </summary>
    Private Sub FrmFormClosing(sender As Object, e As FormClosingEventArgs) Handles MyBase.FormClosing

        Try
            ' stop and release the reader object
            Shutdown_Reader()

            ' mTagMgr is Shared, so clearing it here affects every FrmMain instance.
            mTagMgr = Nothing

            ' save window size, location and minimized to system tray setting
            SaveWindowState()
        Catch ex As Exception
            AppLogger.LogMsg(LogLevel.Error, "EXCEPTION: {0}", ex)
        End Try

    End Sub

#Region "Options Form Handlers"

    Private Sub btnMenu_Click(sender As Object, e As EventArgs) Handles btnMenu.Click
        ' Shows the menu opening upward from the button's top-left corner, converted to screen
        ' coordinates.
        cmsMenu.Show(btnMenu.PointToScreen(New Point(0, 0)), ToolStripDropDownDirection.AboveRight)
    End Sub

    Private Sub mnuOptions_Click(sender As Object, e As EventArgs) Handles mnuOptions.Click

        Try
            ' Set before the password prompt so that tags read while either dialog is open are not
            ' typed. CheckPasswordEntry clears it on a wrong password or a cancel, the Using
            ' block clears it after the options dialog, and the Catch block after an exception.
            mOptionsDialogOpen = True
            Dim pass As Boolean
            pass = CheckPasswordEntry(App.Configuration.InstalledResourceCode)            ' Encrypted password
            ' On failure CheckPasswordEntry has already cleared the flag and restarted scanning,
            ' so this only returns.
            If pass = False Then
                Exit Sub
            End If

            Using frmOpts As New FrmOptions(Not pass, mReader)

                ' Store the Reader Tx Power
                Dim previousTxPower As Double = App.Configuration.Ant1TxPower_dBm

                ' Tx power is captured before the modal dialog so that only a real change is sent
                ' to the reader; for example, 27.0 before and 30.0 after sets TxPower to 30.0.
                frmOpts.ShowDialog()

                ' Update the reader if the Tx Power was changed by the user
                If previousTxPower <> App.Configuration.Ant1TxPower_dBm Then mReader.TxPower = App.Configuration.Ant1TxPower_dBm

                mOptionsDialogOpen = False

                ' Runs the current state's exit action first (leaving OrderLookup clears the
                ' sequence label) and then enters ScanRFID, which calls StartReadTag(5000).
                ChangeState(RunState.ScanRFID)

                mReader.Antenna = Antennas.ANT_1
                ' Reapplies the scaled rescan timer in case the dialog changed RescanResetTmr.
                mTagMgr.Remove_TimeOut = (App.Configuration.RescanResetTmr * 1000)
            End Using

        Catch ex As Exception
            AppLogger.LogMsg(LogLevel.Error, "EXCEPTION: {0}", ex)
            ' Restores scanning on the exception path in the same way as the normal path.
            mOptionsDialogOpen = False
            ChangeState(RunState.ScanRFID)
        End Try
    End Sub
#End Region

    Private Sub mnuExit_Click1(sender As Object, e As EventArgs) Handles mnuExit.Click
        Me.Close()
    End Sub

    Protected Sub SaveWindowState()

        ' When the form is minimized or maximized, Bounds reflects that state, so RestoreBounds is
        ' stored to keep the normal-size rectangle; WindowState is stored separately.
        If Me.WindowState = FormWindowState.Normal Then
            App.Configuration.Bounds = Me.Bounds
        Else
            App.Configuration.Bounds = Me.RestoreBounds
        End If

        App.Configuration.WindowState = Me.WindowState
        App.Configuration.MinimizeToSysTray = MinimizeToSysTray

        ' Persists immediately; FormClosing calls this after the reader has been shut down.
        App.Configuration.Write()

    End Sub

    ''' <summary>
    ''' Runs the current state's exit action before recording and entering the new state;
    ''' re-entering the same state repeats both actions, so ScanRFID to ScanRFID starts another
    ''' read.
    ''' </summary>
    Private Sub ChangeState(newState As RunState)
        Try
            OnStateExit(mRunState)

            mRunState = newState
            OnStateEntry(mRunState)
        Catch ex As Exception
            AppLogger.LogMsg(LogLevel.Error, "Exception in changeState() {0}", ex)
        End Try
    End Sub

    ''' <summary>
    ''' Only ScanRFID has an entry action, which starts a tag read; the other states are listed with
    ''' empty bodies.
    ''' </summary>
    Protected Sub OnStateEntry(EnteringState As RunState)
        Try
            Select Case EnteringState
                Case RunState.ScanRFID

                    ScanStart()
                Case RunState.Startup
                Case RunState.OrderLookup
                Case RunState.ScanFinished
                Case RunState.ScanTimeout
                Case RunState.Fault
            End Select
        Catch ex As Exception
            AppLogger.LogMsg(LogLevel.Error, "EXCEPTION in OnStateEntry: {0}", ex)
        End Try
    End Sub

    ''' <summary>
    ''' Leaving OrderLookup clears the sequence label, and leaving ScanTimeout or Fault stops a
    ''' pending read; ScanRFID and ScanFinished have no exit action.
    ''' </summary>
    Protected Sub OnStateExit(ExitingState As RunState)
        Try
            Select Case ExitingState
                Case RunState.OrderLookup
                    lblSeqValue.Text = String.Empty
                Case RunState.ScanTimeout

                    ScanStop()
                Case RunState.Fault

                    ScanStop()
                Case RunState.Startup

            End Select
        Catch ex As Exception
            AppLogger.LogMsg(LogLevel.Error, "EXCEPTION in OnStateExit: {0}", ex)
        End Try
    End Sub

    ''' <summary>
    ''' Returns True only when the hash of the entered password equals the stored value. On a wrong
    ''' password, a cancel or an exception, it resumes scanning itself. Cancelled is set only when
    ''' the dialog is dismissed, and an exception leaves the result False.
    ''' </summary>
    Protected Function CheckPasswordEntry(ByVal EncryptedValidPassword As String, Optional ByRef Cancelled As Boolean = False) As Boolean

        ' Assigning to the function name sets a default return of False, which every path that
        ' does not match keeps.
        CheckPasswordEntry = False

        Try
            Using frmPassword As New FrmEnterPassword
                If frmPassword.ShowDialog() = Windows.Forms.DialogResult.OK Then
                    ' The typed password goes through EncryptStringSHA256 and is compared as a
                    ' string with the stored value, so the stored value must be in that function's
                    ' output form.
                    If (EncryptStringSHA256(frmPassword.Password) = EncryptedValidPassword) Then
                        CheckPasswordEntry = True
                    Else
                        MessageBox.Show("Invalid Password", "Invalid Password", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                        mOptionsDialogOpen = False
                        ChangeState(RunState.ScanRFID)
                    End If
                Else
                    Cancelled = True
                    mOptionsDialogOpen = False
                    ChangeState(RunState.ScanRFID)
                End If
            End Using
        Catch ex As Exception
            AppLogger.LogMsg(LogLevel.Error, "EXCEPTION checking access password: {0}", ex)
            mOptionsDialogOpen = False
            ChangeState(RunState.ScanRFID)
        End Try
    End Function

#Region "Reader Control"

    ''' <summary>
    ''' Event handlers and the serial number, antenna and Tx power are all set before Start, so the
    ''' reader starts with them in place.
    ''' </summary>
    Private Sub Init_Reader()
        ' configure reader host app settings
        mReader = New MXeControl

        ' wire up connection status, timeout and tag read
        AddHandler mReader.ConnectionStatusChanged, AddressOf HandleReaderConnectionStatusChanged
        AddHandler mReader.RFIDProcessTimeout, AddressOf HandleReaderTimeout
        AddHandler mReader.RFIDTagsRead, AddressOf HandleReadTags
        AddHandler mReader.StatusChange, AddressOf HandleStatusChange

        ' set the serial number from the known reader
        mReader.SerialNumber = App.Configuration.SerialNumber
        ' start the reader
        mReader.Antenna = Antennas.ANT_1
        mReader.TxPower = App.Configuration.Ant1TxPower_dBm
        mReader.Start()
    End Sub

    Private Sub Shutdown_Reader()

        Try
            If mReader IsNot Nothing Then

                ' Handlers are removed first so that events raised during shutdown do not reach
                ' the closing form.
                RemoveHandler mReader.ConnectionStatusChanged, AddressOf HandleReaderConnectionStatusChanged
                RemoveHandler mReader.RFIDProcessTimeout, AddressOf HandleReaderTimeout
                RemoveHandler mReader.RFIDTagsRead, AddressOf HandleReadTags
                RemoveHandler mReader.StatusChange, AddressOf HandleStatusChange


                ' ShutdownWithWait(2000) is followed by a 2500 ms sleep, and a plain Shutdown is
                ' called only if the reader still reports that it is running.
                mReader.ShutdownWithWait(2000)

                Thread.Sleep(2500)

                If mReader.IsRunning Then
                    mReader.Shutdown()
                End If

            End If

            ' Cleared whether or not a reader existed, unless an earlier step threw; MXeIsReady
            ' then returns False.
            mReader = Nothing
        Catch ex As Exception
            AppLogger.LogMsg(LogLevel.Error, "EXCEPTION shutting down reader control: {0}", ex.Message & Environment.NewLine & ex.ToString())
        End Try

    End Sub

    ''' <summary>
    ''' Raised on the reader's thread; it re-posts itself through BeginInvoke so that ChangeState
    ''' runs on the UI thread, as the other three handlers do.
    ''' </summary>
    Private Sub HandleReaderTimeout(ByVal sender As MXeControl)

        Try
            If Me.InvokeRequired Then
                BeginInvoke(New MXeControl.RFIDProcessTimeoutDelegate(AddressOf HandleReaderTimeout), sender)
            Else
                ' ScanTimeout has no entry action; leaving it later stops the read through
                ' ScanStop.
                ChangeState(RunState.ScanTimeout)
            End If

        Catch ex As Exception
            AppLogger.LogMsg(LogLevel.Error, "EXCEPTION in HandleReaderTimeout {0}", ex)
        End Try

    End Sub

    ''' <summary>
    ''' Handles a batch of reads on the UI thread. It moves to ScanFinished, then types and shows
    ''' the sequence, type and EPC of each tag that TagManager accepts, unless the options dialog is
    ''' open.
    ''' </summary>
    Private Sub HandleReadTags(ByVal sender As MXeControl, ByVal tags As List(Of C1G2.RFIDTag))

        Dim Seq As String
        Dim TagType As String
        Dim TagID As String

        If Me.InvokeRequired Then
            ' If we are in a non-UI thread, invoke this method on the UI thread.
            BeginInvoke(New MXeControl.RFIDTagsReadDelegate(AddressOf HandleReadTags), sender, tags)
        Else
            Seq = ""
            TagType = ""
            TagID = ""

            Try
                ' ScanFinished is entered before the batch is checked, so even an empty list ends
                ' the scan state; the next Idle report then moves to ScanRFID.
                ChangeState(RunState.ScanFinished)

                If tags.Count > 0 Then
                    For Each rawTag In tags

                        ' A batch of two or more tags shows the warning, replaces the tag manager
                        ' so earlier reads are forgotten, and leaves without typing anything from
                        ' that batch.
                        If tags.Count > 1 And mMultipleTagsWarningShown = False Then
                            mMultipleTagsWarningShown = True
                            MessageBox.Show("There are more then one card on the scanner." & vbNewLine & "Remove all cards except for the one you want to scan.", "Multiple Cards on Scanner.", MessageBoxButtons.OK, MessageBoxIcon.Error)

                            mTagMgr = New TagManager(0, App.Configuration.RescanResetTmr * 1000, 15000, 7500)
                            mMultipleTagsWarningShown = False

                            Exit Sub

                        Else

                            If mMultipleTagsWarningShown = True Then
                                Exit Sub
                            End If

                        End If

                        ' Only a return of 0 from AddTag lets the tag through; any other value
                        ' skips it without output.
                        If mTagMgr.AddTag(rawTag.FullEPCHexString) = 0 Then

                            TagID = rawTag.FullEPCHexString

                            ' A hex string that does not convert to a Tag128 is reported with all
                            ' three fields as N/A, including the EPC.
                            Dim tag128 As Tag128 = Tag128.TryConvertTagHexToTag128(rawTag.FullEPCHexString)
                            If tag128 IsNot Nothing Then

                                ' extract derived fields from Tag128
                                Seq = tag128.SeqId.ToString()
                                TagType = tag128.TagType.ToString()
                            Else
                                Seq = "N/A"
                                TagType = "N/A"
                                TagID = "N/A"
                            End If

                            If mOptionsDialogOpen = False Then
                                ' vbTab moves the focused field on between values.
                                ' For example, Seq 42 and type 3 send "42", Tab, "3", Tab, then
                                ' the EPC hex. SendKeys goes to whichever application is active.
                                SendKeys.Send(Seq & vbTab & TagType & vbTab & TagID)

                                ' Each label's Tag property holds the format string, which is
                                ' filled with the value shown.
                                lblSeqValue.Text = String.Format(lblSeqValue.Tag.ToString(), Seq)
                                lblTypeValue.Text = String.Format(lblTypeValue.Tag.ToString(), TagType)
                                lblEPCValue.Text = String.Format(lblEPCValue.Tag.ToString(), TagID)
                            End If

                        End If
                    Next
                End If

            Catch ex As Exception
                ' On an exception, any EPC captured so far is still typed; the sequence and type
                ' labels are blanked and the EPC label shows the captured value.
                AppLogger.LogMsg(LogLevel.Debug, "EXCEPTION NO CODE CARED IN HandleReadTags {0}", ex.ToString())

                If TagID <> "" Then
                    SendKeys.Send(TagID)
                End If

                lblSeqValue.Text = String.Format(lblSeqValue.Tag.ToString(), "")
                lblTypeValue.Text = String.Format(lblTypeValue.Tag.ToString(), "")
                lblEPCValue.Text = String.Format(lblEPCValue.Tag.ToString(), TagID)

            End Try
        End If
    End Sub

    ''' <summary>
    ''' Records the reader state and, only when MXeIsReady, updates the state label; on Idle it also
    ''' advances the run state.
    ''' </summary>
    Private Sub HandleStatusChange(ByVal sender As Object, ByVal state As MXeControl.CtrlState)

        Try

            If Me.InvokeRequired Then
                ' If we are in a non-UI thread, invoke this method on the UI thread.
                BeginInvoke(New MXeControl.StatusChangeDelegate(AddressOf HandleStatusChange), sender, state)
            Else

                ReaderCtrlState = state

                If MXeIsReady Then

                    Select Case state
                        Case MXeControl.CtrlState.Idle

                            lblReaderState.Text = String.Format(lblReaderState.Tag.ToString(), "Ready to Read Tag")
                            lblReaderState.BackColor = Color.LimeGreen
                            lblReaderState.ForeColor = Color.Black

                            If mOptionsDialogOpen = False Then
                                ' Idle moves ScanRFID to OrderLookup, and moves any other state,
                                ' such as OrderLookup, ScanFinished or ScanTimeout, into ScanRFID,
                                ' which starts a new read. While the options dialog is open the
                                ' run state is left unchanged.
                                Select Case mRunState
                                    Case RunState.ScanRFID
                                        ChangeState(RunState.OrderLookup)
                                    Case Else
                                        ChangeState(RunState.ScanRFID)
                                End Select
                            End If

                        Case MXeControl.CtrlState.ReadingTag

                            lblReaderState.Text = String.Format(lblReaderState.Tag.ToString(), "Reading Tag")
                            lblReaderState.BackColor = Color.DarkGreen
                            lblReaderState.ForeColor = Color.Black

                        Case MXeControl.CtrlState.Connecting, MXeControl.CtrlState.Disconnected

                            lblReaderState.Text = String.Format(lblReaderState.Tag.ToString(), "Reader Disconnected")
                            lblReaderState.BackColor = Color.Red
                            lblReaderState.ForeColor = Color.White

                            AppLogger.LogMsg(LogLevel.Debug, "LOS Didn't int SeqID")
                    End Select
                End If

            End If
        Catch ex As Exception
            AppLogger.LogMsg(LogLevel.Error, "EXCEPTION in HandleStatusChange {0}", ex)
        End Try

    End Sub

    ''' <summary>
    ''' Updates the connection label; the WasConnected flag is set on the first True and is used
    ''' only to decide whether a disconnect is logged.
    ''' </summary>
    Private Sub HandleReaderConnectionStatusChanged(ByVal isConnected As Boolean)

        Try

            If Me.InvokeRequired Then
                ' If we are in a non-UI thread, invoke this method on the UI thread.
                BeginInvoke(New MXeControl.ConnectionStatusChangedDelegate(AddressOf HandleReaderConnectionStatusChanged), isConnected)
            Else

                ReaderIsConnected = isConnected

                AppLogger.LogMsg(LogLevel.Debug, "Reader IsConnected: {0}", ReaderIsConnected.ToString())

                If isConnected Then

                    lblReaderStatus.Text = String.Format(lblReaderStatus.Tag.ToString(), "Reader Connected")
                    lblReaderStatus.BackColor = Color.LimeGreen
                    lblReaderStatus.ForeColor = Color.Black

                    ' set flag
                    HandleReaderConnectionStatusChangedWasConnected = True

                Else
                    lblReaderStatus.Text = String.Format(lblReaderStatus.Tag.ToString(), "Reader Disconnected")
                    lblReaderStatus.BackColor = Color.Red
                    lblReaderStatus.ForeColor = Color.White

                    If HandleReaderConnectionStatusChangedWasConnected Then
                        ' only log if we have ever successfully connected, otherwise, we are still in startup sequence
                        AppLogger.LogMsg(LogLevel.Debug, "Reader connected was {0}", HandleReaderConnectionStatusChangedWasConnected.ToString())
                    End If

                End If
            End If
        Catch ex As Exception
            AppLogger.LogMsg(LogLevel.Warning, "EXCEPTION in HandleReaderConnectionStatusChanged: {0}", ex.Message)
        End Try

    End Sub

    ''' <summary>
    ''' Any failure, including a reader that has already been released, is logged rather than
    ''' thrown, so ChangeState completes.
    ''' </summary>
    Private Sub ScanStart()
        Try
            mReader.StartReadTag(5000)
        Catch ex As Exception
            AppLogger.LogMsg(LogLevel.Error, "EXCEPTION in ScanStart: {0}", ex)
        End Try
    End Sub

    ''' <summary>
    ''' Called when leaving ScanTimeout or Fault; it calls StopReadTagWithWait(1500), and any
    ''' failure is only logged.
    ''' </summary>
    Private Sub ScanStop()
        Try
            mReader.StopReadTagWithWait(1500)
        Catch ex As Exception
            AppLogger.LogMsg(LogLevel.Error, "EXCEPTION in ScanStop: {0}", ex)
        End Try
    End Sub

#End Region
End Class
