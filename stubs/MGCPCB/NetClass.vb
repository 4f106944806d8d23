' Stand-in for the CAD program's net class: its name.
Namespace MGCPCB
    Public Class NetClass
        Public Property Name As String = "(Default)"
        ' The class's rule value (trace spacing) by layer and rule-area scheme ("layer_scheme").
        Public ReadOnly RuleValues As New Dictionary(Of String, Double)

        Public Function RuleValue(ByVal layer As Integer, ByVal scheme As String, Optional ByVal unit As EPcbUnit = EPcbUnit.epcbUnitCurrent) As Double
            Dim v As Double = 0
            RuleValues.TryGetValue(layer & "_" & scheme, v)
            Return v
        End Function
        ' The class's rules (one value for every layer and scheme here).
        Public Property TraceWidthValue As Double
        Public Property SpacingValue As Double
        Public Property ClearanceValue As Double
        Public Property ViaPadstack As Padstack

        Public ReadOnly Property TypicalTraceWidth(ByVal layer As Integer, Optional ByVal scheme As String = "(Master)", Optional ByVal unit As EPcbUnit = EPcbUnit.epcbUnitCurrent) As Double
            Get
                Return TraceWidthValue
            End Get
        End Property

        Public ReadOnly Property Spacing(ByVal layer As Integer, Optional ByVal scheme As String = "(Master)", Optional ByVal unit As EPcbUnit = EPcbUnit.epcbUnitCurrent) As Double
            Get
                Return SpacingValue
            End Get
        End Property

        Public ReadOnly Property Clearance(ByVal layer As Integer, Optional ByVal scheme As String = "(Master)", Optional ByVal unit As EPcbUnit = EPcbUnit.epcbUnitCurrent) As Double
            Get
                Return ClearanceValue
            End Get
        End Property

        ' The trace-to-trace clearance: the class's spacing.
        Public ReadOnly Property TraceClearance(ByVal layer As Integer, Optional ByVal scheme As String = "(Master)", Optional ByVal unit As EPcbUnit = EPcbUnit.epcbUnitCurrent) As Double
            Get
                Return SpacingValue
            End Get
        End Property

        Public Function ViaPadstackToUse(ByVal startLayer As Integer, ByVal endLayer As Integer, Optional ByVal scheme As String = "(Master)") As Padstack
            Return ViaPadstack
        End Function
    End Class
End Namespace
