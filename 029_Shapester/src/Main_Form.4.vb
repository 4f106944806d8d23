' Belongs to the main form and covers four jobs: painting dark red divider lines, ending the
' application, checking the license, and setting tooltips. The divider lines are placed from the
' current bounds of several controls, so they move when those controls move. The license check
' reads a key from a text file under the local application data folder. It then validates that key
' with CryptoLicensing against an embedded public key.
Option Explicit On
Imports System.IO
Imports System.Math
Imports System.Environment
Imports LogicNP
Imports Shapester.Automation_Module

Partial Public Class Main_Form
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Each line spans the full form width or runs between control edges. It is drawn every time
    ''' the form repaints.
    ''' </summary>
    Private Sub Main_Form_Paint(sender As Object, e As PaintEventArgs) Handles Me.Paint

        Dim y As Integer
        Dim x As Integer
        Dim p1 As Point
        Dim p2 As Point

        ' The first divider sits 5 pixels below the destination layers box. The vertical line at
        ' x=450 runs from the top of the form down to that divider.
        y = txt_destination_layers.Bottom + 5
        p1 = New Point(450, 0)
        p2 = New Point(450, y)
        e.Graphics.DrawLine(Pens.DarkRed, p1, p2)
        p1 = New Point(0, y)
        p2 = New Point(Me.Width, y)
        e.Graphics.DrawLine(Pens.DarkRed, p1, p2)

        ' A vertical line at the right edge of panel_hug_pads runs from 5 pixels below rb_round to
        ' 5 pixels below the panel.
        y = rb_round.Bottom + 5
        x = panel_hug_pads.Right
        p1 = New Point(x, y)
        p2 = New Point(x, panel_hug_pads.Bottom + 5)
        e.Graphics.DrawLine(Pens.DarkRed, p1, p2)
        p1 = New Point(0, y)
        p2 = New Point(Me.Width, y)
        e.Graphics.DrawLine(Pens.DarkRed, p1, p2)

        ' This divider uses a fixed y of 695 and does not follow any control.
        y = 695
        p1 = New Point(0, y)
        p2 = New Point(Me.Width, y)
        e.Graphics.DrawLine(Pens.DarkRed, p1, p2)

        y = panel_hug_pads.Bottom + 5
        p1 = New Point(0, y)
        p2 = New Point(Me.Width, y)
        e.Graphics.DrawLine(Pens.DarkRed, p1, p2)


    End Sub

    Public Sub doc_onclosing()
        ' Clears the form-level proceed flag before asking the application to exit.
        proceed = False
        Application.Exit()
    End Sub

    ''' <summary>
    ''' Returns True only when a key is found, its status is Valid and feature 1 is present. Every
    ''' failure path shows a message and returns False.
    ''' </summary>
    Public Function get_license() As Boolean
        Dim pubkey As String
        Dim licenseinfo As String
        Dim path, impliedfile As String
        Dim list1 As ArrayList
        Dim i As Integer
        Dim strArray() As String
        Dim license As LogicNP.CryptoLicensing.CryptoLicense


        pubkey = "AAAGgAGpQmWsnYrl1+L2OASEIe60SklbC743p3zYHCGngN9SVVrUg9QULULwv8ckU1GmND4xDjwoHZovMqukwd25C7E3JNRWbtMfDx5N7UPB0CM9Wgg6GS9zXCTdmB3DrSh7YSQV2ObKIz2h2mCeHIq0Don8YoiNdq0qwTC79Wd5p0PLoTiuFP5NZuewu+Dm6/gv+NuuapidsFxB8sQk0CTUpoaCleCooISSk4fpILQTiPVh0eHMrNWhZix+vfKmgn8qNQB3ON1y8IPOoHyIuIH9UxyCRK5u7cZD/+hELr21ptxv0A67zrhe30EZBXlH8MOVxAPviUBDQq4//SLW/88CFZjBB6AEBIKZaOxS4HZ1FIb1sJKB4w+MSeDsVJnrsqrw3qVAnERrW/uMF+3BnF1F8PFm3FOk91EatbCvSg6KzI5u8FuJQJwVa0g+NH44OMtk4gaoQvjyJ+B8/Co+xKG6HWT6EKazFgjH1eHVDkiSvcagnk41r4Tnnq/vdCGenvAheG0DAAEAAQ=="
        licenseinfo = ""

        'get license key from file
        path = GetFolderPath(System.Environment.SpecialFolder.LocalApplicationData) + "\ObroRix"
        If System.IO.Directory.Exists(path) Then
            'read file and parse license key
            impliedfile = path + "\Obrorix_License.txt"
            If System.IO.File.Exists(impliedfile) Then
                list1 = New ArrayList
                list1 = read_file(impliedfile)
                For i = 0 To list1.Count - 1
                    Debug.Print(list1(i))
                    ' Only lines that begin with lic_code followed by a tab are used, and the text
                    ' after that tab becomes the key. For example, lic_code<TAB>ABC gives ABC. A
                    ' later matching line replaces an earlier one.
                    If InStr(list1(i), "lic_code" & vbTab) = 1 Then
                        strArray = Split(list1(i), vbTab)
                        licenseinfo = strArray(1)
                    End If
                Next
            End If
        End If
        ' An empty key covers three cases: a missing folder, a missing file, or no matching line.
        If (licenseinfo = "") Then
            MsgBox("No license code has been applied.  Please use the ObroRix Licensing tool to apply your license code.")
            get_license = False
            Exit Function
        End If

        'validate the key
        license = New LogicNP.CryptoLicensing.CryptoLicense(licenseinfo, pubkey)


        ' A Valid status falls through to the feature check. Expired gets its own message, and any
        ' other status gets a generic failure message.
        If license.Status = LogicNP.CryptoLicensing.LicenseStatus.Valid Then
        ElseIf license.Status = LogicNP.CryptoLicensing.LicenseStatus.Expired Then
            MessageBox.Show(Me, "Your license has expired.", "Licensing Error:", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            license = Nothing
            Return False
        Else
            MessageBox.Show(Me, "License validation failed.", "Licensing Error:", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            license = Nothing
            Return False
        End If

        If license.IsFeaturePresentEx(1) Then
        Else
            MessageBox.Show(Me, "Your license does not include this feature.", "Licensing Error:", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            license = Nothing
            Return False
        End If


        get_license = True
    End Function
    Public Sub setup_tooltips()
        Dim s As String

        ' The same range examples are attached to both the text box and its label, so hovering
        ' either one shows them.
        s = "Destination layer range examples:" & vbCrLf & _
              vbCrLf & _
        "1,2, 4, 7-9, 11, T  (this would be rejected for the T)" & vbCrLf & _
         "2-6, 9 -   11,,, 12-    14 (this would be accepted and give you 2, 3, 4, 5, 6, 9, 10, 11, 12, 13, 14" & vbCrLf & _
         "14-16, 1 7 2, 9 --- 12  (this would be accepted, and give 1, 2, 7, 9, 10, 11, 12, 14, 15, 16"
        ToolTip1.SetToolTip(txt_destination_layers, s)
        ToolTip1.SetToolTip(lbl_destination_layers, s)

    End Sub

End Class
