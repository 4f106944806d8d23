' Helper for the output engine stand-ins: the running CAD program's open design whose file an engine
' was given, and the settings lines (.KEY "value", backslashes doubled) of the engines' setup files.
Namespace MGCPCBEngines
    Friend Module EngineDesign
        Friend Function Open(ByVal designFileName As String) As MGCPCB.Document
            For Each progId In {"MGCPCB.Application", "MGCPCB.FablinkXEApplication", "MGCPCB.DrawingEditorApplication"}
                Dim doc As MGCPCB.Document = GetObject(, progId).ActiveDocument
                If doc IsNot Nothing AndAlso doc.FullName = designFileName Then Return doc
            Next
            Throw New System.Runtime.InteropServices.COMException("The design " & designFileName & " cannot be opened.")
        End Function

        Friend Function Setting(ByVal setupFileName As String, ByVal key As String) As String
            For Each line In System.IO.File.ReadAllLines(setupFileName)
                Dim m = System.Text.RegularExpressions.Regex.Match(line, "^\s*\." & key & "\s+""(.*)""")
                If m.Success Then Return m.Groups(1).Value.Replace("\\", "\")
            Next
            Return Nothing
        End Function

        ' A folder name with its closing separator.
        Friend Function Folder(ByVal path As String) As String
            Return If(path.EndsWith("\") OrElse path.EndsWith("/"), path, path & "\")
        End Function
    End Module
End Namespace
