' Runs the form's startup checks and connects a COM mask engine. On load, a failed
' StartupValidator check goes straight to Sentinel11.Execute. Otherwise settings are loaded and
' the session is initialized, and the LaunchFailed flag is tested after each of these steps.
' ConnectMaskEngine first tries one COM name and then a versioned fallback, and it terminates the
' application if both fail.
Imports App.Resources

Namespace groups
Partial Public Class Main_Form
  Inherits System.Windows.Forms.Form

  Public WithEvents dlg_folder As FolderBrowserDialog
  Public WithEvents dlg_open As OpenFileDialog
  Public WithEvents dlg_save As SaveFileDialog

  Public Sub Main_FormLoad(sender As Object, e As EventArgs)
    If StartupValidator.Validate(Me) Then
      ' LaunchFailed is seeded from a constant before LoadSettings, so the checks below see
      ' whatever LoadSettings and InitializeSession leave in it.
      MaskEngineLauncher.LaunchFailed = Constants.GetValue(636) <> 0
      MaskEngineLauncher.LoadSettings()
      ' While LaunchFailed is still False after loading settings, a message is shown and
      ' Sentinel11 runs, but the handler goes on to InitializeSession.
      If Not MaskEngineLauncher.LaunchFailed Then
        MessageDisplay.Show(ResourceStrings.GetString(1636), CType(Constants.GetValue(640), MsgBoxStyle), ObjectHolder.Value)
        Sentinel11.Execute(Me)
      End If
      MaskEngineLauncher.InitializeSession()
      If Not MaskEngineLauncher.LaunchFailed Then
        MessageDisplay.Show(ResourceStrings.GetString(1782), CType(Constants.GetValue(644), MsgBoxStyle), ObjectHolder.Value)
        Sentinel11.Execute(Me)
        ' A second False check stops the handler here.
        Exit Sub
      End If
    Else
      Sentinel11.Execute(Me)
    End If
  End Sub

  Private Sub ConnectMaskEngine(sender As Object, e As EventArgs)
    StatusTextSetter.SetStatus(StatusLabelProvider.GetTarget(Me), ResourceStrings.GetString(1871))
    WaitCursor.Show()
    Try
      ' The first attempt creates the COM object from an unversioned name and then applies
      ' resolution and the active document's unit.
      MaskEngineLauncher.MaskEngineInstance = MaskEngineConverter.ToMaskEngine(ComObjectFactory.Create(ResourceStrings.GetString(1966), ""))
      ResolutionSetter.Apply(MaskEngineLauncher.MaskEngineInstance, CType(Constants.GetValue(648), MASKENGINEAUTOMATIONCONTROLLERLib.EMaskEngineResolutionUnit))
      UnitSetter.Apply(MaskEngineLauncher.MaskEngineInstance, CType(DocumentUnitReader.GetUnit(MaskEngineLauncher.ActiveDocument), MASKENGINEAUTOMATIONCONTROLLERLib.EMaskEngineUnit))
    Catch ex As Exception
      Try
        ' The fallback appends the formatted ActiveVersion to a different name and repeats the
        ' same two setup steps.
        MaskEngineLauncher.MaskEngineInstance = MaskEngineConverter.ToMaskEngine(ComObjectFactory.Create(ResourceStrings.GetString(2015) & VersionFormatter.Format(MaskEngineLauncher.ActiveVersion), ""))
        ResolutionSetter.Apply(MaskEngineLauncher.MaskEngineInstance, CType(Constants.GetValue(652), MASKENGINEAUTOMATIONCONTROLLERLib.EMaskEngineResolutionUnit))
        UnitSetter.Apply(MaskEngineLauncher.MaskEngineInstance, CType(DocumentUnitReader.GetUnit(MaskEngineLauncher.ActiveDocument), MASKENGINEAUTOMATIONCONTROLLERLib.EMaskEngineUnit))
      Catch ex2 As Exception
        ' The message reports ex, the first attempt's exception, not ex2.
        MaskEngineLauncher.ShowErrorMessage(ExceptionFormatter.GetMessage(ex))
        ApplicationTerminator.Terminate()
      End Try
    End Try
    StatusTextSetter.SetStatus(StatusLabelProvider.GetTarget(Me), ResourceStrings.GetString(2066))
    FormRefresher.Apply(Me)
  End Sub
End Class
End Namespace
