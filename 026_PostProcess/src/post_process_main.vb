Imports System.Security.Cryptography
Imports System.IO

Partial Class post_process_main
	Inherits System.Windows.Forms.Form

	'This function encrypts a string based on 
	'the supplied key, Assuming no errors do occur
	Private Function EncryptText(ByVal strText As String, ByVal strKey As String) As Byte()
		' Create a new TripleDESCryptoServiceProvider.
		Dim objDESCrypto As New TripleDESCryptoServiceProvider()
		objDESCrypto.Mode = CipherMode.CBC
		' Zero padding fills the last 8-byte block with zero bytes, so a 5-byte text encrypts
		' to 8 bytes and an 8-byte text stays 8.
		objDESCrypto.Padding = PaddingMode.Zeros

		'Create A MD5CryptoServiceProvider To Properly Format The Encryption Key
		Dim objHashMD5 As New MD5CryptoServiceProvider()

		'Format The Key For Use With TripleDESCryptoServiceProvider
		Dim byteHash As Byte()
		Dim byteBuff As Byte()
		byteHash = objHashMD5.ComputeHash(System.Text.Encoding.UTF8.GetBytes(strKey))
		' The 16-byte MD5 hash is a valid TripleDES key. Decrypt derives its key the same way,
		' so both must get the same key string.
		objDESCrypto.Key = byteHash

		objHashMD5 = Nothing

		' Convert the plaintext string to a byte array.
		byteBuff = System.Text.Encoding.UTF8.GetBytes(strText)

		' Create the stream.
		Dim ms As New System.IO.MemoryStream()
		' Create the encoder to write to the stream.
		Dim encStream As New CryptoStream(ms, objDESCrypto.CreateEncryptor(), CryptoStreamMode.Write)

		' Use the crypto stream to write the byte array to the stream.
		encStream.Write(byteBuff, 0, byteBuff.Length)
		' Without this the last block is never written and the output is cut short.
		encStream.FlushFinalBlock()

		Dim bits As Byte()

		bits = ms.ToArray()

		Return bits
	End Function

	'This function Decrypts a string based on 
	'the supplied key, Assuming no errors do occur
	Private Function Decrypt(ByVal bits() As Byte, ByVal strKey As String) As String

		'Create TripleDESCryptoServiceProvider
		Dim objDESCrypto As New TripleDESCryptoServiceProvider()
		objDESCrypto.Mode = CipherMode.CBC
		objDESCrypto.Padding = PaddingMode.Zeros

		'Create A MD5CryptoServiceProvider To Properly Format The Encryption Key
		Dim objHashMD5 As New MD5CryptoServiceProvider()
		Dim byteHash As Byte()

		'Format The Key For Use With TripleDESCryptoServiceProvider
		byteHash = objHashMD5.ComputeHash(System.Text.Encoding.UTF8.GetBytes(strKey))
		objDESCrypto.Key = byteHash
		objHashMD5 = Nothing

		Dim byteBuff As Byte() = bits

		' A new MemoryStream object is created to hold the encrypted bytes.
		Dim ms As New MemoryStream()

		' Create the decoder to write to the stream.
		Dim decStream As New CryptoStream(ms, _
		   objDESCrypto.CreateDecryptor(), _
		   CryptoStreamMode.Write)

		' Use the crypto stream to write the byte array to the stream.
		decStream.Write(byteBuff, 0, byteBuff.Length)
		' Input whose length is not a multiple of 8 bytes throws here. Padding zeros are kept,
		' so the text may end in zero characters.
		decStream.FlushFinalBlock()
		Dim data() As Byte = ms.ToArray()

		Return System.Text.Encoding.Default.GetString(data)

	End Function
End Class
