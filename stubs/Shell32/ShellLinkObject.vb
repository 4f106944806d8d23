' Stand-in for the Windows shell's ShellLinkObject: a shortcut (.lnk) file and the path it points at, read
' from the file's link information (local base path and common path suffix).
Namespace Shell32
    Public Class ShellLinkObject
        Public ReadOnly Property Path As String

        Friend Sub New(ByVal file As String)
            Dim b As Byte() = System.IO.File.ReadAllBytes(file)
            If b.Length < 76 OrElse BitConverter.ToInt32(b, 0) <> &H4C Then Throw New System.IO.InvalidDataException(file & " is not a shell link.")
            Dim flags As Integer = BitConverter.ToInt32(b, 20)
            Dim pos As Integer = 76
            If (flags And 1) <> 0 Then pos += 2 + BitConverter.ToUInt16(b, pos)
            If (flags And 2) = 0 Then Throw New System.IO.InvalidDataException(file & " holds no link target.")
            Path = Text(b, pos + BitConverter.ToInt32(b, pos + 16)) & Text(b, pos + BitConverter.ToInt32(b, pos + 24))
        End Sub

        ' A zero-terminated string at offset at.
        Private Shared Function Text(ByVal b As Byte(), ByVal at As Integer) As String
            Dim e As Integer = Array.IndexOf(b, CByte(0), at)
            Return System.Text.Encoding.Default.GetString(b, at, e - at)
        End Function
    End Class
End Namespace
