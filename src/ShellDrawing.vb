Imports System.Drawing
Imports System.Drawing.Drawing2D
Imports System.Windows.Forms

''' <summary>
''' Shared owner-drawn painting for buttons and forms, called from Paint and mouse handlers. A
''' button whose BackColor equals gColorBrewBlue is treated as highlighted, and that is the color
''' btnFlashMouseDown applies, so pressing a button also switches on the white frame.
''' </summary>
Module ShellDrawing
    Public gColorSteelBlue As Color = Color.SteelBlue
    Public gColorBrewBlue As Color = Color.FromArgb(41, 57, 85)
    Public gColorDisabled As Color = Color.FromArgb(226, 226, 226)
    ''' <summary>
    ''' One saved colour pair serves every flashing button: MouseDown stores a button's colours here
    ''' and MouseUp restores them. So a MouseUp must follow the MouseDown of the same button before
    ''' another button's MouseDown overwrites the pair.
    ''' </summary>
    Private moBtnFore As Color = Color.Black
    Private moBtnBack As Color = Color.White
    ''' <summary>
    ''' Paints a Button in full: background, then either a resource image chosen by a Tag starting
    ''' with TL_ or Kbd_ or else centred text, then a white frame when highlighted, and last the
    ''' corner pixels. A RadioButton gets only its Image, and any other control gets just the
    ''' background.
    ''' </summary>
    Public Sub PaintButton(oBtn As Control, e As PaintEventArgs)
        Dim bTopBorder As Boolean = False
        If Not (oBtn Is Nothing) Then
            Dim oButton As System.Windows.Forms.Button = TryCast(oBtn, Button)
            Dim oRadio As System.Windows.Forms.RadioButton = TryCast(oBtn, RadioButton)
            Dim backBrush As SolidBrush = New SolidBrush(oBtn.BackColor)
            e.Graphics.FillRectangle(backBrush, oBtn.ClientRectangle)
            backBrush.Dispose()
            ' The default position centres a 32x32 image, and CInt rounds halves to even: a 75x40
            ' control gives CInt(37.5)=38, so x=22 and y=4.
            Dim x As Integer = CInt(oBtn.Width / 2) - 16
            Dim y As Integer = CInt(oBtn.Height / 2) - 16
            If Not oButton Is Nothing Then
                If oButton.BackColor = gColorBrewBlue Then
                    bTopBorder = True
                End If
                ' Only tags with these prefixes name an image, and the prefix stays part of the
                ' resource name. Any other tag, or no tag, falls through to drawing Text.
                If Not oButton.Tag Is Nothing AndAlso (oButton.Tag.ToString().StartsWith("TL_") = True Or oButton.Tag.ToString().StartsWith("Kbd_") = True) Then
                    Dim pic As Bitmap = GetImg(oButton.Tag.ToString())
                    If Not pic Is Nothing Then
                        ' Recentres on the image's real size: a 24x24 image in an 80x60 button
                        ' lands at (28,18).
                        x = CInt((oBtn.Width / 2) - (pic.Width / 2))
                        y = CInt((oBtn.Height / 2) - (pic.Height / 2))

                        If (oBtn.Enabled = False) Then
                            ' The grayed copy is a new image and is disposed right after drawing.
                            ' The caller owns what GetImg returns, so pic is disposed below as
                            ' well.
                            Dim disabledPic As Image = ToolStripRenderer.CreateDisabledImage(pic)
                            e.Graphics.DrawImageUnscaled(disabledPic, x, y)
                            disabledPic.Dispose()
                        Else
                            e.Graphics.DrawImageUnscaled(pic, x, y)
                        End If

                        pic.Dispose()
                    End If
                Else
                    Dim s As New StringFormat
                    s.Alignment = StringAlignment.Center
                    s.LineAlignment = StringAlignment.Center
                    Dim foreColor As Color = Color.Black
                    If Not oBtn.Enabled Then
                        foreColor = SystemColors.GrayText
                    ElseIf oBtn.Text = "Restart" AndAlso oBtn.Parent.Name = "pnlBanner" Then
                        foreColor = System.Drawing.Color.Maroon
                    End If
                    Dim textBrush As SolidBrush = New SolidBrush(foreColor)
                    e.Graphics.DrawString(oBtn.Text, oBtn.Font, textBrush, oBtn.ClientRectangle, s)
                    textBrush.Dispose()
                End If
                ' The highlight frame is a 3-pixel white pen around the client area with short
                ' diagonals at each corner. A pen is centred on its path, so part of its width
                ' falls outside the control and is clipped.
                If bTopBorder = True Then
                    Dim topPen As Pen = New Pen(Brushes.White, 3)
                    e.Graphics.DrawRectangle(topPen, oButton.ClientRectangle.X, oButton.ClientRectangle.Y, oButton.ClientRectangle.Width - 1, oButton.ClientRectangle.Height - 1)
                    topPen.Dispose()
                    e.Graphics.DrawLine(Pens.White, 0, 0, 2, 2)
                    e.Graphics.DrawLine(Pens.White, oButton.ClientRectangle.Width, 0, oButton.ClientRectangle.Width - 3, 2)
                    e.Graphics.DrawLine(Pens.White, 0, oButton.ClientRectangle.Height, 2, oButton.ClientRectangle.Height - 3)
                    e.Graphics.DrawLine(Pens.White, oButton.ClientRectangle.Width, oButton.ClientRectangle.Height, oButton.ClientRectangle.Width - 3, oButton.ClientRectangle.Height - 3)
                End If

                ' Overdraws an L of corner pixels at each corner in the parent's back colour so
                ' the square corners blend into the parent. It runs last so it covers the frame
                ' and the image, and it expects the button to have a parent.
                Dim borderColor = oButton.Parent.BackColor
                Dim pen As Pen = New Pen(borderColor)
                e.Graphics.DrawLine(pen, 0, 0, 1, 0)
                e.Graphics.DrawLine(pen, 0, 0, 0, 1)
                e.Graphics.DrawLine(pen, oBtn.ClientRectangle.Width - 2, 0, oBtn.ClientRectangle.Width, 0)
                e.Graphics.DrawLine(pen, oBtn.ClientRectangle.Width - 1, 0, oBtn.ClientRectangle.Width - 1, 1)
                e.Graphics.DrawLine(pen, 0, oBtn.ClientRectangle.Height - 2, 0, oBtn.ClientRectangle.Height)
                e.Graphics.DrawLine(pen, 0, oBtn.ClientRectangle.Height - 1, 1, oBtn.ClientRectangle.Height - 1)
                e.Graphics.DrawLine(pen, oBtn.ClientRectangle.Width - 1, oBtn.ClientRectangle.Height - 2, oBtn.ClientRectangle.Width - 1, oBtn.ClientRectangle.Height)
                e.Graphics.DrawLine(pen, oBtn.ClientRectangle.Width - 2, oBtn.ClientRectangle.Height - 1, oBtn.ClientRectangle.Width - 1, oBtn.ClientRectangle.Height - 1)
                pen.Dispose()
            ElseIf Not oRadio Is Nothing Then
                ' Radio buttons draw only their Image, at the default 32x32-centred offset; no
                ' text or check mark is painted here.
                If Not oRadio.Image Is Nothing Then
                    e.Graphics.DrawImageUnscaled(oRadio.Image, x, y)
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Left-aligned variant: the image sits at a fixed left inset and the label follows it. Because
    ''' of On Error Resume Next, a failing step is skipped and painting continues with the next
    ''' statement instead of raising out of the Paint event.
    ''' </summary>
    Public Sub PaintButtonLeft(oBtn As Control, e As PaintEventArgs)
        On Error Resume Next
        If (oBtn Is Nothing) Then Exit Sub
        Dim oButton As System.Windows.Forms.Button = TryCast(oBtn, Button)
        Dim backBrush As SolidBrush = New SolidBrush(oBtn.BackColor)
        e.Graphics.FillRectangle(backBrush, oBtn.ClientRectangle)
        backBrush.Dispose()
        Dim x As Integer = CInt(oBtn.Width / 2) - 16
        Dim y As Integer = CInt(oBtn.Height / 2) - 16
        If Not oButton Is Nothing Then
            Dim bDrawTopBorder As Boolean
            If Not oButton.Tag Is Nothing AndAlso (oButton.Tag.ToString().StartsWith("TL_") = True Or oButton.Tag.ToString().StartsWith("Kbd_") = True) Then
                Dim pic As Bitmap = GetImg(oButton.Tag.ToString())
                If Not pic Is Nothing Then
                    x = CInt((oBtn.Width / 2) - (pic.Width / 2))
                    y = CInt((oBtn.Height / 2) - (pic.Height / 2))
                    ' The horizontal centring is replaced: the image is pinned 5 pixels from the
                    ' left edge (7 for btnBP), while the vertical centring stays.
                    x = 5
                    If oBtn.Name = "btnBP" Then
                        x = 7
                    End If
                    If (oBtn.Enabled = False) Then
                        Dim disabledPic As Image = ToolStripRenderer.CreateDisabledImage(pic)
                        e.Graphics.DrawImageUnscaled(disabledPic, x, y)
                        disabledPic.Dispose()
                    Else
                        e.Graphics.DrawImageUnscaled(pic, x, y)
                    End If

                    pic.Dispose()
                End If
                ' The label is drawn only in the tagged-image branch, even when no image was
                ' found. In that case y keeps its default: height 40 gives y=4 and the text top at
                ' 11.
                If oButton.Text.Length > 0 Then
                    'Draw label
                    Dim s As New StringFormat
                    s.Alignment = StringAlignment.Near
                    s.LineAlignment = StringAlignment.Center
                    Dim foreColor As Color = Color.Black
                    If Not oBtn.Enabled Then
                        foreColor = SystemColors.GrayText
                    ElseIf oBtn.BackColor = gColorBrewBlue Then
                        bDrawTopBorder = True
                        foreColor = Color.White
                    End If
                    Dim textBrush As SolidBrush = New SolidBrush(foreColor)
                    ' The text starts at x=38 (34 for Admin) to clear the image, 7 pixels below
                    ' the image top. A 24-pixel image in a 40-pixel button gives y=8, so the text
                    ' top is at 15.
                    If oButton.Text = "Admin" Then
                        e.Graphics.DrawString(oBtn.Text, oBtn.Font, textBrush, 34, y + 7)
                    Else
                        e.Graphics.DrawString(oBtn.Text, oBtn.Font, textBrush, 38, y + 7)
                    End If
                    textBrush.Dispose()

                End If
            End If
            If bDrawTopBorder = True Then
                Dim topPen As Pen = New Pen(Brushes.White, 3)
                e.Graphics.DrawRectangle(topPen, oButton.ClientRectangle.X, oButton.ClientRectangle.Y, oButton.ClientRectangle.Width - 1, oButton.ClientRectangle.Height - 1)
                topPen.Dispose()
                e.Graphics.DrawLine(Pens.White, 0, 0, 2, 2)
                e.Graphics.DrawLine(Pens.White, oButton.ClientRectangle.Width, 0, oButton.ClientRectangle.Width - 3, 2)
                e.Graphics.DrawLine(Pens.White, 0, oButton.ClientRectangle.Height, 2, oButton.ClientRectangle.Height - 3)
                e.Graphics.DrawLine(Pens.White, oButton.ClientRectangle.Width, oButton.ClientRectangle.Height, oButton.ClientRectangle.Width - 3, oButton.ClientRectangle.Height - 3)
            End If
            Dim borderColor = oButton.Parent.BackColor
            ' btnBP's corners use the highlight blue instead of the parent colour.
            If oButton.Name = "btnBP" Then
                borderColor = gColorBrewBlue
            End If
            Dim pen As Pen = New Pen(borderColor)
            e.Graphics.DrawLine(pen, 0, 0, 1, 0)
            e.Graphics.DrawLine(pen, 0, 0, 0, 1)
            e.Graphics.DrawLine(pen, oBtn.ClientRectangle.Width - 2, 0, oBtn.ClientRectangle.Width, 0)
            e.Graphics.DrawLine(pen, oBtn.ClientRectangle.Width - 1, 0, oBtn.ClientRectangle.Width - 1, 1)
            e.Graphics.DrawLine(pen, 0, oBtn.ClientRectangle.Height - 2, 0, oBtn.ClientRectangle.Height)
            e.Graphics.DrawLine(pen, 0, oBtn.ClientRectangle.Height - 1, 1, oBtn.ClientRectangle.Height - 1)
            e.Graphics.DrawLine(pen, oBtn.ClientRectangle.Width - 1, oBtn.ClientRectangle.Height - 2, oBtn.ClientRectangle.Width - 1, oBtn.ClientRectangle.Height)
            e.Graphics.DrawLine(pen, oBtn.ClientRectangle.Width - 2, oBtn.ClientRectangle.Height - 1, oBtn.ClientRectangle.Width - 1, oBtn.ClientRectangle.Height - 1)
            pen.Dispose()
        End If
    End Sub

    ''' <summary>
    ''' Loads a bitmap by name from BPShell.Resources in the executing assembly. Spaces and hyphens
    ''' become underscores first, so Kbd_Page-Up is looked up as Kbd_Page_Up, and magenta pixels
    ''' turn transparent. It returns Nothing for an empty name, a missing resource or a non-Bitmap,
    ''' and a lookup that throws also leaves Nothing.
    ''' </summary>
    Public Function GetImg(sImg As String) As Bitmap
        On Error Resume Next
        Dim bmpRet As Bitmap = Nothing
        If sImg.Length > 0 Then
            sImg = Replace(sImg, " ", "_")
            sImg = Replace(sImg, "-", "_")
            Dim oResourceManager As System.Resources.ResourceManager
            Dim oAssem As System.Reflection.Assembly
            oAssem = System.Reflection.Assembly.GetExecutingAssembly
            oResourceManager = New System.Resources.ResourceManager("BPShell.Resources", oAssem)
            bmpRet = TryCast(oResourceManager.GetObject(sImg), Bitmap)
            If Not bmpRet Is Nothing Then
                bmpRet.MakeTransparent(Color.Magenta)
            End If
        End If
        Return bmpRet
    End Function

    ''' <summary>
    ''' Gives press feedback by saving the button's colours and switching to white on BrewBlue,
    ''' which PaintButton then draws with its white frame. Refresh repaints at once instead of
    ''' waiting for the queue, and the sender is expected to be a Button.
    ''' </summary>
    Public Sub btnFlashMouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)
        Dim oBtn As Button = sender
        If Not oBtn Is Nothing Then
            moBtnFore = oBtn.ForeColor
            moBtnBack = oBtn.BackColor
            oBtn.ForeColor = Color.White
            oBtn.BackColor = gColorBrewBlue
            oBtn.Refresh()
        End If
    End Sub

    ''' <summary>
    ''' Restores the saved foreground. The background returns to the saved colour only while the
    ''' button is enabled; otherwise it becomes gColorDisabled, which covers a click that disabled
    ''' the button between press and release.
    ''' </summary>
    Public Sub btnFlashMouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)
        Dim oBtn As Button = sender
        If Not oBtn Is Nothing Then
            oBtn.ForeColor = moBtnFore
            If oBtn.Enabled = True Then
                oBtn.BackColor = moBtnBack
            Else
                oBtn.BackColor = gColorDisabled
            End If
            oBtn.Refresh()
        End If
    End Sub
    Public Sub BeepButton()

    End Sub
    ''' <summary>
    ''' Paints 4-pixel white strips along each inner edge of the form's client area. Rectangles that
    ''' reach past the client area are clipped.
    ''' </summary>
    Public Sub DrawBorder(oMe As Form, e As PaintEventArgs)
        e.Graphics.FillRectangle(System.Drawing.Brushes.White, New System.Drawing.Rectangle(0, 0, oMe.ClientRectangle.Width, 4))
        e.Graphics.FillRectangle(System.Drawing.Brushes.White, New System.Drawing.Rectangle(0, 0, 4, oMe.ClientRectangle.Height))
        e.Graphics.FillRectangle(System.Drawing.Brushes.White, New System.Drawing.Rectangle(oMe.ClientRectangle.Width - 4, 0, oMe.ClientRectangle.Width, oMe.ClientRectangle.Height))
        e.Graphics.FillRectangle(System.Drawing.Brushes.White, New System.Drawing.Rectangle(0, oMe.ClientRectangle.Height - 4, oMe.ClientRectangle.Width, oMe.ClientRectangle.Height))
    End Sub

End Module
