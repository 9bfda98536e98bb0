Option Explicit On

Imports System.IO
Imports System.Security.Cryptography
Imports System.Text

Namespace Reporting.Charts.Licensing

    ''' <summary>
    ''' Holds shared settings and reversible Rijndael CBC string encryption.
    ''' ValidateInitializationSalt uses the encryption to check an encoded value against g_strKey.
    ''' </summary>
    Friend Class LicenseValidationUtil

        Friend Shared ReadOnly g_strKey As String
        Friend Shared ReadOnly g_strSalt As String
        Friend Shared ReadOnly g_strInitVector As String
        Friend Shared ReadOnly g_iSerialLength As UInteger
        Friend Shared ReadOnly g_iPasswordIterations As Integer
        Friend Shared ReadOnly g_strHashAlgorithm As String
        Friend Shared ReadOnly g_iKeySize As Integer

        ''' <summary>
        ''' Because the fields are ReadOnly, this is the only place they are assigned. _Encrypt and
        ''' _Decrypt both read them, which is what lets one undo the other.
        ''' </summary>
        Shared Sub New()
            g_strKey = "<LICENSE_KEY_PLACEHOLDER>"
            g_strSalt = "<LICENSE_SALT_PLACEHOLDER>"
            g_strInitVector = "<INIT_VECTOR_PLACEHOLDER>"
            g_iSerialLength = &H21
            g_iPasswordIterations = 2
            g_strHashAlgorithm = "<HASH_ALGORITHM_PLACEHOLDER>"
            ' 256 bits gives the 32-byte key derived below (256 \ 8 = 32).
            g_iKeySize = 256
        End Sub

        ''' <summary>
        ''' Accepts only a String and throws ApplicationException otherwise, Nothing included. The
        ''' string loses its first and last characters ("xABCy" becomes "ABC"), the rest is
        ''' decrypted, hyphens are removed, and the result is compared with g_strKey ignoring case.
        ''' Strings shorter than two characters make Substring throw.
        ''' </summary>
        Friend Function ValidateInitializationSalt(ByVal obVal As Object) As Boolean
            If TypeOf obVal Is String Then
                Dim strVal As String = TryCast(obVal, String)
                strVal = strVal.Substring(0, strVal.Length - 1)
                strVal = strVal.Substring(1)
                Dim strVal2 As String = _DecryptInitializationSalt(strVal)
                strVal2 = strVal2.Replace("-", "")

                Return String.Compare(strVal2, g_strKey, True) = 0
            End If

            Throw New ApplicationException("License manager could not be initialized")
        End Function

        ''' <summary>
        ''' Delegates to _Decrypt, so text that is not valid Base64 makes it throw FormatException.
        ''' </summary>
        Friend Function _DecryptInitializationSalt(ByVal strVal As String) As String
            Return _Decrypt(strVal)
        End Function

        Friend Function _Encrypt(ByVal obPlainText As Object) As Object
            Dim strPlainText As String = TryCast(obPlainText, String)

            Dim initVectorBytes As Byte()
            initVectorBytes = Encoding.ASCII.GetBytes(g_strInitVector)

            Dim obkeyBytes As [Byte]()
            obkeyBytes = Encoding.ASCII.GetBytes(g_strKey)

            Dim strPlainTextBytes As Byte()
            strPlainTextBytes = Encoding.UTF8.GetBytes(strPlainText)

            ' PasswordDeriveBytes receives g_strSalt as the password and the ASCII bytes of
            ' g_strKey as the salt. _Decrypt repeats exactly this derivation.
            Dim obPasswordDeriveBytes As PasswordDeriveBytes = New PasswordDeriveBytes(g_strSalt, obkeyBytes, g_strHashAlgorithm, g_iPasswordIterations)
            Dim keyBytes As Byte()
            keyBytes = obPasswordDeriveBytes.GetBytes(g_iKeySize \ 8)

            Dim obRijndaelManaged As New RijndaelManaged()
            ' The IV is the ASCII bytes of g_strInitVector. CreateEncryptor accepts it only if it
            ' is one block long, which is 16 bytes at the default 128-bit block size.
            obRijndaelManaged.Mode = CipherMode.CBC

            Dim obICryptoTransform As ICryptoTransform
            obICryptoTransform = obRijndaelManaged.CreateEncryptor(keyBytes, initVectorBytes)

            Dim obMemoryStream As New MemoryStream()
            Dim cryptoStream As New CryptoStream(obMemoryStream, obICryptoTransform, CryptoStreamMode.Write)
            cryptoStream.Write(strPlainTextBytes, 0, strPlainTextBytes.Length)
            ' FlushFinalBlock writes the last padded block; reading the MemoryStream before this
            ' call would lose the end of the ciphertext.
            cryptoStream.FlushFinalBlock()

            Dim cipherTextBytes As Byte()
            cipherTextBytes = obMemoryStream.ToArray()

            obMemoryStream.Close()
            cryptoStream.Close()

            Dim cipherText As String
            cipherText = Convert.ToBase64String(cipherTextBytes)

            Return cipherText
        End Function

        Friend Function _Decrypt(ByVal obcipherText As Object) As Object

            Dim strCipherText As String = TryCast(obcipherText, String)
            Dim initVectorBytes As [Byte]()

            initVectorBytes = Encoding.ASCII.GetBytes(g_strInitVector)
            Dim obkeyBytes As Byte()
            obkeyBytes = Encoding.ASCII.GetBytes(g_strKey)

            Dim cipherTextBytes As Byte()
            cipherTextBytes = Convert.FromBase64String(strCipherText)

            Dim obPasswordDeriveBytes As New PasswordDeriveBytes(g_strSalt, obkeyBytes, g_strHashAlgorithm, g_iPasswordIterations)
            Dim keyBytes As Byte()
            keyBytes = obPasswordDeriveBytes.GetBytes(g_iKeySize \ 8)

            Dim obRijndaelManaged As New RijndaelManaged()
            obRijndaelManaged.Mode = CipherMode.CBC

            Dim obICryptoTransform As ICryptoTransform
            obICryptoTransform = obRijndaelManaged.CreateDecryptor(keyBytes, initVectorBytes)

            Dim obMemoryStream As New MemoryStream(cipherTextBytes)
            Dim CryptoStreamdStream As New CryptoStream(obMemoryStream, obICryptoTransform, CryptoStreamMode.Read)
            Dim obPlainTextBytes As Byte()
            ' Removing the padding leaves the plaintext no longer than the ciphertext, so a buffer
            ' of the ciphertext's length is enough.
            ReDim obPlainTextBytes(cipherTextBytes.Length - 1)
            Dim iDecryptedByteCount As Integer = CryptoStreamdStream.Read(obPlainTextBytes, 0, obPlainTextBytes.Length)

            obMemoryStream.Close()
            CryptoStreamdStream.Close()

            Dim strPlainText As String
            ' Only the iDecryptedByteCount bytes that Read reported are decoded, so the unused end
            ' of the buffer is left out.
            strPlainText = Encoding.UTF8.GetString(obPlainTextBytes, 0, iDecryptedByteCount)

            Return strPlainText
        End Function

    End Class
End Namespace
