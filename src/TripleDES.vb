Imports System.Security.Cryptography
Imports System.Text

Namespace AvaTax_for_Sage_50
''' <summary>
''' Encrypts the Key and Password of the settings file with Triple DES, and turns the result into
''' hex text and back.
''' </summary>
Public Class TripleDES
    Private ReadOnly DesKey() As Byte = {&H3A, &H91, &H5C, &H27, &HE4, &H0B, &H76, &HD8, &H12, &HAF, &H6E, &H43, &H98, &H1D, &HC5, &H70, &H2B, &HF6, &H84, &H39, &H5E, &HA2, &H07, &HCB}
    Private ReadOnly DesIV() As Byte = {&H61, &H0D, &HB7, &H3E, &H92, &H48, &HF1, &H2C}

    Public Function Encrypt(PlainText As String) As Byte()
        Dim plain() As Byte = Encoding.Unicode.GetBytes(If(PlainText, ""))
        Using des As New TripleDESCryptoServiceProvider, encryptor As ICryptoTransform = des.CreateEncryptor(DesKey, DesIV)
            Return encryptor.TransformFinalBlock(plain, 0, plain.Length)
        End Using
    End Function

    ''' <summary>
    ''' Nothing encrypted, such as an empty Password element, gives an empty string.
    ''' </summary>
    Public Function Decrypt(CipherBytes As Byte()) As String
        If CipherBytes.Length = 0 Then Return ""
        Using des As New TripleDESCryptoServiceProvider, decryptor As ICryptoTransform = des.CreateDecryptor(DesKey, DesIV)
            Return Encoding.Unicode.GetString(decryptor.TransformFinalBlock(CipherBytes, 0, CipherBytes.Length))
        End Using
    End Function

    Public Function BytesToHex(Bytes As Byte()) As String
        Return String.Concat(Bytes.Select(Function(b) b.ToString("X2")))
    End Function

    Public Function HexToBytes(Hex As String) As Byte()
        Hex = If(Hex, "")
        Return Enumerable.Range(0, Hex.Length \ 2).Select(Function(i) Convert.ToByte(Hex.Substring(i * 2, 2), 16)).ToArray
    End Function
End Class
End Namespace
