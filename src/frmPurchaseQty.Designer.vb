<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmPurchaseQty
    Inherits System.Windows.Forms.Form

    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        MyBase.Dispose(disposing)
    End Sub

    Friend WithEvents txtBin As System.Windows.Forms.TextBox
    Friend WithEvents imgBack As System.Windows.Forms.PictureBox
    Friend WithEvents imgHome As System.Windows.Forms.PictureBox
    Friend WithEvents imgForward As System.Windows.Forms.PictureBox
    Friend WithEvents txtPoNo As System.Windows.Forms.TextBox
    Friend WithEvents txtQty As System.Windows.Forms.TextBox
    Friend WithEvents lblPoNo As System.Windows.Forms.TextBox
    Friend WithEvents lblBin As System.Windows.Forms.TextBox
    Friend WithEvents lblQty As System.Windows.Forms.TextBox

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(frmPurchaseBin))
        Me.txtPoNo = New System.Windows.Forms.TextBox
        Me.txtBin = New System.Windows.Forms.TextBox
        Me.txtQty = New System.Windows.Forms.TextBox
        Me.imgBack = New System.Windows.Forms.PictureBox
        Me.imgHome = New System.Windows.Forms.PictureBox
        Me.imgForward = New System.Windows.Forms.PictureBox
        Me.lblPoNo = New System.Windows.Forms.TextBox
        Me.lblBin = New System.Windows.Forms.TextBox
        Me.lblQty = New System.Windows.Forms.TextBox
        '
        'txtPoNo
        '
        Me.txtPoNo.Font = New System.Drawing.Font("Arial", 14.25!, System.Drawing.FontStyle.Bold)
        Me.txtPoNo.Location = New System.Drawing.Point(80, 32)
        Me.txtPoNo.Size = New System.Drawing.Size(108, 29)
        Me.txtPoNo.Text = ""
        '
        'txtBin
        '
        Me.txtBin.Font = New System.Drawing.Font("Arial", 14.25!, System.Drawing.FontStyle.Bold)
        Me.txtBin.Location = New System.Drawing.Point(80, 76)
        Me.txtBin.Size = New System.Drawing.Size(108, 29)
        Me.txtBin.Text = ""
        '
        'txtQty
        '
        Me.txtQty.Font = New System.Drawing.Font("Arial", 14.25!, System.Drawing.FontStyle.Bold)
        Me.txtQty.Location = New System.Drawing.Point(80, 120)
        Me.txtQty.Size = New System.Drawing.Size(108, 29)
        Me.txtQty.Text = ""
        '
        'imgBack
        '
        Me.imgBack.Image = CType(resources.GetObject("imgBack.Image"), System.Drawing.Image)
        Me.imgBack.Location = New System.Drawing.Point(28, 236)
        Me.imgBack.Size = New System.Drawing.Size(42, 42)
        Me.imgBack.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        '
        'imgHome
        '
        Me.imgHome.Image = CType(resources.GetObject("imgHome.Image"), System.Drawing.Image)
        Me.imgHome.Location = New System.Drawing.Point(176, 236)
        Me.imgHome.Size = New System.Drawing.Size(42, 42)
        Me.imgHome.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        '
        'imgForward
        '
        Me.imgForward.Image = CType(resources.GetObject("imgForward.Image"), System.Drawing.Image)
        Me.imgForward.Location = New System.Drawing.Point(100, 236)
        Me.imgForward.Size = New System.Drawing.Size(42, 42)
        Me.imgForward.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        '
        'lblPoNo
        '
        Me.lblPoNo.Font = New System.Drawing.Font("Arial", 12.0!, System.Drawing.FontStyle.Bold)
        Me.lblPoNo.Location = New System.Drawing.Point(20, 32)
        Me.lblPoNo.ReadOnly = True
        Me.lblPoNo.Size = New System.Drawing.Size(56, 26)
        Me.lblPoNo.Text = "PO#:"
        '
        'lblBin
        '
        Me.lblBin.Font = New System.Drawing.Font("Arial", 12.0!, System.Drawing.FontStyle.Bold)
        Me.lblBin.Location = New System.Drawing.Point(20, 76)
        Me.lblBin.ReadOnly = True
        Me.lblBin.Size = New System.Drawing.Size(56, 26)
        Me.lblBin.Text = "Bin:"
        '
        'lblQty
        '
        Me.lblQty.Font = New System.Drawing.Font("Arial", 12.0!, System.Drawing.FontStyle.Bold)
        Me.lblQty.Location = New System.Drawing.Point(20, 120)
        Me.lblQty.ReadOnly = True
        Me.lblQty.Size = New System.Drawing.Size(56, 26)
        Me.lblQty.Text = "Qty:"
        '
        'frmPurchaseQty
        '
        Me.ClientSize = New System.Drawing.Size(240, 296)
        Me.Controls.Add(Me.txtPoNo)
        Me.Controls.Add(Me.lblQty)
        Me.Controls.Add(Me.lblBin)
        Me.Controls.Add(Me.lblPoNo)
        Me.Controls.Add(Me.imgBack)
        Me.Controls.Add(Me.imgHome)
        Me.Controls.Add(Me.imgForward)
        Me.Controls.Add(Me.txtQty)
        Me.Controls.Add(Me.txtBin)
        Me.Text = "Purchase"
    End Sub
End Class
