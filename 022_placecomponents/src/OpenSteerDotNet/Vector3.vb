Namespace OpenSteerDotNet

    ''' <summary>
    ''' A three-component direction, as held by mapReturnStruct.tangent.
    ''' </summary>
    Public Structure Vector3
        Public X, Y, Z As Single
    End Structure

End Namespace
