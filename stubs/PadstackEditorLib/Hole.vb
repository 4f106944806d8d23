' Stand-in for PadstackEditorLib Hole object.
Namespace PadstackEditorLib
    Public Class Hole
        Public Property Name As String
        Public Property DrillSymbolType As EPsDBDrillSymbolType
        Public Property DrillSymbol As Integer
        Private size As Double
        Public Property DrillSize(Optional ByVal unit As EPsDBUnit = EPsDBUnit.epsdbUnitCurrent) As Double
            Get
                Return size
            End Get
            Set(ByVal value As Double)
                size = value
            End Set
        End Property
    End Class
End Namespace
