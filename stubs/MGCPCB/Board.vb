' Stand-in for the CAD program's Board object.
Namespace MGCPCB
    Public Class Board
        Inherits DesignObject
        ' A board placed on a panel (Fablink): the design it shows and where its origin lies.
        Public Property DesignPath As String
        Public X, Y, Orientation As Double
        Public ReadOnly Property OriginX(Optional ByVal unit As EPcbUnit = EPcbUnit.epcbUnitCurrent) As Double
            Get
                Return X
            End Get
        End Property
        Public ReadOnly Property OriginY(Optional ByVal unit As EPcbUnit = EPcbUnit.epcbUnitCurrent) As Double
            Get
                Return Y
            End Get
        End Property
        Public ReadOnly Property IsValid As Boolean
            Get
                Return Doc IsNot Nothing AndAlso Doc.Objects.Contains(Me)
            End Get
        End Property
    End Class
End Namespace
