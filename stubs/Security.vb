' Stand-in for the NorthernApex.Utility.Security library: SHA-256 of a string as lowercase hex.
Namespace NorthernApex.Utility

    Public Module Security
        Public Function EncryptStringSHA256(value As String) As String
            Using sha = System.Security.Cryptography.SHA256.Create()
                Dim hash = sha.ComputeHash(System.Text.Encoding.UTF8.GetBytes(If(value, "")))
                Return BitConverter.ToString(hash).Replace("-", "").ToLowerInvariant()
            End Using
        End Function
    End Module

End Namespace
