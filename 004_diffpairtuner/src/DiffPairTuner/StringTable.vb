' Loads an embedded manifest resource once, decompresses it into a shared byte buffer, and returns
' strings stored in that buffer by offset. Each entry is a length prefix followed by UTF-16 bytes,
' and callers pass fixed offsets.
Namespace DiffPairTuner

Friend Class StringTable

    Friend Shared ReadOnly ResourceBytes As Byte()
    Friend ReadOnly Reserved As Integer

    ''' <summary>
    ''' The shared constructor fills ResourceBytes before any DecodeString call can run. The
    ''' resource name is kept as Base64 UTF-8 and is decoded before the lookup.
    ''' </summary>
    Shared Sub New()
        If ResourceBytes Is Nothing Then
            Dim resourceName As String = "ZGlmZl9wYWlyX3R1bmVyJA=="
            Dim nameBytes As Byte() = Convert.FromBase64String(resourceName)
            resourceName = System.Text.Encoding.UTF8.GetString(nameBytes, 0, nameBytes.Length)
            Dim stream As System.IO.Stream = System.Reflection.Assembly.GetExecutingAssembly().GetManifestResourceStream(resourceName)
            ResourceBytes = StreamDecompressor.Decompress(97L, stream)
        End If
    End Sub

    Public Sub New()
    End Sub

    Friend Shared Function DecodeString(ByVal offset As Integer) As String
        Dim length As Integer = 0
        ' The top bits of the first byte select the prefix size: bit 7 clear means a one-byte
        ' length (0–127), 10 means a 14-bit length over two bytes, and 11 means a 30-bit length
        ' over four bytes. For example, 0x81 0x02 gives (0x01 << 8) Or 2 = 258 bytes.
        If (ResourceBytes(offset) And 128) = 0 Then
            length = ResourceBytes(offset)
            offset += 1
        ElseIf (ResourceBytes(offset) And 64) = 0 Then
            length = (ResourceBytes(offset) And -129) << 8
            length = length Or ResourceBytes(offset + 1)
            offset += 2
        Else
            length = (ResourceBytes(offset) And -193) << 24
            length = length Or (CInt(ResourceBytes(offset + 1)) << 16)
            length = length Or (CInt(ResourceBytes(offset + 2)) << 8)
            length = length Or ResourceBytes(offset + 3)
            offset += 4
        End If
        If length < 1 Then
            Return String.Empty
        End If
        ' Length counts bytes, not characters. Interning returns one shared instance for repeated
        ' lookups.
        Dim text As String = System.Text.Encoding.Unicode.GetString(ResourceBytes, offset, length)
        Return String.Intern(text)
    End Function

End Class
End Namespace
