<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmShell
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmShell))
        Me.picSmallLogo = New System.Windows.Forms.PictureBox()
        Me.btnRestart = New System.Windows.Forms.Button()
        Me.btnExit = New System.Windows.Forms.Button()
        Me.lblClock = New System.Windows.Forms.Label()
        Me.picX = New System.Windows.Forms.PictureBox()
        Me.ContextMenuStrip1 = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.mnuTop = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuBottom = New System.Windows.Forms.ToolStripMenuItem()
        Me.btnAdmin = New System.Windows.Forms.Button()
        Me.btnBP = New System.Windows.Forms.Button()
        Me.lblMsg = New System.Windows.Forms.Label()
        CType(Me.picSmallLogo, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.picX, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.ContextMenuStrip1.SuspendLayout()
        Me.SuspendLayout()
        '
        'picSmallLogo
        '
        Me.picSmallLogo.BackColor = System.Drawing.Color.Transparent
        Me.picSmallLogo.BackgroundImage = CType(resources.GetObject("picSmallLogo.BackgroundImage"), System.Drawing.Image)
        Me.picSmallLogo.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.picSmallLogo.InitialImage = Nothing
        Me.picSmallLogo.Location = New System.Drawing.Point(9, 12)
        Me.picSmallLogo.Name = "picSmallLogo"
        Me.picSmallLogo.Size = New System.Drawing.Size(100, 39)
        Me.picSmallLogo.TabIndex = 255
        Me.picSmallLogo.TabStop = False
        '
        'btnRestart
        '
        Me.btnRestart.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnRestart.BackColor = System.Drawing.Color.White
        Me.btnRestart.FlatAppearance.BorderSize = 0
        Me.btnRestart.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnRestart.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnRestart.ForeColor = System.Drawing.Color.Black
        Me.btnRestart.ImageKey = "(none)"
        Me.btnRestart.Location = New System.Drawing.Point(0, 0)
        Me.btnRestart.Margin = New System.Windows.Forms.Padding(4)
        Me.btnRestart.Name = "btnRestart"
        Me.btnRestart.Size = New System.Drawing.Size(100, 48)
        Me.btnRestart.TabIndex = 246
        Me.btnRestart.Tag = "TL_Restart2"
        Me.btnRestart.Text = "Restart"
        Me.btnRestart.UseVisualStyleBackColor = False
        '
        'btnExit
        '
        Me.btnExit.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnExit.BackColor = System.Drawing.Color.White
        Me.btnExit.FlatAppearance.BorderSize = 0
        Me.btnExit.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnExit.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnExit.ForeColor = System.Drawing.Color.Black
        Me.btnExit.ImageKey = "(none)"
        Me.btnExit.Location = New System.Drawing.Point(0, 0)
        Me.btnExit.Margin = New System.Windows.Forms.Padding(4)
        Me.btnExit.Name = "btnExit"
        Me.btnExit.Size = New System.Drawing.Size(85, 48)
        Me.btnExit.TabIndex = 245
        Me.btnExit.Tag = "TL_Cancel"
        Me.btnExit.Text = "Exit"
        Me.btnExit.UseVisualStyleBackColor = False
        Me.btnExit.Visible = False
        '
        'lblClock
        '
        Me.lblClock.BackColor = System.Drawing.Color.Transparent
        Me.lblClock.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblClock.Font = New System.Drawing.Font("Impact", 15.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblClock.ForeColor = System.Drawing.Color.White
        Me.lblClock.Location = New System.Drawing.Point(150, 16)
        Me.lblClock.Name = "lblClock"
        Me.lblClock.Size = New System.Drawing.Size(85, 23)
        Me.lblClock.TabIndex = 6
        Me.lblClock.Text = "12:34 AM"
        Me.lblClock.UseMnemonic = False
        Me.lblClock.Visible = False
        '
        'picX
        '
        Me.picX.BackColor = System.Drawing.Color.Transparent
        Me.picX.BackgroundImage = CType(resources.GetObject("picX.BackgroundImage"), System.Drawing.Image)
        Me.picX.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.picX.InitialImage = Nothing
        Me.picX.Location = New System.Drawing.Point(126, 18)
        Me.picX.Name = "picX"
        Me.picX.Size = New System.Drawing.Size(26, 26)
        Me.picX.TabIndex = 259
        Me.picX.TabStop = False
        Me.picX.Visible = False
        '
        'ContextMenuStrip1
        '
        Me.ContextMenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuTop, Me.mnuBottom})
        Me.ContextMenuStrip1.Name = "ContextMenuStrip1"
        Me.ContextMenuStrip1.Size = New System.Drawing.Size(172, 48)
        '
        'mnuTop
        '
        Me.mnuTop.Name = "mnuTop"
        Me.mnuTop.Size = New System.Drawing.Size(171, 22)
        Me.mnuTop.Text = "Buttons at top"
        '
        'mnuBottom
        '
        Me.mnuBottom.Checked = True
        Me.mnuBottom.CheckState = System.Windows.Forms.CheckState.Checked
        Me.mnuBottom.Name = "mnuBottom"
        Me.mnuBottom.Size = New System.Drawing.Size(171, 22)
        Me.mnuBottom.Text = "Buttons at bottom"
        '
        'btnAdmin
        '
        Me.btnAdmin.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnAdmin.BackColor = System.Drawing.Color.White
        Me.btnAdmin.FlatAppearance.BorderSize = 0
        Me.btnAdmin.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnAdmin.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnAdmin.ForeColor = System.Drawing.Color.Black
        Me.btnAdmin.ImageKey = "(none)"
        Me.btnAdmin.Location = New System.Drawing.Point(259, 5)
        Me.btnAdmin.Margin = New System.Windows.Forms.Padding(4)
        Me.btnAdmin.Name = "btnAdmin"
        Me.btnAdmin.Size = New System.Drawing.Size(100, 48)
        Me.btnAdmin.TabIndex = 260
        Me.btnAdmin.Tag = "TL_B"
        Me.btnAdmin.Text = "Admin"
        Me.btnAdmin.UseVisualStyleBackColor = False
        '
        'btnBP
        '
        Me.btnBP.BackColor = System.Drawing.Color.White
        Me.btnBP.FlatAppearance.BorderSize = 0
        Me.btnBP.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnBP.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnBP.ForeColor = System.Drawing.Color.Black
        Me.btnBP.ImageKey = "(none)"
        Me.btnBP.Location = New System.Drawing.Point(4, 4)
        Me.btnBP.Margin = New System.Windows.Forms.Padding(4)
        Me.btnBP.Name = "btnBP"
        Me.btnBP.Size = New System.Drawing.Size(107, 48)
        Me.btnBP.TabIndex = 261
        Me.btnBP.Tag = "TL_BPText"
        Me.btnBP.UseVisualStyleBackColor = False
        '
        'lblMsg
        '
        Me.lblMsg.AutoSize = True
        Me.lblMsg.BackColor = System.Drawing.Color.Transparent
        Me.lblMsg.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblMsg.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblMsg.ForeColor = System.Drawing.Color.White
        Me.lblMsg.Location = New System.Drawing.Point(256, 21)
        Me.lblMsg.Name = "lblMsg"
        Me.lblMsg.Size = New System.Drawing.Size(69, 16)
        Me.lblMsg.TabIndex = 262
        Me.lblMsg.Text = "Restarting"
        Me.lblMsg.UseMnemonic = False
        Me.lblMsg.Visible = False
        '
        'frmShell
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.SteelBlue
        Me.ClientSize = New System.Drawing.Size(566, 56)
        Me.ControlBox = False
        Me.Controls.Add(Me.lblMsg)
        Me.Controls.Add(Me.btnAdmin)
        Me.Controls.Add(Me.btnBP)
        Me.Controls.Add(Me.picSmallLogo)
        Me.Controls.Add(Me.btnExit)
        Me.Controls.Add(Me.btnRestart)
        Me.Controls.Add(Me.picX)
        Me.Controls.Add(Me.lblClock)
        Me.DoubleBuffered = True
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmShell"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "SoldeLix Shell"
        CType(Me.picSmallLogo, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.picX, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ContextMenuStrip1.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents picSmallLogo As System.Windows.Forms.PictureBox
    Friend WithEvents btnRestart As System.Windows.Forms.Button
    Friend WithEvents btnExit As System.Windows.Forms.Button
    Friend WithEvents lblClock As System.Windows.Forms.Label
    Friend WithEvents picX As System.Windows.Forms.PictureBox
    Friend WithEvents ContextMenuStrip1 As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents mnuTop As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuBottom As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents btnAdmin As System.Windows.Forms.Button
    Friend WithEvents btnBP As System.Windows.Forms.Button
    Friend WithEvents lblMsg As System.Windows.Forms.Label
End Class
