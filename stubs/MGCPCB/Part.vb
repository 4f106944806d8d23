' Stand-in for the CAD program's Part object: one part number of the design and the components that
' use it; its height is the tallest of theirs.
Namespace MGCPCB
    Public Class Part
        Implements IMGCPCBPart
        Public Property Name As String
        Friend Doc As Document

        Public ReadOnly Property Components As Components
            Get
                Return New Components(Doc.Objects.OfType(Of Component)().Where(Function(c) c.PartName = Name))
            End Get
        End Property

        Public ReadOnly Property Height(Optional ByVal unit As EPcbUnit = EPcbUnit.epcbUnitCurrent) As Double Implements IMGCPCBPart.Height
            Get
                Return Components.List.Select(Function(c) c.Height).DefaultIfEmpty(0).Max()
            End Get
        End Property
        Public LenValue As Double
        Public Property Len(Optional ByVal unit As EPcbUnit = EPcbUnit.epcbUnitCurrent) As Double
            Get
                Return LenValue
            End Get
            Set(ByVal value As Double)
                LenValue = value
            End Set
        End Property
    End Class
End Namespace
