''' <summary>
''' Holds the EPCs read recently, so that a card left on the scanner, or put back within
''' Remove_TimeOut milliseconds, is typed only once.
''' </summary>
Public Class TagManager
    Private ReadOnly mLastSeen As New Dictionary(Of String, Date)

    Public Property Remove_TimeOut As Integer

    Public Sub New(readerIndex As Integer, removeTimeOut As Integer, maxHoldTime As Integer, purgeInterval As Integer)
        Remove_TimeOut = removeTimeOut
    End Sub

    ''' <summary>
    ''' Returns 0 for an EPC not held, which is held from then on, and 1 for one held. Each call
    ''' renews the EPC's time; one not added again for Remove_TimeOut ms is no longer held.
    ''' </summary>
    Public Function AddTag(epc As String) As Integer
        Dim now = Date.UtcNow
        Dim lastSeen As Date
        Dim held = mLastSeen.TryGetValue(epc, lastSeen) AndAlso (now - lastSeen).TotalMilliseconds < Remove_TimeOut
        mLastSeen(epc) = now
        Return If(held, 1, 0)
    End Function
End Class
