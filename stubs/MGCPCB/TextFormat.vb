' Stand-in for the CAD program's text format object: how a text is drawn (size, stroke, font, angle ...).
Namespace MGCPCB
    Public Class TextFormat
        Public Property Font As String
        Public Property AspectRatio As Double = 1
        Public Property Mirrored As Boolean
        Public Property Bold As Boolean
        Public Property HorizontalJust As EPcbHorizontalJustification
        Public Property VerticalJust As EPcbVerticalJustification
        Private heightValue, strokeValue, widthValue, angle As Double

        Public Property Height(Optional ByVal unit As EPcbUnit = EPcbUnit.epcbUnitCurrent) As Double
            Get
                Return heightValue
            End Get
            Set(ByVal value As Double)
                heightValue = value
            End Set
        End Property

        Public Property StrokeWidth(Optional ByVal unit As EPcbUnit = EPcbUnit.epcbUnitCurrent) As Double
            Get
                Return strokeValue
            End Get
            Set(ByVal value As Double)
                strokeValue = value
            End Set
        End Property

        Public Property Width(Optional ByVal unit As EPcbUnit = EPcbUnit.epcbUnitCurrent) As Double
            Get
                Return widthValue
            End Get
            Set(ByVal value As Double)
                widthValue = value
            End Set
        End Property

        Public Property Orientation(Optional ByVal unit As EPcbAngleUnit = EPcbAngleUnit.epcbAngleUnitDegrees) As Double
            Get
                Return angle
            End Get
            Set(ByVal value As Double)
                angle = value
            End Set
        End Property
    End Class
End Namespace
