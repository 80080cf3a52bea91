<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmAdjustPrompt
    Inherits System.Windows.Forms.Form

    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        MyBase.Dispose(disposing)
    End Sub
    Friend WithEvents lblBin As System.Windows.Forms.Label
    Friend WithEvents lblBin2 As System.Windows.Forms.Label
    Friend WithEvents lblItem As System.Windows.Forms.Label
    Friend WithEvents lblItem2 As System.Windows.Forms.Label
    Friend WithEvents lblOnHand As System.Windows.Forms.Label
    Friend WithEvents lblOnHand2 As System.Windows.Forms.Label
    Friend WithEvents lblQty As System.Windows.Forms.Label
    Friend WithEvents txtQty As System.Windows.Forms.TextBox
    Friend WithEvents imgHome As System.Windows.Forms.PictureBox
    Friend WithEvents imgForward As System.Windows.Forms.PictureBox

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmAdjustPrompt))
        Me.lblBin = New System.Windows.Forms.Label
        Me.lblBin2 = New System.Windows.Forms.Label
        Me.lblItem = New System.Windows.Forms.Label
        Me.lblItem2 = New System.Windows.Forms.Label
        Me.lblOnHand = New System.Windows.Forms.Label
        Me.lblOnHand2 = New System.Windows.Forms.Label
        Me.lblQty = New System.Windows.Forms.Label
        Me.txtQty = New System.Windows.Forms.TextBox
        Me.imgHome = New System.Windows.Forms.PictureBox
        Me.imgForward = New System.Windows.Forms.PictureBox
        Me.SuspendLayout()
        '
        'lblBin
        '
        Me.lblBin.Font = New System.Drawing.Font("Arial", 12.0!, System.Drawing.FontStyle.Bold)
        Me.lblBin.Location = New System.Drawing.Point(16, 24)
        Me.lblBin.Size = New System.Drawing.Size(93, 22)
        Me.lblBin.Text = "Bin:"
        '
        'lblBin2
        '
        Me.lblBin2.Font = New System.Drawing.Font("Arial", 14.25!, System.Drawing.FontStyle.Bold)
        Me.lblBin2.Location = New System.Drawing.Point(115, 24)
        Me.lblBin2.Size = New System.Drawing.Size(109, 22)
        '
        'lblItem
        '
        Me.lblItem.Font = New System.Drawing.Font("Arial", 12.0!, System.Drawing.FontStyle.Bold)
        Me.lblItem.Location = New System.Drawing.Point(16, 60)
        Me.lblItem.Size = New System.Drawing.Size(93, 22)
        Me.lblItem.Text = "Item:"
        '
        'lblItem2
        '
        Me.lblItem2.Font = New System.Drawing.Font("Arial", 14.25!, System.Drawing.FontStyle.Bold)
        Me.lblItem2.Location = New System.Drawing.Point(115, 60)
        Me.lblItem2.Size = New System.Drawing.Size(109, 22)
        '
        'lblOnHand
        '
        Me.lblOnHand.Font = New System.Drawing.Font("Arial", 12.0!, System.Drawing.FontStyle.Bold)
        Me.lblOnHand.Location = New System.Drawing.Point(16, 96)
        Me.lblOnHand.Size = New System.Drawing.Size(93, 22)
        Me.lblOnHand.Text = "On Hand:"
        '
        'lblOnHand2
        '
        Me.lblOnHand2.Font = New System.Drawing.Font("Arial", 14.25!, System.Drawing.FontStyle.Bold)
        Me.lblOnHand2.Location = New System.Drawing.Point(115, 96)
        Me.lblOnHand2.Size = New System.Drawing.Size(109, 22)
        '
        'lblQty
        '
        Me.lblQty.Font = New System.Drawing.Font("Arial", 12.0!, System.Drawing.FontStyle.Bold)
        Me.lblQty.Location = New System.Drawing.Point(16, 136)
        Me.lblQty.Size = New System.Drawing.Size(93, 22)
        Me.lblQty.Text = "New Qty:"
        '
        'txtQty
        '
        Me.txtQty.Font = New System.Drawing.Font("Arial", 14.25!, System.Drawing.FontStyle.Bold)
        Me.txtQty.Location = New System.Drawing.Point(115, 132)
        Me.txtQty.Name = "txtQty"
        Me.txtQty.Size = New System.Drawing.Size(102, 28)
        Me.txtQty.TabIndex = 0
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
        'frmAdjustPrompt
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Inherit
        Me.ClientSize = New System.Drawing.Size(240, 296)
        Me.Controls.Add(Me.imgHome)
        Me.Controls.Add(Me.imgForward)
        Me.Controls.Add(Me.txtQty)
        Me.Controls.Add(Me.lblQty)
        Me.Controls.Add(Me.lblOnHand2)
        Me.Controls.Add(Me.lblOnHand)
        Me.Controls.Add(Me.lblItem2)
        Me.Controls.Add(Me.lblItem)
        Me.Controls.Add(Me.lblBin2)
        Me.Controls.Add(Me.lblBin)
        Me.Name = "frmAdjustPrompt"
        Me.Text = "Adjust Qty"
        Me.ResumeLayout(False)

    End Sub

End Class
