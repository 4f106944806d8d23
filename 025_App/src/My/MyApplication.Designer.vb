Option Strict On
Option Explicit On

Imports App.Core

Namespace My
    Partial Friend Class MyApplication

        Public Sub New()
            MyBase.New(CType(IntegerPool.GetValue(0), Global.Microsoft.VisualBasic.ApplicationServices.AuthenticationMode))
            Me.IsSingleInstance = IntegerPool.GetValue(4) <> 0
            Me.EnableVisualStyles = IntegerPool.GetValue(8) <> 0
            Me.SaveMySettingsOnExit = IntegerPool.GetValue(12) <> 0
            Me.ShutdownStyle = CType(IntegerPool.GetValue(16), Global.Microsoft.VisualBasic.ApplicationServices.ShutdownMode)
        End Sub

        Protected Overrides Sub OnCreateMainForm()
            Me.MainForm = My.Forms.Main_Form
        End Sub
    End Class
End Namespace
