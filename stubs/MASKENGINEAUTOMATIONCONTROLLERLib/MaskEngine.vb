' Stand-in for the CAD program's mask engine (made through ProgID MGCPCBEngines.MaskEngine, see
' MGCPCBEngines/MaskEngine.vb): a set of masks in the document's current unit. The polygon work is handed
' on to the Clipper2 package.
Namespace MASKENGINEAUTOMATIONCONTROLLERLib
    Public Class MaskEngine
        Public Property Resolution As EMaskEngineResolutionUnit
        Public Property CurrentUnit As EMaskEngineUnit
        Public ReadOnly Property Masks As New Masks()

        ' A new mask holding first op second; the two operands stay as they are.
        Public Function BooleanOp(ByVal op As EMaskEngineBooleanOp, ByVal first As Mask, ByVal second As Mask) As Mask
            Dim result As Mask = Masks.Add()
            result.Shapes.AddByMask(first, True)
            result.BooleanOp(op, second)
            Return result
        End Function
        ' The engine's licence check, as the document's: Validate(0) hands out a key, no token is accepted.
        Private ReadOnly key As Integer = New System.Random().Next(1, Integer.MaxValue)
        Public Function Validate(ByVal token As Integer) As Integer
            If token = 0 Then Return key
            Throw New System.Runtime.InteropServices.COMException("The licence token is not accepted.")
        End Function
    End Class
End Namespace
