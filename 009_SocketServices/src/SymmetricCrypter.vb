Option Strict On
Option Explicit On

Imports System.ComponentModel
Imports System.Security.Cryptography
Imports System.IO

Public Class SymmetricCrypter

#Region "Public Enumerations"
    Public Enum eCryptAlgorithm
        Rijndael = 1
        TripleDES = 2
        DES = 3
        RC2 = 4
        XorTS = 5
    End Enum
    ''' <summary>
    ''' These are industry key strengths for Triple DES, it also supports 192-bit keys
    ''' </summary>
    Public Enum eTripleDESKeySize
        e128 = 128
        e192 = 192
    End Enum
    ''' <summary>
    ''' These are industry key strengths for the Rijndael algorithm which has variable-length keys
    ''' </summary>
    Public Enum eRijndaelKeySize
        e128 = 128
        e192 = 192
        e256 = 256
    End Enum
#End Region

#Region "Member Variables"
    Private _Algorithm As eCryptAlgorithm = eCryptAlgorithm.Rijndael
    Private _SymmetricAlgorithm As SymmetricAlgorithm
    Private _sKey As String
    Private _sIV As String
    Private _iKeySizeInBits As Integer
    Private _sProvider() As String = {"Rijndael", "TripleDES", "DES", "RC2", "XorTS"}
    ' Fix these keys so that parties sharing encrypted streams don't lose their decrypters
    ' simply because they re-start their parent processes.
    Private Const _sFixKey32 As String = "REPLACE_WITH_YOUR_OWN_32CHAR_KEY"
    Private Const _sFixIV16 As String = "Ó¦lÏ¬çJ³â»¶‚€>žã"
#End Region

#Region "Constructors"
    Public Sub New(cryptType As eCryptAlgorithm, key As String, keySize As Integer, initializationVector As String)
        ' Public constructor
        _sKey = key
        _sIV = initializationVector
        _iKeySizeInBits = keySize
        Me.Algorithm = cryptType ' See the public Property Algorithm; and instantiate the _SymmetricAlgorithm by that route.
    End Sub

    Public Sub New(scConfig As SymmetricCrypterConfig)
        ' Public constructor from a configuration
        Me.New(CType(scConfig.CRYPTOGRAPHY_TYPE, eCryptAlgorithm), scConfig.CRYPTOGRAPHY_KEY, scConfig.CRYPTOGRAPHY_KEY_SIZE, scConfig.CRYPTOGRAPHY_VECTOR)
    End Sub

#End Region

#Region "Cryptography Properties"

    Private ReadOnly Property Key() As Byte()
        ' Ultimately we want a byte array that can be fed to rgbKey.
        ' First trim the shared key to our needed length then declare a Rfc2898DeriveBytes which can accept a custom-sized, ASCII-based key.
        Get
            Dim nKeyLength As Integer = CInt(Me._iKeySizeInBits / 8)
            Dim sKeySource As String = Me._sKey & _sFixKey32
            sKeySource = sKeySource.Substring(0, nKeyLength)
            Return New Rfc2898DeriveBytes(sKeySource, IV).GetBytes(nKeyLength)
        End Get
    End Property

    Private ReadOnly Property IV() As Byte()
        ' Ultimately we want a byte array that can be fed to SymmetricAlgorithm.IV.
        ' First trim the shared initialization vector to the required length which is based on Algorithm type:
        '     - Rijndael requires 16 characters for a 128-bit initialization vector
        '     - The other algorithms use 8 characters for a 64-bit initialization vector
        Get
            Dim sIV As String = Me._sIV & _sFixIV16
            Dim iLen As Int16 = CType(IIf(Me._Algorithm = eCryptAlgorithm.Rijndael, 16, 8), Int16)
            Return System.Text.ASCIIEncoding.ASCII.GetBytes(sIV.Substring(0, iLen))
        End Get
    End Property

    Public Function GetStreamEncryptor(ByRef streamTarget As Stream) As CryptoStream
        ' Caller chains the target stream into the result of this function
        ' Data written to the result is encrypted into the target stream
        ' Caller disposes of these in reverse order
        Return New CryptoStream(streamTarget, _SymmetricAlgorithm.CreateEncryptor(), CryptoStreamMode.Write)
    End Function

    Public ReadOnly Property Encryptor() As ICryptoTransform
        ' Caller accesses it directly where needed
        Get
            Return Me._SymmetricAlgorithm.CreateEncryptor()
        End Get
    End Property

    Public ReadOnly Property Decryptor() As ICryptoTransform
        ' Caller accesses it directly where needed
        Get
            Return Me._SymmetricAlgorithm.CreateDecryptor()
        End Get
    End Property

    Public Property Algorithm() As eCryptAlgorithm
        Get
            Return _Algorithm
        End Get
        Set(ByVal value As eCryptAlgorithm)
            _Algorithm = value
            If _Algorithm <> eCryptAlgorithm.XorTS Then
                _SymmetricAlgorithm = SymmetricAlgorithm.Create(CStr(Choose(CInt(_Algorithm), _sProvider)))
                _SymmetricAlgorithm.IV = IV
                _SymmetricAlgorithm.KeySize = _iKeySizeInBits
                _SymmetricAlgorithm.Key = Key
                _SymmetricAlgorithm.Mode = CipherMode.CBC
            End If
        End Set
    End Property

#End Region

End Class

#Region "Namespace -level class -- SymmetricCrypterConfig"
<System.Serializable()>
Public Class SymmetricCrypterConfig
    Sub New()
        ' Default constructor
    End Sub
    '- This class is identical in both components, but doesn't have to be.
    '- The CryptoServices SymmetricCrypter may have different configuration members.
    Public CRYPTOGRAPHY_ON As Boolean = True
    Public CRYPTOGRAPHY_KEY As String = "CHANGE-THIS-KEY"
    Public CRYPTOGRAPHY_VECTOR As String = "VectorVictor"
    Public CRYPTOGRAPHY_TYPE As Integer = CInt(SymmetricCrypter.eCryptAlgorithm.Rijndael)
    Public CRYPTOGRAPHY_KEY_SIZE As Integer = CInt(SymmetricCrypter.eRijndaelKeySize.e128)
End Class
#End Region
