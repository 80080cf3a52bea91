<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmLogin
    Inherits System.Windows.Forms.Form

    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        MyBase.Dispose(disposing)
    End Sub
    Friend WithEvents lblEmp As System.Windows.Forms.Label
    Friend WithEvents txtEmp As System.Windows.Forms.TextBox
    Friend WithEvents imgForward As System.Windows.Forms.PictureBox

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmLogin))
        Me.lblEmp = New System.Windows.Forms.Label
        Me.txtEmp = New System.Windows.Forms.TextBox
        Me.imgForward = New System.Windows.Forms.PictureBox
        Me.SuspendLayout()
        '
        'lblEmp
        '
        Me.lblEmp.Font = New System.Drawing.Font("Arial", 12.0!, System.Drawing.FontStyle.Bold)
        Me.lblEmp.Location = New System.Drawing.Point(28, 40)
        Me.lblEmp.Name = "lblEmp"
        Me.lblEmp.Size = New System.Drawing.Size(160, 20)
        Me.lblEmp.Text = "Employee #:"
        '
        'txtEmp
        '
        Me.txtEmp.Font = New System.Drawing.Font("Arial", 14.25!, System.Drawing.FontStyle.Bold)
        Me.txtEmp.Location = New System.Drawing.Point(28, 64)
        Me.txtEmp.Name = "txtEmp"
        Me.txtEmp.Size = New System.Drawing.Size(160, 28)
        Me.txtEmp.TabIndex = 0
        '
        'imgForward
        '
        Me.imgForward.Image = CType(resources.GetObject("imgForward.Image"), System.Drawing.Image)
        Me.imgForward.Location = New System.Drawing.Point(100, 236)
        Me.imgForward.Name = "imgForward"
        Me.imgForward.Size = New System.Drawing.Size(42, 42)
        Me.imgForward.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        '
        'frmLogin
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Inherit
        Me.ClientSize = New System.Drawing.Size(240, 296)
        Me.Controls.Add(Me.imgForward)
        Me.Controls.Add(Me.txtEmp)
        Me.Controls.Add(Me.lblEmp)
        Me.Name = "frmLogin"
        Me.Text = "Login"
        Me.ResumeLayout(False)

    End Sub

End Class
