' Removes tagged outline graphics from a user layer inside a document transaction, showing
' progress, and routes the form's button and checkbox events to shared handler objects that
' receive the form. clear_group_outlines reads the active document and scratch text from the
' shared MaskEngineLauncher state. It ends the transaction on both the normal path and the
' exception path. On closing, that shared state is reassigned from held values, which later
' readers of MaskEngineLauncher then see.
Imports App.Resources

Namespace groups
Partial Public Class Main_Form
    Inherits System.Windows.Forms.Form

    '---------------------------------------------------------------------'
    'Function: Clear all the outlines which are drawn for user layer    '
    '---------------------------------------------------------------------'
    Public Sub clear_group_outlines()
        Dim oUserLayer As MGCPCB.UserLayer
        Dim oUserLayerGfxs As MGCPCB.UserLayerGfxs
        Dim oUserLayerGfx As MGCPCB.UserLayerGfx

        Dim nCounter As Integer
        Dim nTotalNumberOfItems As Integer

        ' The form is refreshed and the status text set before the long loop, so the user sees the
        ' change before work starts.
        FormRefresher.Run(Me)
        StatusTextSetter.Invoke(StatusLabelProvider.Invoke(Me), ResourceStrings.GetString(6091))
        WaitCursor.Run()

        ' The layer and the graphics selection below are both keyed by the same
        ' MaskEngineLauncher.ScratchText.
        oUserLayer = UserLayerLocator.Invoke(MaskEngineLauncher.ActiveDocument, MaskEngineLauncher.ScratchText)

        'Get user layer selection for cols.
        oUserLayerGfxs = UserLayerGfxsReader.Invoke(MaskEngineLauncher.ActiveDocument, CType(Constants.GetInt32(1584), MGCPCB.EPcbSelectionType), MaskEngineLauncher.ScratchText, Constants.GetInt32(1588) <> 0)

        ProgressBinder.Invoke(ProgressBarProvider.Invoke(Me), Constants.GetInt32(1592))
        ' The total is the divisor for the progress ratio. With zero items the loop body never
        ' runs, so that division is never reached.
        nTotalNumberOfItems = GfxCounter.Invoke(oUserLayerGfxs)
        nCounter = Constants.GetInt32(1596)

        Try
            ' Graphics are released only when the transaction starts; otherwise the method skips
            ' to the final status update.
            If TransactionStarter.Invoke(MaskEngineLauncher.ActiveDocument, CType(Constants.GetInt32(1600), MGCPCB.EPcbDRCMode)) Then
                For Each oUserLayerGfx In oUserLayerGfxs

                    ' Only graphics that carry the property named by this resource string are
                    ' released; all others stay on the layer.
                    If PropertyFinder.Invoke(oUserLayerGfx, ResourceStrings.GetString(5580)) IsNot Nothing Then
                        GfxReleaser.Invoke(oUserLayerGfx)
                    End If

                    ' Progress is counter divided by total, then scaled by a constant; for
                    ' example, item 5 of 20 gives a ratio of 0.25 before scaling.
                    ProgressSetter.Invoke(ProgressBarProvider.Invoke(Me), CInt(PercentConverter.Run(nCounter / nTotalNumberOfItems * Constants.GetDouble(1604))))
                    WaitCursor.Run()
                    nCounter += Constants.GetInt32(1612)

                Next

                TransactionEnder.Invoke(MaskEngineLauncher.ActiveDocument, Constants.GetInt32(1616) <> 0)
            End If

        Catch ex As Exception
            ' Any exception ends the open transaction with its own flag and is not rethrown, so
            ' callers see a normal return.
            TransactionEnder.Invoke(MaskEngineLauncher.ActiveDocument, Constants.GetInt32(1620) <> 0)
        End Try

        ' Progress and status are reset on every path, including the exception path.
        ProgressSetter.Invoke(ProgressBarProvider.Invoke(Me), Constants.GetInt32(1624))
        StatusTextSetter.Invoke(StatusLabelProvider.Invoke(Me), ResourceStrings.GetString(6174))
        WaitCursor.Run()

    End Sub

    Private Sub OnLoadSettingsClick(ByVal sender As System.Object, ByVal e As System.EventArgs)
        OnLoadSettingsAltHandler.Run(Me)
    End Sub

    Private Sub OnSaveSettingsClick(ByVal sender As System.Object, ByVal e As System.EventArgs)
        OnRefreshViewHandler.Run(Me)
    End Sub

    Private Sub OnResetLayoutClick(ByVal sender As System.Object, ByVal e As System.EventArgs)
        OnClearSelectionHandler.Run(Me)
    End Sub

    Private Sub OnRefreshViewClick(ByVal sender As System.Object, ByVal e As System.EventArgs)
        OnRefreshViewAltHandler.Run(Me)
    End Sub

    Private Sub OnKeepOnTopChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)
        ' TopMost follows the checkbox, with each branch passing its own constant flag.
        If CheckedReader.Invoke(KeepOnTopBox.Invoke(Me)) Then
            TopMostSetter.Run(Me, Constants.GetInt32(1628) <> 0)
        Else
            TopMostSetter.Run(Me, Constants.GetInt32(1632) <> 0)
        End If
    End Sub

    Private Sub OnClearSelectionClick(ByVal sender As System.Object, ByVal e As System.EventArgs)
        OnLoadSettingsHandler.Run(Me)
    End Sub

    Private Sub OnExportClick(ByVal sender As System.Object, ByVal e As System.EventArgs)
        OnSaveSettingsHandler.Run(Me)
    End Sub

    Private Sub OnImportClick(ByVal sender As System.Object, ByVal e As System.EventArgs)
        OnResetLayoutHandler.Run(Me)
    End Sub

    Private Sub OnUndoClick(ByVal sender As System.Object, ByVal e As System.EventArgs)
        OnUndoHandler.Run(Me)
    End Sub

    Private Sub SaveUserStateOnClosing(ByVal sender As System.Object, ByVal e As System.Windows.Forms.FormClosingEventArgs)
        ' On closing, the shared launcher fields are overwritten from the held values.
        MaskEngineLauncher.MaskEngineInstance = MaskEngineHolder.Value
        MaskEngineLauncher.ActiveDocument = DefaultLayerSource.Value
        MaskEngineLauncher.CadApplication = DefaultOptionSource.Value
    End Sub

End Class
End Namespace 'groups
