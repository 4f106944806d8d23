' The eight click handlers of Main_Form.7.vb hand on to these. Neither their names nor their callers
' say which job each runs, so the handlers stay unjoined and each raises a plain error; the buttons run
' their jobs through the cmd_*_Click handlers of Main_Form.Jobs.vb.
Imports groups

Namespace App.Resources
    Module OnLoadSettingsAltHandler
        Public Sub Run(ByVal form As Main_Form)
            Throw New NotSupportedException("OnLoadSettingsAltHandler: the job it runs is not named.")
        End Sub
    End Module
    Module OnRefreshViewHandler
        Public Sub Run(ByVal form As Main_Form)
            Throw New NotSupportedException("OnRefreshViewHandler: the job it runs is not named.")
        End Sub
    End Module
    Module OnClearSelectionHandler
        Public Sub Run(ByVal form As Main_Form)
            Throw New NotSupportedException("OnClearSelectionHandler: the job it runs is not named.")
        End Sub
    End Module
    Module OnRefreshViewAltHandler
        Public Sub Run(ByVal form As Main_Form)
            Throw New NotSupportedException("OnRefreshViewAltHandler: the job it runs is not named.")
        End Sub
    End Module
    Module OnLoadSettingsHandler
        Public Sub Run(ByVal form As Main_Form)
            Throw New NotSupportedException("OnLoadSettingsHandler: the job it runs is not named.")
        End Sub
    End Module
    Module OnSaveSettingsHandler
        Public Sub Run(ByVal form As Main_Form)
            Throw New NotSupportedException("OnSaveSettingsHandler: the job it runs is not named.")
        End Sub
    End Module
    Module OnResetLayoutHandler
        Public Sub Run(ByVal form As Main_Form)
            Throw New NotSupportedException("OnResetLayoutHandler: the job it runs is not named.")
        End Sub
    End Module
    Module OnUndoHandler
        Public Sub Run(ByVal form As Main_Form)
            Throw New NotSupportedException("OnUndoHandler: the job it runs is not named.")
        End Sub
    End Module
End Namespace
