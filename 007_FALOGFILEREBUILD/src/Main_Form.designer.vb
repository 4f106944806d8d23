Partial Class Main_Form
	Inherits System.Windows.Forms.Form
	
	''' <summary>
	''' Designer variable used to keep track of non-visual components.
	''' </summary>
	Private components As System.ComponentModel.IContainer
	
	''' <summary>
	''' Disposes resources used by the form.
	''' </summary>
	''' <param name="disposing">true if managed resources should be disposed; otherwise, false.</param>
	Protected Overrides Sub Dispose(ByVal disposing As Boolean)
		If disposing Then
			If components IsNot Nothing Then
				components.Dispose()
			End If
		End If
		MyBase.Dispose(disposing)
	End Sub
	Private label1 As System.Windows.Forms.Label
	Public dlg_save As System.Windows.Forms.SaveFileDialog
	Public dlg_folder As System.Windows.Forms.FolderBrowserDialog
	Public dlg_open As System.Windows.Forms.OpenFileDialog
	
	''' <summary>
	''' This method is required for Windows Forms designer support.
	''' Do not change the method contents inside the source code editor. The Forms designer might
	''' not be able to load this method if it was changed manually.
	''' </summary>
	Private Sub InitializeComponent()
		Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Main_Form))
		Me.dlg_save = New System.Windows.Forms.SaveFileDialog()
		Me.dlg_open = New System.Windows.Forms.OpenFileDialog()
		Me.dlg_folder = New System.Windows.Forms.FolderBrowserDialog()
		Me.label1 = New System.Windows.Forms.Label()
		Me.SuspendLayout
		'
		'dlg_open
		'
		Me.dlg_open.RestoreDirectory = true
		'
		'label1
		'
		Me.label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 12!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
		Me.label1.Location = New System.Drawing.Point(12, 9)
		Me.label1.Name = "label1"
		Me.label1.Size = New System.Drawing.Size(268, 47)
		Me.label1.TabIndex = 0
		Me.label1.Text = "If this window is open, just close it. "
		Me.label1.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
		'
		'Main_Form
		'
		Me.AutoScaleDimensions = New System.Drawing.SizeF(6!, 13!)
		Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
		Me.ClientSize = New System.Drawing.Size(292, 77)
		Me.Controls.Add(Me.label1)
		Me.Icon = CType(resources.GetObject("$this.Icon"),System.Drawing.Icon)
		Me.KeyPreview = true
		Me.Name = "Main_Form"
		Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
		Me.Text = "FA_LOG_FILE_REBUILD"
		Me.ResumeLayout(false)
	End Sub
End Class
