<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmAdjustBin
    Inherits System.Windows.Forms.Form

    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        MyBase.Dispose(disposing)
    End Sub
    Friend WithEvents txtBin As System.Windows.Forms.TextBox
    Friend WithEvents Timer1 As System.Windows.Forms.Timer
    Friend WithEvents txtFind As System.Windows.Forms.TextBox
    Friend WithEvents imgBack As System.Windows.Forms.PictureBox
    Friend WithEvents imgForward As System.Windows.Forms.PictureBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents imgHome As System.Windows.Forms.PictureBox
    Friend WithEvents imgFind As System.Windows.Forms.PictureBox
    Friend WithEvents lblBin As System.Windows.Forms.TextBox

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmAdjustBin))
        Me.txtBin = New System.Windows.Forms.TextBox
        Me.txtFind = New System.Windows.Forms.TextBox
        Me.imgBack = New System.Windows.Forms.PictureBox
        Me.imgHome = New System.Windows.Forms.PictureBox
        Me.imgForward = New System.Windows.Forms.PictureBox
        Me.Label1 = New System.Windows.Forms.Label
        Me.imgFind = New System.Windows.Forms.PictureBox
        Me.lblBin = New System.Windows.Forms.TextBox
        Me.Timer1 = New System.Windows.Forms.Timer
        Me.SuspendLayout()
        '
        'txtBin
        '
        Me.txtBin.Font = New System.Drawing.Font("Arial", 14.25!, System.Drawing.FontStyle.Bold)
        Me.txtBin.Location = New System.Drawing.Point(76, 36)
        Me.txtBin.Name = "txtBin"
        Me.txtBin.Size = New System.Drawing.Size(102, 28)
        Me.txtBin.TabIndex = 7
        '
        'txtFind
        '
        Me.txtFind.Font = New System.Drawing.Font("Arial", 14.25!, System.Drawing.FontStyle.Bold)
        Me.txtFind.Location = New System.Drawing.Point(24, 168)
        Me.txtFind.Name = "txtFind"
        Me.txtFind.Size = New System.Drawing.Size(140, 28)
        Me.txtFind.TabIndex = 6
        '
        'imgBack
        '
        Me.imgBack.Image = CType(resources.GetObject("imgBack.Image"), System.Drawing.Image)
        Me.imgBack.Location = New System.Drawing.Point(28, 236)
        Me.imgBack.Name = "imgBack"
        Me.imgBack.Size = New System.Drawing.Size(42, 42)
        Me.imgBack.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        '
        'imgHome
        '
        Me.imgHome.Image = CType(resources.GetObject("imgHome.Image"), System.Drawing.Image)
        Me.imgHome.Location = New System.Drawing.Point(176, 236)
        Me.imgHome.Name = "imgHome"
        Me.imgHome.Size = New System.Drawing.Size(42, 42)
        Me.imgHome.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        '
        'imgForward
        '
        Me.imgForward.Image = CType(resources.GetObject("imgForward.Image"), System.Drawing.Image)
        Me.imgForward.Location = New System.Drawing.Point(100, 236)
        Me.imgForward.Name = "imgForward"
        Me.imgForward.Size = New System.Drawing.Size(42, 42)
        Me.imgForward.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        '
        'Label1
        '
        Me.Label1.Font = New System.Drawing.Font("Arial", 11.25!, System.Drawing.FontStyle.Regular)
        Me.Label1.Location = New System.Drawing.Point(24, 124)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(200, 36)
        Me.Label1.Text = "Don't know Bin Location? Try Searching by Item Code"
        '
        'imgFind
        '
        Me.imgFind.Image = CType(resources.GetObject("imgFind.Image"), System.Drawing.Image)
        Me.imgFind.Location = New System.Drawing.Point(172, 168)
        Me.imgFind.Name = "imgFind"
        Me.imgFind.Size = New System.Drawing.Size(56, 32)
        Me.imgFind.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        '
        'lblBin
        '
        Me.lblBin.Font = New System.Drawing.Font("Arial", 12.0!, System.Drawing.FontStyle.Bold)
        Me.lblBin.Location = New System.Drawing.Point(28, 36)
        Me.lblBin.Name = "lblBin"
        Me.lblBin.ReadOnly = True
        Me.lblBin.Size = New System.Drawing.Size(44, 25)
        Me.lblBin.TabIndex = 0
        Me.lblBin.Text = "Bin:"
        '
        'frmAdjustBin
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Inherit
        Me.ClientSize = New System.Drawing.Size(240, 296)
        Me.Controls.Add(Me.lblBin)
        Me.Controls.Add(Me.imgFind)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.imgBack)
        Me.Controls.Add(Me.imgHome)
        Me.Controls.Add(Me.imgForward)
        Me.Controls.Add(Me.txtFind)
        Me.Controls.Add(Me.txtBin)
        Me.Name = "frmAdjustBin"
        Me.Text = "Adjustment"
        Me.ResumeLayout(False)

    End Sub

End Class
