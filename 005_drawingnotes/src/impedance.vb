''' <summary>
''' Holds plain data with no behaviour: one record for an impedance setup (trace geometry,
''' dielectric heights and permittivities, target value, layers, net classes) and one for a rule
''' area, both carrying a layer number and scheme name.
''' </summary>
Public Class impedance
    Public Property Name As String
    Public Property IsDifferential As Boolean
    ''' <summary>
    ''' No list is created here, so layers and net_class_names stay Nothing until assigned.
    ''' </summary>
    Public Property layers As List(Of Integer)
    Public Property net_class_names As List(Of String)
    Public Property TargetImpedance As Double
    Public Property TraceSpacing As Double
    Public Property TraceWidth As Double
    Public Property Height1 As Double
    Public Property Height2 As Double
    Public Property CopperThickness As Double
    Public Property Permittivity1 As Double
    Public Property Permittivity2 As Double
    Public Property ref_layer As Integer
    Public Property scheme As String
    Public Property count As Integer

End Class

''' <summary>
''' A rule area of the design: its outline, layer, scheme name and id.
''' </summary>
Public Class rule_area
    Public Property geom As MGCPCB.Geometry
    Public Property layer As Integer
    Public Property scheme As String
    Public Property uid As String
End Class
