' Stand-in for the NAPEX.CabineTrack.TagStructure library. The layout is this stand-in's own: a
' 128-bit EPC is 32 hex digits; TagType is its first byte and SeqId the next four bytes, big-endian.
Namespace NAPEX.CabineTrack.TagStructure

    Public Class Tag128
        Public Property SeqId As UInteger
        Public Property TagType As Byte

        Public Shared Function TryConvertTagHexToTag128(hex As String) As Tag128
            If Not Tag128Factory.IsRegistered OrElse hex Is Nothing OrElse hex.Length <> 32 Then Return Nothing
            For Each c In hex
                If Not Uri.IsHexDigit(c) Then Return Nothing
            Next
            Return New Tag128 With {
                .TagType = Convert.ToByte(hex.Substring(0, 2), 16),
                .SeqId = Convert.ToUInt32(hex.Substring(2, 8), 16)}
        End Function
    End Class

    Public Class Tag128Factory
        Friend Shared IsRegistered As Boolean

        Public Shared Sub Register()
            IsRegistered = True
        End Sub
    End Class

End Namespace
