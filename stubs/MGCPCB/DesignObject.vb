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
    End Class
End Namespace
