Partial Public Class frmOptions
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        MyBase.Dispose(disposing)
    End Sub
    Friend WithEvents txtCrib As System.Windows.Forms.TextBox
    Friend WithEvents Timer1 As System.Windows.Forms.Timer
    Friend WithEvents lblCrib As System.Windows.Forms.Label
    Friend WithEvents imgBack As System.Windows.Forms.PictureBox
    Friend WithEvents imgHome As System.Windows.Forms.PictureBox
    Friend WithEvents imgForward As System.Windows.Forms.PictureBox
    Friend WithEvents imgSave As System.Windows.Forms.PictureBox

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmOptions))
        Me.txtCrib = New System.Windows.Forms.TextBox
        Me.lblCrib = New System.Windows.Forms.Label
        Me.imgBack = New System.Windows.Forms.PictureBox
        Me.imgHome = New System.Windows.Forms.PictureBox
        Me.imgForward = New System.Windows.Forms.PictureBox
        Me.imgSave = New System.Windows.Forms.PictureBox
        Me.Timer1 = New System.Windows.Forms.Timer
        Me.SuspendLayout()
        '
        'txtCrib
        '
        Me.txtCrib.Font = New System.Drawing.Font("Arial", 14.25!, System.Drawing.FontStyle.Bold)
        Me.txtCrib.Location = New System.Drawing.Point(28, 64)
        Me.txtCrib.Name = "txtCrib"
        Me.txtCrib.Size = New System.Drawing.Size(102, 28)
        Me.txtCrib.TabIndex = 5
        '
        'lblCrib
        '
        Me.lblCrib.Font = New System.Drawing.Font("Arial", 12.0!, System.Drawing.FontStyle.Bold)
        Me.lblCrib.Location = New System.Drawing.Point(28, 40)
        Me.lblCrib.Name = "lblCrib"
        Me.lblCrib.Size = New System.Drawing.Size(116, 20)
        Me.lblCrib.Text = "Current Crib:"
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
        'imgSave
        '
        Me.imgSave.Image = CType(resources.GetObject("imgSave.Image"), System.Drawing.Image)
        Me.imgSave.Location = New System.Drawing.Point(136, 64)
        Me.imgSave.Name = "imgSave"
        Me.imgSave.Size = New System.Drawing.Size(52, 30)
        Me.imgSave.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        '
        'frmOptions
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Inherit
        Me.ClientSize = New System.Drawing.Size(240, 296)
        Me.Controls.Add(Me.imgSave)
        Me.Controls.Add(Me.imgBack)
        Me.Controls.Add(Me.imgHome)
        Me.Controls.Add(Me.imgForward)
        Me.Controls.Add(Me.lblCrib)
        Me.Controls.Add(Me.txtCrib)
        Me.Name = "frmOptions"
        Me.Text = "Options"
        Me.ResumeLayout(False)

    End Sub
End Class
