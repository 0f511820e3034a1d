''' <summary>
''' Checks Encriptacion with xUnit on four points. EncriptarSinRetorno gives a fixed hash for a
''' fixed input, and a null input comes out as a plain Exception carrying the encoder's message. An
''' accented string round-trips under each of the four algorithms using the instance's own key and
''' IV. Desencriptar also accepts a Base64 key and IV from an outside Aes under Rijndael.
''' </summary>
Public Class EncriptacionTests

    '''<summary>MD5 de los bytes UTF-16 en Base64, sin '+', '/' ni '='</summary>
    <Fact>
    Public Sub EncriptarSinRetorno_DaElHashMD5()
        Dim texto As String = "hola"
        Assert.Equal("bvA9ULqWmSkTovAvgSdOA", New Encriptacion().EncriptarSinRetorno(texto))
    End Sub

    <Fact>
    Public Sub EncriptarSinRetorno_EnvuelveElError()
        Dim texto As String = Nothing
        Dim ex As Exception = Assert.Throws(Of Exception)(Function() New Encriptacion().EncriptarSinRetorno(texto))
        ' The expected message comes from UnicodeEncoding.GetBytes itself, so the check holds in
        ' any runtime language.
        Dim esperado As String = Assert.Throws(Of ArgumentNullException)(Function() New System.Text.UnicodeEncoding().GetBytes(texto)).Message
        Assert.Equal(esperado, ex.Message)
    End Sub

    '''<summary>La llave propia sirve para los cuatro algoritmos</summary>
    <Theory>
    <InlineData(Encriptacion.Algoritmo.DES)>
    <InlineData(Encriptacion.Algoritmo.TripleDES)>
    <InlineData(Encriptacion.Algoritmo.RC2)>
    <InlineData(Encriptacion.Algoritmo.Rijndael)>
    Public Sub Encriptar_YDesencriptarConLaLlavePropia(ByVal tipo As Encriptacion.Algoritmo)
        Dim oEnc As New Encriptacion
        Dim cifrado As String = oEnc.Encriptar("canción", tipo)
        Assert.NotEqual("canción", cifrado)
        Assert.Equal("canción", oEnc.Desencriptar(cifrado, oEnc.GetKey(), oEnc.GetIV(), tipo))
    End Sub

    <Fact>
    Public Sub Desencriptar_ConLlaveDelLlamador()
        Dim oAes As Aes = Aes.Create()
        ' The plaintext is UTF-8, so this passes only if Desencriptar decodes UTF-8.
        Dim texto As Byte() = System.Text.Encoding.UTF8.GetBytes("canción")
        Dim cifrado As Byte() = oAes.CreateEncryptor().TransformFinalBlock(texto, 0, texto.Length)
        Assert.Equal("canción", New Encriptacion().Desencriptar(Convert.ToBase64String(cifrado), Convert.ToBase64String(oAes.Key), Convert.ToBase64String(oAes.IV), Encriptacion.Algoritmo.Rijndael))
    End Sub

End Class
