Imports System.Text
Imports System.IO
Imports System.Security.Cryptography
''' <summary>
''' Holds cipher settings that only the instance method EncryptString2 uses. The two shared DES
''' methods build their own provider and ignore every instance field.
''' </summary>
Public Class DrSumRSEncryption
    Implements IDisposable

#Region "Field"
    ''' <summary>
    ''' The defaults are a 128-bit block, CBC mode and PKCS7 padding. The mode fields are stored as
    ''' Integer and cast back to the enum types only inside EncryptString2, so an invalid value set
    ''' through a property is seen by the provider only at that point.
    ''' </summary>
    Private _blocksize As Integer = 128
    Private _ciphermode As Integer = System.Security.Cryptography.CipherMode.CBC
    Private _paddingmode As Integer = System.Security.Cryptography.PaddingMode.PKCS7
    ''' <summary>
    ''' Stays Nothing until it is set through ivKey. Its length must equal the block size in bytes,
    ''' for example 16 bytes for the default 128 bits.
    ''' </summary>
    Private _ivkey() As Byte = Nothing
    ''' <summary>
    ''' Must be assigned before EncryptString2 is called, because that method configures this
    ''' provider in place; the class never creates it.
    ''' </summary>
    Private _cryptoProvider As SymmetricAlgorithm
#End Region

#Region "Property"
    ''' <summary>
    ''' Blocksize
    ''' </summary>
    ''' <remarks></remarks>
    Public Property blocksize() As Integer
        Get
            Return _blocksize
        End Get
        Set(ByVal Value As Integer)
            _blocksize = Value
        End Set
    End Property

    ''' <summary>
    ''' Ciphermode
    ''' </summary>
    ''' <remarks></remarks>
    Public Property ciphermode() As Integer
        Get
            Return _ciphermode
        End Get
        Set(ByVal Value As Integer)
            _ciphermode = Value
        End Set
    End Property

    ''' <summary>
    ''' Paddingmode
    ''' </summary>
    ''' <remarks></remarks>
    Public Property paddingmode() As Integer
        Get
            Return _paddingmode
        End Get
        Set(ByVal Value As Integer)
            _paddingmode = Value
        End Set
    End Property

    ''' <summary>
    ''' Ivkey
    ''' </summary>
    ''' <remarks></remarks>
    Public Property ivKey() As Byte()
        Get
            Return _ivkey
        End Get
        Set(ByVal value As Byte())
            _ivkey = value
        End Set
    End Property

    ''' <summary>
    ''' CryptoProvider
    ''' </summary>
    ''' <remarks></remarks>
    Public Property cryptoProvider() As SymmetricAlgorithm
        Get
            Return _cryptoProvider
        End Get
        Set(ByVal Value As SymmetricAlgorithm)
            _cryptoProvider = Value
        End Set
    End Property
#End Region

#Region "Method"
    ''' <summary>
    ''' Encryption 
    ''' </summary>
    ''' <param name="str">String</param>
    ''' <param name="key">Key</param>
    ''' <returns>String</returns>
    ''' <remarks>String of secret</remarks>
    Public Function EncryptString2(ByVal str As String, ByVal key As String) As String
        ' The key is the UTF-8 encoding of the key string, so its byte length, not its character
        ' count, must be a size the provider accepts. For example, 16 ASCII characters give a
        ' 16-byte key.
        Dim data() As Byte = Encoding.UTF8.GetBytes(str)
        Dim pass() As Byte = Encoding.UTF8.GetBytes(key)
        Dim encryptor As ICryptoTransform
        Dim bytesEncrypted() As Byte

        ' ciphermode
        _cryptoProvider.Mode = CType(_ciphermode, CipherMode)

        ' key
        _cryptoProvider.Key = pass

        ' paddingmode
        _cryptoProvider.Padding = CType(_paddingmode, PaddingMode)

        ' blocksize
        _cryptoProvider.BlockSize = _blocksize

        ' ivkey
        _cryptoProvider.IV = ivKey

        ' encrypt
        encryptor = _cryptoProvider.CreateEncryptor()
        ' BlockSize was set before IV, which matters because the IV setter checks the IV length
        ' against the current block size. The whole input is then encrypted in one call, and the
        ' padding mode fills the last block.
        bytesEncrypted = encryptor.TransformFinalBlock(data, 0, data.Length)

        encryptor.Dispose()

        Return Convert.ToBase64String(bytesEncrypted)
    End Function

    ''' <summary>
    ''' Encryption 
    ''' </summary>
    ''' <param name="str">String</param>
    ''' <param name="key">Key</param>
    ''' <returns>String</returns>
    ''' <remarks>String of secret</remarks>
    Public Shared Function EncryptString(ByVal str As String, ByVal key As String) As String
        ' Uses DES with the key's UTF-8 bytes as both key and IV, so the key must encode to
        ' exactly 8 bytes. With ECB and no padding, the input's UTF-8 length must be a multiple of
        ' 8: "abcdefgh" encrypts to one block, while "abc" makes TransformFinalBlock throw.
        Dim data() As Byte = Encoding.UTF8.GetBytes(str)
        Dim pass() As Byte = Encoding.UTF8.GetBytes(key)
        Dim desp As DESCryptoServiceProvider
        Dim bytesEncrypted() As Byte
        Dim encryptor As ICryptoTransform

        desp = New DESCryptoServiceProvider
        desp.Key = pass
        desp.IV = pass
        desp.Mode = System.Security.Cryptography.CipherMode.ECB
        desp.Padding = System.Security.Cryptography.PaddingMode.None


        encryptor = desp.CreateEncryptor()
        ' The Finally disposes the transform and clears the provider even when the input length is
        ' rejected.
        Try
            bytesEncrypted = encryptor.TransformFinalBlock(data, 0, data.Length)
        Finally
            encryptor.Dispose()
            desp.Clear()
        End Try

        Return Convert.ToBase64String(bytesEncrypted)
    End Function

    ''' <summary>
    ''' Decryption 
    ''' </summary>
    ''' <param name="str">String</param>
    ''' <param name="key">Key</param>
    ''' <returns>String</returns>
    ''' <remarks>String of secret</remarks>
    Public Shared Function DecryptString(ByVal str As String, ByVal key As String) As String
        ' Reverses EncryptString with the same DES key, IV, ECB mode and no padding. The Base64
        ' text is decoded, streamed through a decryptor and read back as UTF-8. Invalid Base64
        ' throws FormatException before any stream is opened.
        Dim data() As Byte
        Dim pass() As Byte
        Dim IV() As Byte
        Dim desp As DESCryptoServiceProvider
        Dim ms As MemoryStream
        Dim ReadPlaneStream As CryptoStream
        Dim decryptor As ICryptoTransform


        desp = New DESCryptoServiceProvider

        ' key
        pass = Encoding.UTF8.GetBytes(key)

        ' iv
        IV = Encoding.UTF8.GetBytes(key)

        desp.Key = pass
        desp.IV = IV
        desp.Mode = System.Security.Cryptography.CipherMode.ECB
        desp.Padding = System.Security.Cryptography.PaddingMode.None
        data = Convert.FromBase64String(str)

        ms = New MemoryStream(data)
        decryptor = desp.CreateDecryptor()


        ' No padding is stripped, so the plaintext has as many bytes as the ciphertext, and text
        ' from EncryptString returns as the same string.
        ReadPlaneStream = New CryptoStream(ms, decryptor, CryptoStreamMode.Read)

        Dim sr As New StreamReader(ReadPlaneStream, Encoding.UTF8)
        Dim streamOut As String
        Try
            streamOut = sr.ReadToEnd()
        Finally
            ' The reader and the two streams are closed, then the decryptor and provider are
            ' released, whether or not reading succeeded.
            sr.Close()
            ReadPlaneStream.Close()
            ms.Close()
            decryptor.Dispose()
            desp.Clear()
        End Try

        Return streamOut
    End Function

 
#End Region

#Region "Dispose"
    ''' <summary>
    ''' Releases nothing; disposing a provider assigned through cryptoProvider is left to the
    ''' caller.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
       
    End Sub
#End Region

End Class
