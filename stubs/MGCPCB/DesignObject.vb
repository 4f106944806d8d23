' Stand-in helper, not a type of the CAD program: what every object of the in-memory design shares
' (selection, layer, outline, net, owner component, user properties, deletion).
Namespace MGCPCB
    Public Class DesignObject
        Friend Doc As Document

        Public Property Selected As Boolean

        ' The object's class, for the classes the enumeration names (-1 for others).
        Public ReadOnly Property ObjectClass As EPcbObjectClassType
            Get
                Dim c As EPcbObjectClassType
                If Not [Enum].TryParse("epcbObjectClass" & Me.GetType().Name, c) Then Return CType(-1, EPcbObjectClassType)
                Return c
            End Get
        End Property
        ' Still in its design (not deleted).
        Public ReadOnly Property IsValid As Boolean
            Get
                Return Doc IsNot Nothing AndAlso Doc.Objects.Contains(Me)
            End Get
        End Property
        Public Property Layer As Integer
        Public Property Geometry As Geometry
        Public Property Net As Net
        Public Property Component As Component
        Friend ReadOnly Props As New Dictionary(Of String, [Property])(StringComparer.OrdinalIgnoreCase)

        ' A copy of the object moved by (dx, dy), not yet in a design.
        Friend Function CopyAt(ByVal dx As Double, ByVal dy As Double) As DesignObject
            Dim copy As DesignObject = CType(MemberwiseClone(), DesignObject)
            If Geometry IsNot Nothing Then
                Dim p As Object = Geometry.Points
                Dim q(2, UBound(p, 2)) As Object
                For i As Integer = 0 To UBound(p, 2)
                    q(0, i) = CDbl(p(0, i)) + dx : q(1, i) = CDbl(p(1, i)) + dy : q(2, i) = p(2, i)
                Next
                copy.Geometry = New Geometry(q, Geometry.Width, Geometry.Filled)
            End If
            Return copy
        End Function

        ' Takes the object out of its design.
        Public Sub Delete()
            If Doc IsNot Nothing Then Doc.Objects.Remove(Me)
        End Sub

        Public ReadOnly Property Extrema As Extrema
            Get
                Return Geometry.Extrema
            End Get
        End Property

        Public Function PutProperty(ByVal name As String, ByVal value As Object) As [Property]
            Dim p As New [Property]() With {.Name = name, .Value = value, .Owner = Me}
            Props(name) = p
            Return p
        End Function

        Public ReadOnly Property Properties As Properties
            Get
                Return New Properties(Props.Values)
            End Get
        End Property

        Public Function FindProperty(ByVal name As String) As [Property]
            Dim p As [Property] = Nothing
            Props.TryGetValue(name, p)
            Return p
        End Function

        Public Property FixLock As Integer
        Public Property Highlighted As Boolean

        ' A number no other object of the session has, for the objects' UniqueId.
        Private Shared lastId As Long
        Friend Shared Function NewId() As String
            Return System.Threading.Interlocked.Increment(lastId).ToString()
        End Function
    End Class
End Namespace
