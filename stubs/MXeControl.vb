' Stand-in for the NorthernApex.RFID.ThingMagic library's MXe reader. Its field is the text file
' that MXE_FIELD_FILE names: the reader is connected while the file exists, and each non-blank
' line is the EPC (hex) of a card on the scanner. A worker thread started by Start polls the
' file and raises every event.
Namespace NorthernApex.RFID.ThingMagic

    Public Enum Antennas
        ANT_1 = 1
    End Enum

    Namespace C1G2
        Public Class RFIDTag
            Public Property FullEPCHexString As String
        End Class
    End Namespace

    Public Class MXeControl
        Public Enum CtrlState
            Initializing
            Idle
            ReadingTag
            Connecting
            Disconnected
        End Enum

        Public Delegate Sub ConnectionStatusChangedDelegate(isConnected As Boolean)
        Public Delegate Sub RFIDProcessTimeoutDelegate(sender As MXeControl)
        Public Delegate Sub RFIDTagsReadDelegate(sender As MXeControl, tags As List(Of C1G2.RFIDTag))
        Public Delegate Sub StatusChangeDelegate(sender As Object, state As CtrlState)

        Public Event ConnectionStatusChanged As ConnectionStatusChangedDelegate
        Public Event RFIDProcessTimeout As RFIDProcessTimeoutDelegate
        Public Event RFIDTagsRead As RFIDTagsReadDelegate
        Public Event StatusChange As StatusChangeDelegate

        Private Const PollMs = 250
        Private ReadOnly mReadLock As New Object
        Private mThread As Thread
        Private mStopping As Boolean
        Private mConnected As Boolean
        Private mConnectionReported As Boolean
        Private mReadRequested As Boolean
        Private mReading As Boolean
        Private mReadDeadline As Date

        Public Property SerialNumber As String
        Public Property Antenna As Antennas
        Public Property TxPower As Double

        Public ReadOnly Property IsConnected As Boolean
            Get
                Return mConnected
            End Get
        End Property

        Public ReadOnly Property IsRunning As Boolean
            Get
                Return mThread IsNot Nothing AndAlso mThread.IsAlive
            End Get
        End Property

        Public Sub Start()
            mStopping = False
            mThread = New Thread(AddressOf Run) With {.IsBackground = True, .Name = "MXeControl"}
            mThread.Start()
        End Sub

        Public Sub StartReadTag(timeoutMs As Integer)
            SyncLock mReadLock
                mReadDeadline = Now.AddMilliseconds(timeoutMs)
                mReadRequested = True
            End SyncLock
        End Sub

        Public Sub StopReadTagWithWait(waitMs As Integer)
            If Monitor.TryEnter(mReadLock, waitMs) Then
                mReadRequested = False
                mReading = False
                Monitor.Exit(mReadLock)
            End If
        End Sub

        Public Sub ShutdownWithWait(waitMs As Integer)
            mStopping = True
            If IsRunning Then mThread.Join(waitMs)
        End Sub

        Public Sub Shutdown()
            ShutdownWithWait(2 * PollMs)
        End Sub

        Private Sub Run()
            Do Until mStopping
                Thread.Sleep(PollMs)
                Dim fieldFile = Environment.GetEnvironmentVariable("MXE_FIELD_FILE")
                Dim connected = Not String.IsNullOrEmpty(fieldFile) AndAlso File.Exists(fieldFile)
                If mStopping Then Exit Do

                If connected <> mConnected OrElse Not mConnectionReported Then
                    mConnected = connected
                    mConnectionReported = True
                    RaiseEvent ConnectionStatusChanged(connected)
                    RaiseEvent StatusChange(Me, If(connected, CtrlState.Connecting, CtrlState.Disconnected))
                    If connected Then RaiseEvent StatusChange(Me, CtrlState.Idle)
                End If

                SyncLock mReadLock
                    If mReadRequested Then
                        mReadRequested = False
                        mReading = True
                        RaiseEvent StatusChange(Me, CtrlState.ReadingTag)
                    ElseIf mReading Then
                        Dim tags = If(connected, ReadField(fieldFile), New List(Of C1G2.RFIDTag))
                        If tags.Count > 0 Then
                            RaiseEvent RFIDTagsRead(Me, tags)
                        ElseIf Now >= mReadDeadline Then
                            RaiseEvent RFIDProcessTimeout(Me)
                        Else
                            Continue Do
                        End If
                        mReading = False
                        RaiseEvent StatusChange(Me, CtrlState.Idle)
                    End If
                End SyncLock
            Loop
        End Sub

        Private Shared Function ReadField(fieldFile As String) As List(Of C1G2.RFIDTag)
            Dim tags As New List(Of C1G2.RFIDTag)
            Try
                For Each line In File.ReadAllLines(fieldFile)
                    If line.Trim() <> "" Then tags.Add(New C1G2.RFIDTag With {.FullEPCHexString = line.Trim()})
                Next
            Catch ex As IOException
                ' The file is being written or has just gone: no cards in this poll.
            End Try
            Return tags
        End Function
    End Class

End Namespace
