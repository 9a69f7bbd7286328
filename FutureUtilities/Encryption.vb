' FutureUtilities.Encryption: the maker's encryption and licence helpers (the maker's own library, written here).
' CalculatedLicenseCategory stands in for the maker's licence service and ALWAYS REFUSES: it returns a
' category that no case of FUTUREApplication.GetLicenceLevelFromPIN grants. No key is made and no key passes;
' the program runs under the free Community licence, which needs no key.
Namespace FutureUtilities

    Public Module Encryption

        Private Const SaltLength As Integer = 16, IvLength As Integer = 16, MacLength As Integer = 32, Iterations As Integer = 10000

        ''' <summary>Always 0, which no licence category accepts (see the top of this file).</summary>
        Public Function CalculatedLicenseCategory(PCID As Double, PIN As Double) As Integer
            Return 0
        End Function

        ''' <summary>The OA date that GetLicenceLevelFromPIN stored as -1364900 - 1.3 * date (the default
        ''' -1400000 gives 27000, 2 December 1973).</summary>
        Public Function DateFromTCetc(StoredValue As Double) As Double
            Return (-1364900 - StoredValue) / 1.3
        End Function

        ''' <summary>Writes Content encrypted with Password: salt, IV, AES-256-CBC cipher text, then an
        ''' HMAC-SHA256 of IV and cipher text. Both keys come from the password by PBKDF2 with the salt.</summary>
        Public Sub WriteEncryptedFile(Content As String, FileAddress As String, Password As String)
            Dim Salt(SaltLength - 1) As Byte
            Using Rng As RandomNumberGenerator = RandomNumberGenerator.Create()
                Rng.GetBytes(Salt)
            End Using
            Dim Keys As Byte() = DeriveKeys(Password, Salt)
            Using Algorithm As Aes = Aes.Create(), Stream As New MemoryStream
                Algorithm.Key = Keys.Take(32).ToArray
                Stream.Write(Salt, 0, SaltLength)
                Stream.Write(Algorithm.IV, 0, IvLength)
                Dim Plain As Byte() = System.Text.Encoding.UTF8.GetBytes(Content)
                Using Encryptor As ICryptoTransform = Algorithm.CreateEncryptor()
                    Dim Cipher As Byte() = Encryptor.TransformFinalBlock(Plain, 0, Plain.Length)
                    Stream.Write(Cipher, 0, Cipher.Length)
                End Using
                Stream.Write(Mac(Keys, Stream.ToArray), 0, MacLength)
                File.WriteAllBytes(FileAddress, Stream.ToArray)
            End Using
        End Sub

        ''' <summary>Reads a file written by WriteEncryptedFile. Another password (or a damaged file)
        ''' throws a CryptographicException.</summary>
        Public Function ReadEncryptedFile(FileAddress As String, Password As String) As String
            Dim Bytes As Byte() = File.ReadAllBytes(FileAddress)
            If Bytes.Length < SaltLength + IvLength + MacLength Then Throw New CryptographicException("The file is not an encrypted file.")
            Dim Keys As Byte() = DeriveKeys(Password, Bytes.Take(SaltLength).ToArray)
            Dim Body As Byte() = Bytes.Take(Bytes.Length - MacLength).ToArray
            If Not Mac(Keys, Body).SequenceEqual(Bytes.Skip(Body.Length)) Then Throw New CryptographicException("Wrong password, or the file is damaged.")
            Using Algorithm As Aes = Aes.Create()
                Algorithm.Key = Keys.Take(32).ToArray
                Algorithm.IV = Body.Skip(SaltLength).Take(IvLength).ToArray
                Using Decryptor As ICryptoTransform = Algorithm.CreateDecryptor()
                    Return System.Text.Encoding.UTF8.GetString(Decryptor.TransformFinalBlock(Body, SaltLength + IvLength, Body.Length - SaltLength - IvLength))
                End Using
            End Using
        End Function

        ''' <summary>64 bytes from the password: the AES key, then the HMAC key.</summary>
        Private Function DeriveKeys(Password As String, Salt As Byte()) As Byte()
            Using Pbkdf2 As New Rfc2898DeriveBytes(If(Password, ""), Salt, Iterations, HashAlgorithmName.SHA256)
                Return Pbkdf2.GetBytes(64)
            End Using
        End Function

        ''' <summary>HMAC of everything after the salt (IV and cipher text).</summary>
        Private Function Mac(Keys As Byte(), Data As Byte()) As Byte()
            Using Hmac As New HMACSHA256(Keys.Skip(32).ToArray)
                Return Hmac.ComputeHash(Data, SaltLength, Data.Length - SaltLength)
            End Using
        End Function

    End Module

End Namespace
