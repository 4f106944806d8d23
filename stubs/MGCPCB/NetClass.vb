' Stand-in for the CAD program's net class: its name.
Namespace MGCPCB
    Public Class NetClass
        Public Property Name As String = "(Default)"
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

        Public Function ViaPadstackToUse(ByVal startLayer As Integer, ByVal endLayer As Integer, Optional ByVal scheme As String = "(Master)") As Padstack
            Return ViaPadstack
        End Function
    End Class
End Namespace
