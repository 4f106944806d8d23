Imports System
Imports System.Data.SqlClient
Imports ViewDraw
Imports Word = Microsoft.Office.Interop.Word
Imports PadstackEditorLib

Partial Class post_process_main
	Inherits System.Windows.Forms.Form

End Class
