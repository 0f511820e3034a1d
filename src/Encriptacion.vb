Imports System.IO
Imports System.Security.Cryptography
Imports System.Text
Public Class Encriptacion

#Region "Variables Privadas"

    Private clave As String
    Private ByteSourceText() As Byte
    Private ByteHash() As Byte
    Private _Key As String = "2uqMalwcWxnGW7u5T+68Vg=="
    Private _IV As String = "mj1rr4hAnXNY74xPvD8/qQ=="
    Private oMd5 As MD5CryptoServiceProvider
    Private Ue As New UnicodeEncoding
    ''' <summary>
    ''' Encriptar assigns this on every call and keeps it afterwards, so concurrent calls on one
    ''' instance overwrite each other's algorithm object.
    ''' </summary>
    Private saEnc As SymmetricAlgorithm

#End Region
    ''' <summary>
    ''' Each member's name goes to SymmetricAlgorithm.Create through ToString, so a name must match
    ''' one that Create recognizes.
    ''' </summary>
    Public Enum Algoritmo
        DES
        TripleDES
        RC2
        Rijndael
    End Enum


#Region "Encriptación y desencriptación Sin Retorno"

    '''<summary>Función para realizar la encriptación con algoritmo MD5</summary>
    <System.ComponentModel.Description("")> _
    <System.ComponentModel.Category("")> _
    Public Function EncriptarSinRetorno(ByRef valor As String) As String
        Try
            oMd5 = New MD5CryptoServiceProvider
            ' The Finally block sets both fields to Nothing, so they must be created again here or
            ' a second call would fail.
            Ue = New UnicodeEncoding
            clave = valor
            ByteSourceText = Ue.GetBytes(clave)
            ByteHash = oMd5.ComputeHash(ByteSourceText)
            ' MD5 gives 16 bytes, which is 24 Base64 characters ending in "==". Stripping "+", "="
            ' and "/" leaves at most 22 characters, and the hash cannot be turned back into the
            ' input.
            clave = Replace(Replace(Replace(Convert.ToBase64String(ByteHash), "+", ""), "=", ""), "/", "")
            Return clave
        Catch ex As Exception
            Throw New Exception(ex.Message)
        Finally
            oMd5 = Nothing
            Ue = Nothing
        End Try

    End Function

#End Region

#Region "Encriptación"

    '''<summary>Método para realizar la encriptación</summary>
    Public Function Encriptar(ByVal Valor As String, ByVal Tipo As Algoritmo) As String
        Dim encrypto As CryptoStream
        Dim encryptor As ICryptoTransform
        ' Desencriptar decodes with the same Encoding.Default, so text survives the round trip
        ' only on a machine with the same default code page.
        Dim texto As Byte() = System.Text.Encoding.Default.GetBytes(Valor)
        Dim ms As MemoryStream
        Dim strEncrypted As String

        saEnc = SymmetricAlgorithm.Create(Tipo.ToString)

        ' La llave y el vector se cortan al tamaño del algoritmo
        saEnc.Key = Convert.FromBase64String(_Key).Take(saEnc.KeySize \ 8).ToArray
        ' DES, TripleDES and RC2 have 64-bit blocks and take 8 bytes. Rijndael's default 128-bit
        ' block takes 16 bytes.
        saEnc.IV = Convert.FromBase64String(_IV).Take(saEnc.BlockSize \ 8).ToArray
        encryptor = saEnc.CreateEncryptor()
        ms = New MemoryStream
        encrypto = New CryptoStream(ms, encryptor, CryptoStreamMode.Write)
        encrypto.Write(texto, 0, texto.Length)
        ' This writes the padded final block, so the output length is a whole number of blocks.
        encrypto.FlushFinalBlock()
        strEncrypted = Convert.ToBase64String(ms.ToArray())
        Return strEncrypted

    End Function

    '''<summary>Método para realizar la desencriptación</summary>
    Public Function Desencriptar(ByVal Valor As String, ByVal pKey As String, ByVal pIV As String, ByVal Tipo As Algoritmo) As String
        Dim saDec As SymmetricAlgorithm = SymmetricAlgorithm.Create(Tipo.ToString)
        Dim strDecrypted As String
        Dim Key As Byte() = Convert.FromBase64String(pKey)
        Dim IV As Byte() = Convert.FromBase64String(pIV)
        Dim EncBuff As Byte() = Convert.FromBase64String(Valor)
        ' This trims the key and IV the same way Encriptar does, so passing GetKey() and GetIV()
        ' with the same Tipo reverses its output.
        Dim decryptor As ICryptoTransform = saDec.CreateDecryptor(Key.Take(saDec.KeySize \ 8).ToArray, IV.Take(saDec.BlockSize \ 8).ToArray)
        Dim msPlaintext As New MemoryStream
        Dim decrypto As New CryptoStream(msPlaintext, decryptor, CryptoStreamMode.Write)
        decrypto.Write(EncBuff, 0, EncBuff.Length)
        ' This strips the padding. A wrong key, IV or Tipo usually throws CryptographicException
        ' here.
        decrypto.FlushFinalBlock()
        strDecrypted = System.Text.Encoding.Default.GetString(msPlaintext.ToArray)
        Return strDecrypted

    End Function
#End Region

#Region "Llave y Vector de Inicialización"

    ''' <summary>
    ''' This returns the Base64 text as stored, ready to pass as pKey.
    ''' </summary>
    Public Function GetKey() As String
        Return _Key
    End Function

    Public Function GetIV() As String
        Return _IV
    End Function

#End Region


End Class
