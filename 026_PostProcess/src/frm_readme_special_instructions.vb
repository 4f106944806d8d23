''' <Description>
''' Creates a form to take input to go into the Fab Package Directory Readme.txt file.
''' </Description>
Public Class frm_readme_special_instructions
    ''' <Description>
    ''' Initializes the entire form.
    ''' </Description>
    Public Sub New()

        ' This call is required by the Windows Form Designer.
        InitializeComponent()


    End Sub
    ''' <Description>
    ''' Event handler for when the "Create Readme" button is clicked.
    ''' Takes the entered text input from the form and saves it to file.
    '''
    ''' Then spins off another thread to complete the actual work of 
    ''' creating the Fab Readme package directory file.
    ''' </Description>
    Public Sub Cmd_create_readmeClick(sender As Object, e As EventArgs)
        ' The notes are saved before the background work begins.
        save_file(txt_notes.Text, "", readme_special_instructions_path)
        Dim tmp_thread As New System.Threading.Thread(AddressOf create_readme_2)
        ' A background thread is stopped once the application's foreground threads end, so the
        ' readme may be left unfinished.
        tmp_thread.IsBackground = True
        tmp_thread.Start()
        Me.Close()
    End Sub
End Class
