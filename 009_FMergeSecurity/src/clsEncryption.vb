Imports System.Security.Cryptography
Imports System.Text

''' <summary>
''' Hashing of the network licence keys: the key boxes of the server registration hold the
''' salted hash of "CON" &amp; product key &amp; unique key &amp; number of users.
''' </summary>
Public Class clsEncryption

    Public Class SimpleHash

        ''' <summary>
        ''' Base64 of the hash of the text and its salt, followed by the salt; a salt of 4 to 8
        ''' random bytes is made when none is given.
        ''' </summary>
        Public Shared Function ComputeHash(ByVal plainText As String, ByVal hashAlgorithm As String, ByVal saltBytes As Byte()) As String
            If saltBytes Is Nothing Then
                Dim rnd As New Random()
                saltBytes = New Byte(rnd.Next(4, 9) - 1) {}
                Using rng As New RNGCryptoServiceProvider()
                    rng.GetNonZeroBytes(saltBytes)
                End Using
            End If

            Dim plainBytes As Byte() = Encoding.UTF8.GetBytes(plainText)
            Dim salted As Byte() = New Byte(plainBytes.Length + saltBytes.Length - 1) {}
            plainBytes.CopyTo(salted, 0)
            saltBytes.CopyTo(salted, plainBytes.Length)

            Dim hashBytes As Byte()
            Using hasher As HashAlgorithm = pf_Algorithm(hashAlgorithm)
                hashBytes = hasher.ComputeHash(salted)
            End Using

            Dim result As Byte() = New Byte(hashBytes.Length + saltBytes.Length - 1) {}
            hashBytes.CopyTo(result, 0)
            saltBytes.CopyTo(result, hashBytes.Length)
            Return Convert.ToBase64String(result)
        End Function

        ''' <summary>
        ''' True when the hash was made from this text: its salt is taken from behind the hash and
        ''' the text hashed again with it.
        ''' </summary>
        Public Shared Function VerifyHash(ByVal plainText As String, ByVal hashAlgorithm As String, ByVal hashValue As String) As Boolean
            Dim hashWithSalt As Byte()
            Try
                hashWithSalt = Convert.FromBase64String(hashValue)
            Catch ex As FormatException
                Return False
            End Try

            Dim hashSize As Integer
            Using hasher As HashAlgorithm = pf_Algorithm(hashAlgorithm)
                hashSize = hasher.HashSize \ 8
            End Using
            If hashWithSalt.Length < hashSize Then Return False

            Dim saltBytes As Byte() = New Byte(hashWithSalt.Length - hashSize - 1) {}
            Array.Copy(hashWithSalt, hashSize, saltBytes, 0, saltBytes.Length)

            Return ComputeHash(plainText, hashAlgorithm, saltBytes) = hashValue
        End Function

        Private Shared Function pf_Algorithm(ByVal name As String) As HashAlgorithm
            Select Case UCase(name)
                Case "SHA1" : Return New SHA1Managed()
                Case "SHA256" : Return New SHA256Managed()
                Case "SHA384" : Return New SHA384Managed()
                Case "SHA512" : Return New SHA512Managed()
                Case Else : Return New MD5CryptoServiceProvider()
            End Select
        End Function

    End Class

End Class
