Imports System


Partial Class post_process_main
    Inherits System.Windows.Forms.Form

End Class
