' Declares part of the main form's class: its labels, list boxes, text box, file dialogs and
' shared public fields, plus a Dispose override that frees the component container before the base
' form cleans up.
Option Explicit On
Option Infer On
Imports Microsoft.VisualBasic.FileIO
Imports MGCPCB

Partial Public Class MainForm
    Inherits System.Windows.Forms.Form

    Dim components As System.ComponentModel.IContainer
    Private lbl_height_threshold_2 As Label
    Public txt_height_threshold As TextBox
    Private lbl_height_threshold_1 As Label
    Public lbl_jarowinkler_coefficient As Label
    Public lbl_jarowinkler_coefficient_2 As Label
    Public lbl_go_copy_placement As Label
    Public lst_example_parts As ListBox
    Public lst_parts_to_place As ListBox
    Public lbl_example_anchor As Label
    Public lbl_example_parts As Label
    Public lbl_parts_to_place As Label
    Public lbl_anchor_to_be_placed As Label
    Public lbl_read_example_parts As Label
    Private grp_copy_placement As GroupBox
    Public lbl_status As Label
    Private lbl_group_by_sch_sheet As Label
    Public dlg_open As OpenFileDialog
    Public dlg_save As SaveFileDialog
    Public mouse_ctr As Integer '10-4-2018

    Public nlminx As Double, nlminy As Double, nlmaxx As Double, nlmaxy As Double, nlcx As Double, nlcy As Double
    ''' <summary>
    ''' Items are typed as Object, so any code reading them must cast each one.
    ''' </summary>
    Public ptarys As List(Of Object)
    Public status_value As String

    ''' <summary>
    ''' Managed resources are released only when disposing is True, on an explicit Dispose call
    ''' rather than from the finalizer.
    ''' </summary>
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            ' Skips the call when no container was created.
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        ' The base call runs in both cases, so the form itself is still released.
        MyBase.Dispose(disposing)
    End Sub
End Class
