' Stand-in for the CAD program's Utility object.
Namespace MGCPCB
    Public Class Utility
        Public Function NewColor(ByVal red As Integer, ByVal green As Integer, ByVal blue As Integer) As Color
            Return New Color() With {.Red = red, .Green = green, .Blue = blue}
        End Function

        ' An empty Components collection a caller fills with Add.
        Public Function NewComponents() As Components
            Return New Components()
        End Function

        ' An empty LayerObjects collection, and a LayerObject a caller points at a layer.
        Public Function NewLayerObjects() As LayerObjects
            Return New LayerObjects()
        End Function

        Public Function NewLayerObject() As LayerObject
            Return New LayerObject()
        End Function
        ' The points array (row 0 X, row 1 Y, row 2 arc radius) of a closed rectangle.
        Public Function CreateRectXYR(ByVal x1 As Double, ByVal y1 As Double, ByVal x2 As Double, ByVal y2 As Double) As Object
            Dim p(,) As Object = {{x1, x2, x2, x1, x1}, {y1, y1, y2, y2, y1}, {0.0, 0.0, 0.0, 0.0, 0.0}}
            Return p
        End Function

        ' The points array of a circle of radius r about (x, y): its start, its centre with the radius, the start again.
        Public Function CreateCircleXYR(ByVal x As Double, ByVal y As Double, ByVal r As Double) As Object
            Dim p(,) As Object = {{x - r, x, x - r}, {y, y, y}, {0.0, r, 0.0}}
            Return p
        End Function
        ' The points array of a straight line from (x1, y1) to (x2, y2).
        Public Function CreateLineXYR(ByVal x1 As Double, ByVal y1 As Double, ByVal x2 As Double, ByVal y2 As Double) As Object
            Dim p(,) As Object = {{x1, x2}, {y1, y2}, {0.0, 0.0}}
            Return p
        End Function
        ' A length from one unit into another (mils, inch, mm, um).
        Public Function ConvertUnit(ByVal value As Double, ByVal fromUnit As EPcbUnit, ByVal toUnit As EPcbUnit) As Double
            Dim perMil As New Dictionary(Of EPcbUnit, Double) From {{EPcbUnit.epcbUnitMils, 1}, {EPcbUnit.epcbUnitInch, 0.001}, {EPcbUnit.epcbUnitMM, 0.0254}, {EPcbUnit.epcbUnitUM, 25.4}}
            If Not perMil.ContainsKey(fromUnit) OrElse Not perMil.ContainsKey(toUnit) Then Return value
            Return value / perMil(fromUnit) * perMil(toUnit)
        End Function
    End Class
End Namespace
