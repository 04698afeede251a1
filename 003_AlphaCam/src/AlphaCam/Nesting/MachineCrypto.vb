' Builds a machine fingerprint from three WMI query results and hashes it with a fixed suffix into
' an AES key. Text encrypted here therefore decrypts only where those identifiers read the same.
' ProtectForUser prefers DPAPI under the current Windows user and marks that output with a prefix,
' falling back to the AES path; UnprotectString uses the prefix to choose the decoder. The module
' also makes random tokens, HMAC-SHA256 signatures with a secret built from fixed pieces, and a
' comparison whose loop covers every byte. Decoding failures return the default string instead of
' throwing.
Imports System.Security.Cryptography
Imports System.Text
Imports System.IO
Imports App.Strings


Namespace AlphaCam.Nesting
Friend Module MachineCrypto

    ' --- MAKİNE KİMLİĞİ (Anahtar Türetme İçin Birleşik Tanımlayıcı) ---
    Public Function ComputeFingerprint() As String
        Dim boardId = GetBoardId()
        Dim diskSerial = GetDiskSerial()
        Dim systemUuid = GetSystemUuid()
        ' The three values are joined with no separator before hashing, and the result is the hex
        ' form of the 16-byte MD5 digest.
        Return ComputeMd5Hex(boardId & diskSerial & systemUuid)
    End Function

    ' Anakart kimliği
    Private Function GetBoardId() As String
        Try
            Dim uuid As String = StringTable.GetString8()
            Using searcher As New Management.ManagementObjectSearcher(StringTable.CachedString386())
                For Each obj As Management.ManagementBaseObject In searcher.Get()
                    ' When the query returns several objects, the last one wins; a null property
                    ' throws and lands in the catch fallback.
                    uuid = obj(StringTable.CachedString387()).ToString().Trim()
                Next
            End Using
            ' An empty reading is replaced by a fixed string so the fingerprint always has this
            ' part.
            Return If(String.IsNullOrEmpty(uuid), StringTable.CachedString388(), uuid)
        Catch
            Return StringTable.CachedString389()
        End Try
    End Function

    ' Disk Seri Numarası
    Private Function GetDiskSerial() As String
        Try
            Dim serial As String = StringTable.GetString8()
            Using searcher As New Management.ManagementObjectSearcher(StringTable.CachedString390())
                For Each obj As Management.ManagementBaseObject In searcher.Get()
                    ' As with the board reader, the last object wins and a null property falls to
                    ' the catch value.
                    serial = obj(StringTable.CachedString391()).ToString().Trim()
                Next
            End Using
            Return If(String.IsNullOrEmpty(serial), StringTable.CachedString392(), serial)
        Catch
            Return StringTable.CachedString393()
        End Try
    End Function

    ' --- GÜVENLİ ANAHTAR TÜRETME (SHA-256) ---
    ' UTF-8 byte dizisine donusturulen secret key hash'lenir.
    Private Function DeriveKey() As Byte()
        Dim keySource = ComputeFingerprint() & StringTable.CachedString394()
        ' SHA-256 yields 32 bytes, so the AES key is 256 bits and Encrypt and Decrypt derive it
        ' the same way on each call.
        Using sha As SHA256 = SHA256.Create()
            ' UTF-8 byte dizisi kullanilarak hash olusturulur
            Return sha.ComputeHash(Encoding.UTF8.GetBytes(keySource))
        End Using
    End Function

    ' --- STATİK IV İLE AES ŞİFRELEME (ENCRYPT) ---
    ' KULLANIM: Dis veri, servis hashleme gibi islemler.
    Public Function Encrypt(plainText As String) As String
        Dim key = DeriveKey()
        ' New Byte(15) gives 16 bytes, the AES block size; Decrypt builds the same fixed IV, so a
        ' given input on a given machine always yields the same ciphertext.
        Dim iv As Byte() = New Byte(15) {}

        Using aesAlg As Aes = Aes.Create()
            aesAlg.Key = key
            aesAlg.IV = iv

            Using ms As MemoryStream = New MemoryStream()

                Using cs As CryptoStream = New CryptoStream(ms, aesAlg.CreateEncryptor(), CryptoStreamMode.Write)

                    Using writer As StreamWriter = New StreamWriter(cs)
                        writer.Write(plainText)
                    End Using

                    ' The StreamWriter is disposed first, which closes the CryptoStream and writes
                    ' the final padded block before the buffer is read.
                    Return Convert.ToBase64String(ms.ToArray())
                End Using
            End Using
        End Using
    End Function

    ' --- STATİK IV İLE AES ŞİFRE ÇÖZME (DECRYPT) ---
    ' KULLANIM: Dis veri, servis hashleme gibi islemler.
    Public Function Decrypt(cipherText As String) As String

        Try
            Dim key = DeriveKey()
            Dim iv As Byte() = New Byte(15) {}
            ' Bad Base64, a key from another machine or corrupt padding all throw and return the
            ' default string through the catch.
            Dim cipherBytes = Convert.FromBase64String(cipherText)

            Using aesAlg As Aes = Aes.Create()
                aesAlg.Key = key
                aesAlg.IV = iv

                Using ms As MemoryStream = New MemoryStream(cipherBytes)

                    Using cs As CryptoStream = New CryptoStream(ms, aesAlg.CreateDecryptor(), CryptoStreamMode.Read)

                        Using reader As StreamReader = New StreamReader(cs)
                            Return reader.ReadToEnd()
                        End Using
                    End Using
                End Using
            End Using
        Catch
            Return StringTable.GetString8()
        End Try
    End Function

    ' --- KULLANICI GEÇİŞ KODU KORUMA (DPAPI) ---
    ' Geçiş kodları için DPAPI (CurrentUser) kullanır.
    ' Yalnızca aynı Windows kullanıcısı şifreyi çözebilir.
    ' KULLANIM: Kullanıcı geçiş kodları, token, parola, hassas bilgi gibi durumlar.
    Public Function ProtectForUser(plainText As String) As String
        Try
            ' CurrentUser scope means only the same Windows account can unprotect the bytes.
            Dim bytes = ProtectedData.Protect(Encoding.UTF8.GetBytes(plainText), Nothing, DataProtectionScope.CurrentUser)
            Return StringTable.CachedString395() & Convert.ToBase64String(bytes)
        Catch
            ' Desteklenmiyorsa legacy keyed AES'e dusur.
            Return Encrypt(plainText)
        End Try
    End Function

    ' Sifreli metni DPAPI veya legacy AES olarak cozer.
    Public Function UnprotectString(protectedText As String) As String
        If String.IsNullOrWhiteSpace(protectedText) Then
            Return StringTable.GetString8()
        End If

        ' An ordinal prefix check selects the DPAPI branch; any other text is treated as AES
        ' Base64.
        If protectedText.StartsWith(StringTable.CachedString395(), StringComparison.Ordinal) Then
            Try
                Dim payload = Convert.FromBase64String(protectedText.Substring(StringTable.CachedString395().Length))
                Dim bytes = ProtectedData.Unprotect(payload, Nothing, DataProtectionScope.CurrentUser)
                Return Encoding.UTF8.GetString(bytes)
            Catch
                Return StringTable.GetString8()
            End Try
        End If

        Return Decrypt(protectedText)
    End Function

    ' --- LİSANS HASH ÜRETME FONKSİYONLARI ---

    ' Rastgele token üretir (her çağrıda farklı).
    Public Function GenerateToken() As String
        ' 16 random bytes encode to 24 Base64 characters, the last two being "=" padding that
        ' TrimEnd removes after the two replacements.
        Dim tokenBytes(15) As Byte
        Using rng As RandomNumberGenerator = RandomNumberGenerator.Create()
            rng.GetBytes(tokenBytes)
        End Using
        Return Convert.ToBase64String(tokenBytes).Replace(StringTable.CachedString396(), StringTable.GetString279()).Replace(StringTable.CachedString397(), StringTable.GetString119()).TrimEnd("="c)
    End Function

    ' Gizli anahtar ile HMAC-SHA256 imza uretir.
    Public Function ComputeHmac(data As String) As String
        Dim secret = GetHmacSecret()
        Using hmac = New HMACSHA256(Encoding.UTF8.GetBytes(secret))
            ' Nothing is hashed as the default string; the 32-byte MAC comes back as 44 Base64
            ' characters.
            Return Convert.ToBase64String(hmac.ComputeHash(Encoding.UTF8.GetBytes(If(data, StringTable.GetString8()))))
        End Using
    End Function

    ' --- SABİT ZAMANLI KARŞILAŞTIRMA (TIMING ATTACK KORUMASI) ---
    Public Function ConstantTimeEquals(first As String, second As String) As Boolean
        ' A blank value on either side gives False, so two empty strings never compare equal.
        If String.IsNullOrWhiteSpace(first) OrElse String.IsNullOrWhiteSpace(second) Then
            Return False
        End If

        Try
            Dim firstBytes As Byte() = Encoding.UTF8.GetBytes(first)
            Dim secondBytes As Byte() = Encoding.UTF8.GetBytes(second)

            ' Uzunluklar farkliysa false doner
            If firstBytes.Length <> secondBytes.Length Then
                Return False
            End If

            Dim diff As Integer = 0

            For j As Integer = 0 To firstBytes.Length - 1
                ' Differences are ORed in rather than returned early; for "abc" and "abd", c Xor d
                ' is 7, diff becomes 7 and the result is False.
                diff = diff Or (firstBytes(j) Xor secondBytes(j))
            Next

            Return diff = 0
        Catch
            Return False
        End Try
    End Function

    ' Secret key toplama icin kullanilir (kendi ic kullanim)
    Private Function GetHmacSecret() As String
        ' The six pieces are joined with the same separator string between each pair.
        Return StringTable.CachedString398() & StringTable.GetString119() & StringTable.CachedString399() & StringTable.GetString119() & StringTable.CachedString400() & StringTable.GetString119() & StringTable.CachedString401() & StringTable.GetString119() & StringTable.CachedString402() & StringTable.GetString119() & StringTable.CachedString403()
    End Function

    ' --- ENCRYPT/DECRYPT FONKSİYONLARI SONU ---
    ' --- SİSTEM UUID FONKSİYONU ---
    Public Function GetSystemUuid() As String
        Dim uuid As String = StringTable.GetString8()
        Try
            Using searcher As New Management.ManagementObjectSearcher(StringTable.CachedString404())
                For Each obj As Management.ManagementBaseObject In searcher.Get()
                    ' Unlike the other two readers, the value is not trimmed and an empty result
                    ' gets no fallback.
                    uuid = obj(StringTable.CachedString405()).ToString()
                Next
            End Using
        Catch
            uuid = StringTable.CachedString406()
        End Try

        Return uuid
    End Function
    ' --- SİSTEM UUID FONKSİYONU SONU ---

    ' --- YARDIMCI HASH FONKSİYONU (DAHİLİ KULLANIM) ---
    Private Function ComputeMd5Hex(input As String) As String
        Using hasher As MD5 = MD5.Create()
            Dim inputBytes As Byte() = Encoding.UTF8.GetBytes(input)
            Dim hashValue As Byte() = hasher.ComputeHash(inputBytes)
            Dim sb As StringBuilder = New StringBuilder()

            For i As Integer = 0 To hashValue.Length - 1
                ' Each of the 16 digest bytes is formatted with the same format string and
                ' appended in order.
                sb.Append(hashValue(i).ToString(StringTable.CachedString407()))
            Next

            Return sb.ToString()
        End Using
    End Function
    ' --- YARDIMCI HASH FONKSİYONU SONU ---

End Module
End Namespace
