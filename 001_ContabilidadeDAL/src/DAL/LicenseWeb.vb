Imports ContabilidadeDAL.ContaCorrenteDAL
Imports ContabilidadeDAL.DAL
Imports ContabilidadeDAL.DAL.EnumsDocFinancas
Imports System.Data.SqlClient
Imports System.Security.Cryptography
Imports System.Text
Imports System.IO
Imports InovarDal.SubSonicHelper

Namespace DAL
Public Class LicenseWeb
    Public Enum State
        Demo = 1
        Unlicensed = 2
        Licensed = 3
        Abandoned = 4
    End Enum

    Public Enum Application
        CybeLioilidade = 13
    End Enum


    'The string used to encrypt the string
    Const salt As String = "CHANGE_ME_LICENSE_SALT"

    'The version number of the license
    Private _Version As Integer
    Public ReadOnly Property Version() As Integer
        Get
            Return _Version
        End Get
    End Property

    'The StateEndDate shows when the license expires, or when the demo period is over.
    Private _StateEndDate As Date
    Public ReadOnly Property StateEndDate() As Date
        Get
            Return _StateEndDate
        End Get
    End Property

    'The LicenseState shows whether this is a valid license or a demo period.
    Private _LicenseState As State
    Public Property LicenseState() As State
        Get
            Return _LicenseState
        End Get
        Set(ByVal value As State)
            _LicenseState = value
        End Set
    End Property

    Private _NIFEscola As String
    Public ReadOnly Property NIFEscola() As String
        Get
            Return _NIFEscola
        End Get
    End Property

    Private _SchoolName As String
    Public ReadOnly Property SchoolName() As String
        Get
            Return _SchoolName
        End Get
    End Property

    Private _Aplicacao As Application
    Public ReadOnly Property Aplicacao() As Application
        Get
            Return _Aplicacao
        End Get
    End Property

    Sub New(ByVal versao As Integer, ByVal data As Date, ByVal estado As State, ByVal NIF As String, ByVal nome As String, ByVal app As Application)
        _Version = versao
        _StateEndDate = data
        _LicenseState = estado
        _NIFEscola = NIF
        _SchoolName = nome
        _Aplicacao = app
    End Sub

    Sub New(ByVal encrypted As String)

        If encrypted Is Nothing Then
            Exit Sub
        End If

        If encrypted = "" Then
            Exit Sub
        End If

        Dim code As String

        code = DecryptString(encrypted, salt)

        Dim words As String() = code.Split("|"c)
        _Version = CInt(words(0))
        Dim date_words As String() = words(1).Split("-"c)
        _StateEndDate = New Date(CInt(date_words(0)), CInt(date_words(1)), CInt(date_words(2)))
        _LicenseState = CType(CInt(words(2)), State)
        _NIFEscola = CType(words(3), String)
        _SchoolName = CType(words(4), String)
        _Aplicacao = CType(CInt(words(5)), Application)

    End Sub

    Function Encrypt() As String

        Dim words As String
        words = String.Format("{0}|{1}|{2}|{3}|{4}|{5}", Version, StateEndDate.Year & "-" & StateEndDate.Month & "-" & StateEndDate.Day, CType(LicenseState, Integer), NIFEscola, SchoolName, CType(Aplicacao, Integer))

        Return EncryptString(words, salt)

    End Function

    Private Shared Function EncryptString(ByVal InputText As String, ByVal Password As String) As String

        ' First we need to turn the input string into a byte array.
        Dim RijndaelCipher As New RijndaelManaged()
        Dim PlainText As Byte() = System.Text.Encoding.Unicode.GetBytes(InputText)

        ' We are using Salt to make it harder to guess our key
        ' using a dictionary attack.
        Dim Salt As Byte() = System.Text.Encoding.ASCII.GetBytes(Password.GetHashCode().ToString())

        ' The (Secret Key) will be generated from the Specified
        ' Password and Salt.
        Dim SecretKey As New Rfc2898DeriveBytes(Password, Salt)

        ' Create a encryptor from the existing SecretKey bytes.
        ' We use 32 bytes for the secret key
        ' (the default Rijndael key length is 256 bit = 32 bytes) and
        ' then 16 bytes for the IV (initialization vector),
        ' (the default Rijndael IV length is 128 bit = 16 bytes).
        Using Encryptor As ICryptoTransform = RijndaelCipher.CreateEncryptor(SecretKey.GetBytes(32), _
                                                                             SecretKey.GetBytes(16))

            ' Create a MemoryStream that is going to accept the
            ' encrypted bytes
            Using memoryStream As New MemoryStream()

                ' Create a CryptoStream through which we are going to be
                ' pumping our data.
                ' CryptoStreamMode.Write means that we are going to be
                ' writing data to the stream and the output will be written
                ' in the MemoryStream we have provided.
                Using cryptoStream As New CryptoStream(memoryStream, _
                  Encryptor, _
                  CryptoStreamMode.Write)

                    ' Start the encryption process.
                    cryptoStream.Write(PlainText, 0, PlainText.Length)

                    ' Finish encrypting.
                    cryptoStream.FlushFinalBlock()

                    ' Convert our encrypted data from a memory stream into a byte array.
                    Dim CipherBytes As Byte() = memoryStream.ToArray()

                    ' Close both the MemoryStream and the CryptoStream.
                    memoryStream.Close()
                    cryptoStream.Close()

                    ' Convert encrypted data into a base64-encoded string.
                    Dim EncryptedData As String = Convert.ToBase64String(CipherBytes)

                    ' Return encrypted string.
                    Return EncryptedData

                End Using
            End Using
        End Using

    End Function

    Private Shared Function DecryptString(ByVal InputText As String, ByVal Password As String) As String

        Dim RijndaelCipher As New RijndaelManaged()

        Dim EncryptedData As Byte() = Convert.FromBase64String(InputText)
        Dim Salt As Byte() = System.Text.Encoding.ASCII.GetBytes(Password.GetHashCode.ToString)
        Dim SecretKey As New Rfc2898DeriveBytes(Password, Salt)

        ' Create a decryptor from the existing SecretKey bytes.
        Using Decryptor As ICryptoTransform = RijndaelCipher.CreateDecryptor(SecretKey.GetBytes(32), _
                                                                             SecretKey.GetBytes(16))
            Using memoryStream As New MemoryStream(EncryptedData)

                ' Create a CryptoStream. through which we are going to be
                ' pumping our data.
                ' CryptoStreamMode.Read means that we are going to be
                ' reading data from the stream and decrypting it.
                Using cryptoStream As New CryptoStream(memoryStream, _
                  Decryptor, _
                  CryptoStreamMode.Read)

                    ' This will contain the decrypted bytes.
                    Dim PlainText(EncryptedData.Length) As Byte

                    ' Decrypted bytes will be written in here.
                    Dim DecryptedCount As Integer = cryptoStream.Read(PlainText, _
                      0, _
                      PlainText.Length)

                    ' Close both the MemoryStream object that holds
                    ' the encrypted bytes as well as the CryptoStream
                    ' object.
                    memoryStream.Close()
                    cryptoStream.Close()

                    ' Return decrypted string.
                    Dim DecryptedData As String = Encoding.Unicode.GetString(PlainText, _
                                                  0, _
                                                  DecryptedCount)

                    Return DecryptedData

                End Using
            End Using
        End Using

    End Function

End Class
End Namespace
