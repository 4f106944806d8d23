' Provides helpers for the main form that reshape a mask and pick a user layer by name.
' do_the_magic_2 alternates many small grow steps and shrink steps on a mask, with a step size
' taken from the active document's unit, optionally adds the caller's oversize, and returns the
' same mask object. get_group_outline_userlayer drives the layer choice with Yes/No dialogs and
' calls ask_for_userlayer, which loops over an InputBox and a lookup. The typed name is shared
' through MaskEngineLauncher.ScratchText, and a Nothing result means the user gave up, so callers
' must handle it.
Imports MGCPCB
Imports App.Resources

Namespace groups
Partial Public Class Main_Form
Inherits System.Windows.Forms.Form


#Region " Functions "

''' <summary>
''' Changes msk in place through its own Oversize and MoveCorners calls and returns that same
''' object. The oversize argument is applied only when it is greater than zero, in PCB native units.
''' </summary>
Function do_the_magic_2(ByVal msk As MaskEngineAutomationControllerLib.Mask, ByVal oversize As Double) As MaskEngineAutomationControllerLib.Mask
Dim ls As Integer
Dim i As Integer
Dim factor As Double = 1.25
Dim os As Object = 0

' The step os depends on the document unit, and an unknown unit gives 0, which makes every step
' below zero. os is an Object, so the later division and negation are late bound.
Dim pcb_unit As EPcbUnit = MaskEngineLauncher.ActiveDocument.SchematicUnit
Select Case pcb_unit
  Case EPcbUnit.eMetric
    os = 0.25
  Case EPcbUnit.eImperial
    os = 10.0
  Case EPcbUnit.eUnknown
    os = 0
End Select


' The selector is the constant 10, so the Case 10 branch is the one taken.
Select Case 10
Case 0
  ls = 12
  ls = CInt(ls * factor)

  With msk
    ' oversize zen
    For i = 1 To ls
      .Oversize(os, MaskEngineAutomationControllerLib.EMaskEngineOversizeType.eMaskEngineOversizeTypeCornerToCorner, MaskEngineAutomationControllerLib.EMaskEngineUnit.eMaskEngineUnitPcbNative)
      msk.MoveCorners(MaskEngineAutomationControllerLib.EMaskEngineBooleanOp.eMaskEngineExclusiveOr, msk)

    Next


    For i = 1 To 3 * ls - 1
      .Oversize(-(os / 2), MaskEngineAutomationControllerLib.EMaskEngineOversizeType.eMaskEngineOversizeTypeCornerToCorner, MaskEngineAutomationControllerLib.EMaskEngineUnit.eMaskEngineUnitPcbNative)
      msk.MoveCorners(MaskEngineAutomationControllerLib.EMaskEngineBooleanOp.eMaskEngineExclusiveOr, msk)

    Next

    .Oversize(-os, MaskEngineAutomationControllerLib.EMaskEngineOversizeType.eMaskEngineOversizeTypeCornerToCorner, MaskEngineAutomationControllerLib.EMaskEngineUnit.eMaskEngineUnitPcbNative)
    If oversize > 0 Then
      .Oversize(oversize, MaskEngineAutomationControllerLib.EMaskEngineOversizeType.eMaskEngineOversizeTypeCornerToCorner, MaskEngineAutomationControllerLib.EMaskEngineUnit.eMaskEngineUnitPcbNative)
    End If
  End With
Case 10
  ' Halving gives steps of 0.125 (metric) or 5.0 (imperial), and ls becomes CInt(36 * 1.25) = 45.
  os /= 2
  ls = 36
  ls = CInt(ls * factor)

  With msk
    For i = 1 To ls
      .Oversize(os, MaskEngineAutomationControllerLib.EMaskEngineOversizeType.eMaskEngineOversizeTypeCornerToCorner, MaskEngineAutomationControllerLib.EMaskEngineUnit.eMaskEngineUnitPcbNative)
      msk.MoveCorners(MaskEngineAutomationControllerLib.EMaskEngineBooleanOp.eMaskEngineExclusiveOr, msk)

    Next


    ' With ls = 45 this makes 3 * 45 - 1 = 134 shrink steps of os/2 (2.5 each in imperial),
    ' against the 45 grow steps of os above.
    For i = 1 To 3 * ls - 1
      .Oversize(-(os / 2), MaskEngineAutomationControllerLib.EMaskEngineOversizeType.eMaskEngineOversizeTypeCornerToCorner, MaskEngineAutomationControllerLib.EMaskEngineUnit.eMaskEngineUnitPcbNative)
      msk.MoveCorners(MaskEngineAutomationControllerLib.EMaskEngineBooleanOp.eMaskEngineExclusiveOr, msk)

    Next

    .Oversize(-os, MaskEngineAutomationControllerLib.EMaskEngineOversizeType.eMaskEngineOversizeTypeCornerToCorner, MaskEngineAutomationControllerLib.EMaskEngineUnit.eMaskEngineUnitPcbNative)
    ' The caller's oversize falls between the two passes, so the second pass below works on the
    ' already oversized mask.
    If oversize > 0 Then
      .Oversize(oversize, MaskEngineAutomationControllerLib.EMaskEngineOversizeType.eMaskEngineOversizeTypeCornerToCorner, MaskEngineAutomationControllerLib.EMaskEngineUnit.eMaskEngineUnitPcbNative)
    End If

    ' The second pass uses 44 grow steps and 3 * 44 - 1 = 131 shrink steps, then ends with a
    ' single shrink by os and adds no further oversize.
    ls -= 1
    For i = 1 To ls
      .Oversize(os, MaskEngineAutomationControllerLib.EMaskEngineOversizeType.eMaskEngineOversizeTypeCornerToCorner, MaskEngineAutomationControllerLib.EMaskEngineUnit.eMaskEngineUnitPcbNative)
      msk.MoveCorners(MaskEngineAutomationControllerLib.EMaskEngineBooleanOp.eMaskEngineExclusiveOr, msk)

    Next


    For i = 1 To 3 * ls - 1
      .Oversize(-(os / 2), MaskEngineAutomationControllerLib.EMaskEngineOversizeType.eMaskEngineOversizeTypeCornerToCorner, MaskEngineAutomationControllerLib.EMaskEngineUnit.eMaskEngineUnitPcbNative)
      msk.MoveCorners(MaskEngineAutomationControllerLib.EMaskEngineBooleanOp.eMaskEngineExclusiveOr, msk)

    Next

    .Oversize(-os, MaskEngineAutomationControllerLib.EMaskEngineOversizeType.eMaskEngineOversizeTypeCornerToCorner, MaskEngineAutomationControllerLib.EMaskEngineUnit.eMaskEngineUnitPcbNative)
  End With
