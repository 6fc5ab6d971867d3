<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmSplash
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmSplash))
        Me.lblUpdating = New System.Windows.Forms.Label()
        Me.picSpin = New System.Windows.Forms.PictureBox()
        Me.bwDownload = New System.ComponentModel.BackgroundWorker()
        Me.lblMsg = New System.Windows.Forms.Label()
        CType(Me.picSpin, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'lblUpdating
        '
        Me.lblUpdating.AutoSize = True
        Me.lblUpdating.BackColor = System.Drawing.Color.Transparent
        Me.lblUpdating.ForeColor = System.Drawing.Color.White
        Me.lblUpdating.Location = New System.Drawing.Point(598, 192)
        Me.lblUpdating.Name = "lblUpdating"
        Me.lblUpdating.Size = New System.Drawing.Size(54, 13)
        Me.lblUpdating.TabIndex = 0
        Me.lblUpdating.Text = "Loading..."
        '
        'picSpin
        '
        Me.picSpin.BackColor = System.Drawing.Color.Transparent
        Me.picSpin.Image = CType(resources.GetObject("picSpin.Image"), System.Drawing.Image)
        Me.picSpin.Location = New System.Drawing.Point(581, 190)
        Me.picSpin.Name = "picSpin"
        Me.picSpin.Size = New System.Drawing.Size(16, 16)
        Me.picSpin.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.picSpin.TabIndex = 1
        Me.picSpin.TabStop = False
        '
        'bwDownload
        '
        Me.bwDownload.WorkerReportsProgress = True
        Me.bwDownload.WorkerSupportsCancellation = True
        '
        'lblMsg
        '
        Me.lblMsg.BackColor = System.Drawing.Color.Transparent
        Me.lblMsg.ForeColor = System.Drawing.Color.White
        Me.lblMsg.Location = New System.Drawing.Point(163, 160)
        Me.lblMsg.Name = "lblMsg"
        Me.lblMsg.Size = New System.Drawing.Size(293, 50)
        Me.lblMsg.TabIndex = 2
        Me.lblMsg.Visible = False
        '
        'frmSplash
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.Black
        Me.BackgroundImage = CType(resources.GetObject("$this.BackgroundImage"), System.Drawing.Image)
        Me.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Center
        Me.ClientSize = New System.Drawing.Size(680, 250)
        Me.Controls.Add(Me.picSpin)
        Me.Controls.Add(Me.lblUpdating)
        Me.Controls.Add(Me.lblMsg)
        Me.DoubleBuffered = True
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.Name = "frmSplash"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Form1"
        CType(Me.picSpin, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents lblUpdating As System.Windows.Forms.Label
    Friend WithEvents picSpin As System.Windows.Forms.PictureBox
    Friend WithEvents bwDownload As System.ComponentModel.BackgroundWorker
    Friend WithEvents lblMsg As System.Windows.Forms.Label
End Class
