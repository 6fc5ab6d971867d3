' Runs a full-width toolbar that docks to the top or bottom of the primary screen, paints a
' horizontal gradient and starts other programs from its buttons. Once the form is shown, the
' splash dialog opens. Two custom window messages open the splash again or start the admin
' program. The saved Top setting is the shared state: Load and the context menu set the menu
' checks from it and then call SetTop to move the form. Restart shows a message label, closes the
' form and starts a forced reboot.
Imports System.Drawing.Drawing2D
Imports System.Runtime.CompilerServices


Public Class frmShell

    ''' <summary>
    ''' WndProc compares each incoming message number with these two values.
    ''' </summary>
    Private Const RF_RESTARTBPMESSAGE As UInt32 = &H3031  'Restart BP message
    Private Const RF_RESTARTBPAMESSAGE As UInt32 = &H3032  'Restart BPA message

    Protected Overrides Sub WndProc(ByRef Message As System.Windows.Forms.Message)

        ' Errors raised by the launch calls are skipped, so the message still reaches
        ' MyBase.WndProc for normal handling.
        On Error Resume Next

        If Message.Msg = RF_RESTARTBPMESSAGE Then
            LaunchBP()
        ElseIf Message.Msg = RF_RESTARTBPAMESSAGE Then
            LaunchAdminShell()
        End If

        MyBase.WndProc(Message)

    End Sub

    Private Sub SetTop()

        If My.Settings.Top Then
            Me.Top = 0
        Else
            ' The working area leaves out the taskbar.
            Me.Top = Screen.PrimaryScreen.WorkingArea.Height - Me.Height
        End If

    End Sub

    Private Sub frmShell_Load(sender As Object, e As EventArgs) Handles MyBase.Load

        Me.Width = Screen.PrimaryScreen.Bounds.Width   'Force full screen width

        If My.Settings.Top Then  'Set start location for toolbar
            mnuBottom.Checked = False
            mnuTop.Checked = True
        Else
            mnuBottom.Checked = True
            mnuTop.Checked = False
        End If

        SetTop()

    End Sub

    Private Sub frmShell_Shown(sender As Object, e As EventArgs) Handles MyBase.Shown

        LaunchBP()

    End Sub

    Private Sub LaunchBP()

        Dim frmSplash = New frmSplash
        ' ShowDialog is modal, so this call returns only after the splash closes.
        frmSplash.ShowDialog(Me)

    End Sub

    Private Sub LaunchAdminShell()

        'Checks if Admin is running and open it if not
        If Not AdminRunning() Then
            Dim BPAPath = Environment.GetFolderPath(Environment.SpecialFolder.ProgramFilesX86) & "\SoldeLix Admin\BPShell Admin.exe"
            If IO.File.Exists(BPAPath) Then
                Process.Start(BPAPath)
            End If
        End If

    End Sub

    Private Sub frmShell_Resize(sender As Object, e As EventArgs) Handles Me.Resize

        On Error Resume Next

        ' Keeps Restart 4 pixels from the right edge.
        btnRestart.Left = Me.Width - (btnRestart.Width + 4)
        btnAdmin.Left = btnBP.Left + btnBP.Width + 6

        btnRestart.Top = 4
        btnAdmin.Top = 4

        ' The label sits 12 pixels left of btnAdmin, which sits 6 pixels right of btnBP. For
        ' example, btnBP at Left 4 and Width 100 puts btnAdmin at 110, and a label 60 wide then
        ' lands at 38.
        lblMsg.Left = btnAdmin.Left - (lblMsg.Width + 12)

    End Sub

    Private Sub btnRestart_Click(sender As Object, e As EventArgs) Handles btnRestart.Click

        Reboot()

    End Sub

    Private Sub Reboot()

        lblMsg.Visible = True
        ' Refresh paints the label at once, because Close and the shutdown command follow without
        ' a return to the message loop.
        lblMsg.Refresh()

        Me.Close()

        ' The arguments ask for a restart that forces programs closed after 2 seconds.
        ' CreateNoWindow takes effect only because UseShellExecute is False.
        Process.Start(New ProcessStartInfo("shutdown", "/r /f /t 2") With {.CreateNoWindow = True, .UseShellExecute = False})

    End Sub

    Public Sub btnMouseDown(sender As Object, e As MouseEventArgs) Handles btnRestart.MouseDown, btnExit.MouseDown, btnAdmin.MouseDown
        btnFlashMouseDown(sender, e)
    End Sub

    Public Sub btnMouseUp(sender As Object, e As MouseEventArgs) Handles btnRestart.MouseUp, btnExit.MouseUp, btnAdmin.MouseUp
        btnFlashMouseUp(sender, e)
    End Sub

    Private Sub btnLeft_Paint(sender As Object, e As PaintEventArgs) Handles btnBP.Paint, btnRestart.Paint, btnExit.Paint, btnAdmin.Paint
        Dim aButton As Control = TryCast(sender, Control)
        If aButton IsNot Nothing Then
            PaintButtonLeft(aButton, e)
        End If
    End Sub

    Private Sub frmShell_Paint(sender As Object, e As PaintEventArgs) Handles Me.Paint

        On Error Resume Next

        Dim rc As Rectangle = Me.ClientRectangle

        Dim lg As New LinearGradientBrush(rc, gColorBrewBlue, gColorSteelBlue, LinearGradientMode.Horizontal)
        e.Graphics.FillRectangle(lg, rc)
        lg.Dispose()

    End Sub

    Private Sub mnuTop_Click(sender As Object, e As EventArgs) Handles mnuTop.Click, mnuBottom.Click

        Dim mnuItem As ToolStripMenuItem = TryCast(sender, ToolStripMenuItem)
        If mnuItem IsNot Nothing Then
            ' Both menu items share this handler, and Name selects the branch. The setting is
            ' changed before SetTop, because SetTop reads it.
            Select Case mnuItem.Name
                Case mnuTop.Name
                    mnuTop.Checked = True
                    mnuBottom.Checked = False
                    My.Settings.Top = True
                    My.Settings.Save()
                    SetTop()
                Case mnuBottom.Name
                    mnuTop.Checked = False
                    mnuBottom.Checked = True
                    My.Settings.Top = False
                    My.Settings.Save()
                    SetTop()
            End Select
        End If

    End Sub

    Private Sub frmShell_MouseUp(sender As Object, e As MouseEventArgs) Handles MyBase.MouseUp
        If e.Button = Windows.Forms.MouseButtons.Right Then
            Dim pt As Point = e.Location
            ' e.Location is relative to the form, and only Y is shifted by the form's Top before
            ' the menu is shown at that screen point.
            pt.Y += Me.Top
            ContextMenuStrip1.Show(pt)
        End If
    End Sub

    Private Sub btnAdmin_Click(sender As Object, e As EventArgs) Handles btnAdmin.Click

        btnAdmin.Refresh()

        LaunchAdminShell()

    End Sub

    Function AdminRunning() As Boolean

        On Error Resume Next

        ' The result stays False unless a process with that name is found.
        AdminRunning = False

        Dim processArr = Process.GetProcessesByName("SoldeLix Admin")
        Dim prc = processArr.FirstOrDefault

        If prc IsNot Nothing Then
            AppActivate(prc.Id)
            ' "~" is the SendKeys code for Enter and goes to the window AppActivate just brought
            ' forward.
            SendKeys.SendWait("~")
            If IO.File.Exists("C:\SoldeLix\BPA\SoldeLix Admin.exe") Then
                Process.Start("C:\SoldeLix\BPA\SoldeLix Admin.exe")
            End If
            AdminRunning = True
        End If

    End Function

    Private Sub btnBP_Click(sender As Object, e As EventArgs) Handles btnBP.Click
        LaunchBP()
    End Sub
End Class
