Imports MGCPCB
Imports System.Threading

''' <summary>
''' Always-on-top display of the active layer. Timer t (Interval 5000) rechecks the document every 5
''' seconds.
''' </summary>
Public Class Main_Form
    Public status_value As String
    Public MoveForm As Boolean
    Public MoveForm_MousePosition As Point

    Public Delegate Sub set_status_value(ByVal str As String)

    Sub Main_FormLoad(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' ----------------------------------------------------------------------------
        ' Subject:  Launches the form
        ' ----------------------------------------------------------------------------
        Me.TopMost = True
        t.Enabled = True
        t.Start()
        ' The timer is started before Load, so validity polling runs from the first load on.
        Load()
    End Sub

    ''' <summary>
    ''' Connects to the running CAD program and follows the active layer of its licensed document.
    ''' </summary>
    Shadows Sub Load()
        get_ver()
        MGCPCB_Connect()
        If doc IsNot Nothing Then AddHandler doc.OnActiveLayerChange, AddressOf doc_onactivelayerchange
    End Sub

    ''' <summary>
    ''' Invoke runs set_status on the thread that owns the label, so the label is only written from
    ''' the UI thread whichever thread raises the layer change.
    ''' </summary>
    Function doc_onactivelayerchange(ByVal Layer As Long) As Boolean
        ' ----------------------------------------------------------------------------
        ' Subject:  Executes when an active layer change is detected 
        ' ----------------------------------------------------------------------------
        ' Check if doc is not valid and reload if necessary
        If doc.IsValid = False Then
            ' Reload if necessary
            Load()
        End If
        ' Layer is converted to text implicitly, so layer 3 shows as "3".
        Me.status_value = Layer
        Me.lbl_layer.Invoke(New set_status_value(AddressOf set_status), New Object() {status_value})
    End Function

    Sub set_status(ByVal str As String)
        ' ----------------------------------------------------------------------------
        ' Subject:  Sets the label value for active layer
        ' ----------------------------------------------------------------------------
        Me.lbl_layer.Text = str
        ' DoEvents handles pending messages so the new text paints before control returns to the
        ' caller.
        System.Windows.Forms.Application.DoEvents()
    End Sub

    Sub MoveForm_MouseDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Me.MouseDown
        ' ----------------------------------------------------------------------------
        ' Subject:  Moves the form if needed
        ' ----------------------------------------------------------------------------
        If (e.Button = Windows.Forms.MouseButtons.Left) Then
            ' Only the left button starts a drag, and MouseUp ends it only on the left button.
            MoveForm = True
            Me.Cursor = Cursors.NoMove2D
            ' The grab point is kept in client coordinates.
            MoveForm_MousePosition = e.Location
        End If
    End Sub
    Public Sub MoveForm_MouseMove(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Me.MouseMove
        ' ----------------------------------------------------------------------------
        ' Subject:  Moves the form
        ' ----------------------------------------------------------------------------
        If (MoveForm) Then
            ' Grabbed at (10,5) with the mouse now at (15,8), the form shifts by (5,3). Since the
            ' form follows the cursor, the offset stays measured from the same grab point.
            Me.Location = Me.Location + (e.Location - MoveForm_MousePosition)
        End If
    End Sub

    Sub MoveForm_MouseUp(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Me.MouseUp
        ' ----------------------------------------------------------------------------
        ' Subject:  Moves the form complete, reset movement 
        ' ----------------------------------------------------------------------------
        If (e.Button = Windows.Forms.MouseButtons.Left) Then
            MoveForm = False
            Me.Cursor = Cursors.Default
        End If
    End Sub

    ''' <summary>
    ''' If doc is Nothing or the session has gone, reading IsValid throws. The Catch then reloads, and
    ''' a failed reload is ignored so the timer keeps running and the next tick tries again. A document
    ''' dropped by a refused licence is not retried, so the licence message is not repeated.
    ''' </summary>
    Private Sub t_Tick(sender As System.Object, e As System.EventArgs) Handles t.Tick
        ' ----------------------------------------------------------------------------
        ' Subject:  Checks after specific amount of time whether the document was
        '           is still running and reloads if necessary 
        ' ----------------------------------------------------------------------------
        Try
            ' Check if doc is not valid and reload if necessary
            If doc.IsValid = False Then
                ' Reload if necessary
                Load()
            End If
        Catch ex As Exception
            If app Is Nothing Or doc IsNot Nothing Then
                Try
                    Load()
                Catch
                End Try
            End If
        End Try
    End Sub

    ''' <summary>
    ''' The timer stops first so no tick runs against references that are being cleared.
    ''' </summary>
    Private Sub Main_Form_FormClosing(sender As System.Object, e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        ' ----------------------------------------------------------------------------
        ' Subject:  Disconnects from PCB on form close and terminates the timer 
        ' ----------------------------------------------------------------------------
        t.Stop()
        MGCPCB_Disconnect()
    End Sub

    ''' <summary>
    ''' With ControlBox off there is no close button, so double-click is the close gesture. It still
    ''' passes through FormClosing and disconnects.
    ''' </summary>
    Private Sub Main_Form_MouseDoubleClick(sender As Object, e As System.Windows.Forms.MouseEventArgs) Handles MyBase.MouseDoubleClick
        ' ----------------------------------------------------------------------------
        ' Subject:  Closes the form on double-click
        ' ----------------------------------------------------------------------------
        Me.Close()
    End Sub
End Class
