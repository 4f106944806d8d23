' Pairs a Single outside value with a tangent Vector3 in one value type.
Namespace OpenSteerDotNet

    Public Structure mapReturnStruct
        Public outside As Single
        Public tangent As Vector3
    End Structure

End Namespace
