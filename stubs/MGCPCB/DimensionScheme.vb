' Stand-in for the CAD program's DimensionScheme object.
Namespace MGCPCB
    Public Class DimensionScheme
        ' A named dimension style: the sizes and text settings the dimensions it is given draw with.
        Public Property Name As String
        Public Property IncludeUnit As Boolean
        Public Property LineStyle As EPcbGraphicsLineType
        Public Property Precision As Integer
        Public Property TextFont As String
        Public Property TrailingZeros As Boolean
        Public Property Unit As EPcbUnit
        Private ReadOnly sizes As New Dictionary(Of String, Double)
        Public Property ArrowHeight(Optional ByVal u As EPcbUnit = EPcbUnit.epcbUnitCurrent) As Double
            Get
                Return Size("ArrowHeight")
            End Get
            Set(ByVal value As Double)
                sizes("ArrowHeight") = value
            End Set
        End Property
        Public Property ArrowWidth(Optional ByVal u As EPcbUnit = EPcbUnit.epcbUnitCurrent) As Double
            Get
                Return Size("ArrowWidth")
            End Get
            Set(ByVal value As Double)
                sizes("ArrowWidth") = value
            End Set
        End Property
        Public Property ExtensionGap(Optional ByVal u As EPcbUnit = EPcbUnit.epcbUnitCurrent) As Double
            Get
                Return Size("ExtensionGap")
            End Get
            Set(ByVal value As Double)
                sizes("ExtensionGap") = value
            End Set
        End Property
        Public Property LineWidth(Optional ByVal u As EPcbUnit = EPcbUnit.epcbUnitCurrent) As Double
            Get
                Return Size("LineWidth")
            End Get
            Set(ByVal value As Double)
                sizes("LineWidth") = value
            End Set
        End Property
        Public Property TextHeight(Optional ByVal u As EPcbUnit = EPcbUnit.epcbUnitCurrent) As Double
            Get
                Return Size("TextHeight")
            End Get
            Set(ByVal value As Double)
                sizes("TextHeight") = value
            End Set
        End Property
        Private Function Size(ByVal key As String) As Double
            Return If(sizes.ContainsKey(key), sizes(key), 0)
        End Function
    End Class
End Namespace