Case Else
  ls = 24
  ls = CInt(ls * factor)
  write_to_logfile("oversize steps : " & ls)

  With msk
    For i = 1 To ls
      .Oversize(os, MaskEngineAutomationControllerLib.EMaskEngineOversizeType.eMaskEngineOversizeTypeCornerToCorner, MaskEngineAutomationControllerLib.EMaskEngineUnit.eMaskEngineUnitPcbNative)
      msk.MoveCorners(MaskEngineAutomationControllerLib.EMaskEngineBooleanOp.eMaskEngineExclusiveOr, msk)

    Next


    For i = 1 To 3 * ls - 1
      .Oversize(-(os / 2), MaskEngineAutomationControllerLib.EMaskEngineOversizeType.eMaskEngineOversizeTypeCornerToCorner, MaskEngineAutomationControllerLib.EMaskEngineUnit.eMaskEngineUnitPcbNative)
      msk.MoveCorners(MaskEngineAutomationControllerLib.EMaskEngineBooleanOp.eMaskEngineExclusiveOr, msk)

    Next

    .Oversize(-os, MaskEngineAutomationControllerLib.EMaskEngineOversizeType.eMaskEngineOversizeTypeCornerToCorner, MaskEngineAutomationControllerLib.EMaskEngineUnit.eMaskEngineUnitPcbNative)
    If oversize > 0 Then
      .Oversize(oversize, MaskEngineAutomationControllerLib.EMaskEngineOversizeType.eMaskEngineOversizeTypeCornerToCorner, MaskEngineAutomationControllerLib.EMaskEngineUnit.eMaskEngineUnitPcbNative)
    End If
  End With
End Select

Return msk
End Function

''' <summary>
''' Returns a user layer found in the active document, or Nothing once the user answers No to going on
''' after a name that is not found.
''' </summary>
Function get_group_outline_userlayer() As UserLayer
Dim ul As UserLayer
If MsgBox(Comment_for_outline_userlayer, MsgBoxStyle.YesNo + MsgBoxStyle.Question) = MsgBoxResult.Yes Then
  ' ul starts as Nothing, so this asks at least once; Nothing back means the user stopped.
  Do Until Not CBool(ul Is Nothing)
    ' The loop body runs once: either ul is set and the Until test ends the loop, or Nothing exits
    ' it.
    ul = ask_for_userlayer()
    If ul Is Nothing Then Exit Do
  Loop
  If ul IsNot Nothing AndAlso MsgBox("Not found in the database." & vbCrLf & _
  "The userlayer : " & strip_layername_from_userlayer(ul) & vbCrLf & _
  "will be created on the board" & vbCrLf & _
  "Do you want to continue ?", MsgBoxStyle.Information + MsgBoxStyle.YesNo) = MsgBoxResult.No Then
    ' Answering No drops the found layer and asks once more, and whatever that ask returns, even
    ' Nothing, is passed back.
    ul = Nothing
    Do Until Not CBool(ul Is Nothing)
      ul = ask_for_userlayer()
      If ul Is Nothing Then Exit Do
    Loop
  End If
Else
  ul = ask_for_userlayer()
  Do Until CBool(ul IsNot Nothing)
    ' Nothing back means the user stopped, so it is not asked again.
    If ul Is Nothing Then Exit Do
    ul = ask_for_userlayer()
  Loop
End If
' The exit is logged on every path, including when ul is Nothing.
write_to_logfile("exiting " & CurrentSubOrFuncName)
Return ul
End Function
''' <summary>
''' Keeps asking for a layer name until a layer is found, or returns Nothing when the user answers No
''' to going on after a name that is not found.
''' </summary>
Function ask_for_userlayer() As UserLayer
Dim ul As UserLayer
Do
  MaskEngineLauncher.ScratchText = InputBox("Enter name of the userlayer which contains " & vbCrLf & _
  "the block outline(s) this should be done with", "", "")
  ' The typed name is kept in the shared ScratchText so that the not-found message below can show
  ' it.
  ul = UserLayerLocator.Invoke(MaskEngineLauncher.ActiveDocument, MaskEngineLauncher.ScratchText)
  If ul Is Nothing Then
    ' Yes asks for the name again; No leaves the loop with no layer.
    Select Case MsgBox(MaskEngineLauncher.ScratchText & " not found." & vbCrLf & _
      "Do you want to continue ?", MsgBoxStyle.SystemModal + MsgBoxStyle.Question + MsgBoxStyle.YesNo)
      Case MsgBoxResult.No
        Exit Do
    End Select
  Else
    Exit Do
  End If
Loop

' ul is Nothing only when the user answered No after a failed lookup.
Return ul
End Function


#End Region

End Class
End Namespace
