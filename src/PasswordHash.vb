''' <summary>
''' StudentID keeps no password as typed: only a salted hash, PBKDF2 (Rfc2898DeriveBytes) with a new random
''' 16-byte salt, stored as the Base64 of the salt followed by the 16-byte hash (44 characters).
''' </summary>
Public Module PasswordHash
    Private Const SaltSize As Integer = 16
    Private Const HashSize As Integer = 16
    Private Const Iterations As Integer = 10000

    ''' <summary>The text to store for a password, with a new salt.</summary>
    Public Function HashPassword(ByVal Password As String) As String
        Using Pbkdf2 As New System.Security.Cryptography.Rfc2898DeriveBytes(Password, SaltSize, Iterations)
            Return Convert.ToBase64String(Pbkdf2.Salt.Concat(Pbkdf2.GetBytes(HashSize)).ToArray)
        End Using
    End Function

    ''' <summary>Whether the password hashes, with the salt of the stored text, to that text.</summary>
    Public Function PasswordMatches(ByVal Password As String, ByVal Stored As String) As Boolean
        ' A row saved before passwords were hashed, or with none, matches nothing.
        If Stored.Length <> 44 Then Return False
        Dim Bytes As Byte() = Convert.FromBase64String(Stored)
        Using Pbkdf2 As New System.Security.Cryptography.Rfc2898DeriveBytes(Password, Bytes.Take(SaltSize).ToArray, Iterations)
            Return Pbkdf2.GetBytes(HashSize).SequenceEqual(Bytes.Skip(SaltSize))
        End Using
    End Function
End Module
