'''<summary>Ejemplo: ejemplo Algoritmo Texto</summary>
Module Program

    Sub Main(ByVal args As String())
        Dim oEnc As New Encriptacion
        ' args(0) must name an Algoritmo member exactly, matching case, or Enum.Parse throws.
        Dim Tipo As Encriptacion.Algoritmo = [Enum].Parse(GetType(Encriptacion.Algoritmo), args(0))
        Dim texto As String = args(1)
        Console.WriteLine("MD5: " & oEnc.EncriptarSinRetorno(texto))
        Dim cifrado As String = oEnc.Encriptar(texto, Tipo)
        Console.WriteLine("Encriptado: " & cifrado)
        ' Decryption reuses oEnc's own key and IV, so the same instance must do both steps.
        Console.WriteLine("Desencriptado: " & oEnc.Desencriptar(cifrado, oEnc.GetKey(), oEnc.GetIV(), Tipo))
    End Sub

End Module
