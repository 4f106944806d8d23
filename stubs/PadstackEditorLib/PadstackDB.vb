' Stand-in for PadstackEditorLib PadstackDB object.
Namespace PadstackEditorLib
    Public Class PadstackDB
        Public ReadOnly AllPads As New Pads()

        ' The database's pads whose name is like the pattern.
        Public Function Pads(Optional ByVal shape As EPsDBPadShape = EPsDBPadShape.epsdbPadShapeAll, Optional ByVal usedOnly As Boolean = False, Optional ByVal pattern As String = "*") As Pads
            Dim found As New Pads()
            For Each p As Pad In AllPads.List.Where(Function(d) d.Name Like pattern)
                p.Owner = AllPads
                found.List.Add(p)
            Next
            Return found
        End Function
        Public ReadOnly AllHoles As New Holes()
        Public ReadOnly AllPadstacks As New Padstacks()
        Public Function Holes(Optional ByVal shape As EPsDBHoleShape = EPsDBHoleShape.epsdbHoleShapeAll, Optional ByVal type As EPsDBHoleType = EPsDBHoleType.epsdbHoleTypeAll, Optional ByVal pattern As String = "*") As Holes
            Dim found As New Holes()
            found.List.AddRange(AllHoles.List.Where(Function(h) h.Name Like pattern))
            Return found
        End Function
        Public Function Padstacks(Optional ByVal type As EPsDBPadstackType = EPsDBPadstackType.epsdbPadstackTypeAll, Optional ByVal partition As String = "", Optional ByVal pattern As String = "*") As Padstacks
            Dim found As New Padstacks()
            found.List.AddRange(AllPadstacks.List.Where(Function(p) p.Name Like pattern))
            Return found
        End Function
    End Class
End Namespace
