Partial Class frmPurchaseBin
    Inherits System.Windows.Forms.Form

    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        MyBase.Dispose(disposing)
    End Sub

    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmPurchaseBin))
        Me.txtPoNo = New System.Windows.Forms.TextBox()
        Me.txtBin = New System.Windows.Forms.TextBox()
        Me.imgBack = New System.Windows.Forms.PictureBox()
        Me.imgHome = New System.Windows.Forms.PictureBox()
        Me.imgForward = New System.Windows.Forms.PictureBox()
        Me.lblPoNo = New System.Windows.Forms.TextBox()
        Me.lblBin = New System.Windows.Forms.TextBox()
        Me.lblQty = New System.Windows.Forms.TextBox()
        Me.txtQty = New System.Windows.Forms.TextBox()
        Me.lblLine = New System.Windows.Forms.TextBox()
        Me.imgAdd = New System.Windows.Forms.PictureBox()
        Me.txtLine = New System.Windows.Forms.TextBox()
        Me.TabControl1 = New System.Windows.Forms.TabControl()
        Me.TabPage1 = New System.Windows.Forms.TabPage()
        Me.TabPage2 = New System.Windows.Forms.TabPage()
        Me.btnSelectVend = New System.Windows.Forms.Button()
        Me.lblQty2 = New System.Windows.Forms.TextBox()
        Me.txtQty2 = New System.Windows.Forms.TextBox()
        Me.lblItem = New System.Windows.Forms.TextBox()
        Me.lblVend = New System.Windows.Forms.TextBox()
        Me.TextBox3 = New System.Windows.Forms.TextBox()
        Me.imgAdd2 = New System.Windows.Forms.PictureBox()
        Me.txtPoNo2 = New System.Windows.Forms.TextBox()
        Me.txtItem = New System.Windows.Forms.TextBox()
        Me.txtVend = New System.Windows.Forms.TextBox()
        Me.imgBack2 = New System.Windows.Forms.PictureBox()
        Me.imgForward2 = New System.Windows.Forms.PictureBox()
        Me.imgHome2 = New System.Windows.Forms.PictureBox()
        Me.Timer1 = New System.Windows.Forms.Timer()
        Me.TabControl1.SuspendLayout()
        Me.TabPage1.SuspendLayout()
        Me.TabPage2.SuspendLayout()
        Me.SuspendLayout()
        '
        'txtPoNo
        '
        Me.txtPoNo.Font = New System.Drawing.Font("Arial", 14.25!, System.Drawing.FontStyle.Bold)
        Me.txtPoNo.Location = New System.Drawing.Point(78, 28)
        Me.txtPoNo.Name = "txtPoNo"
        Me.txtPoNo.Size = New System.Drawing.Size(108, 28)
        Me.txtPoNo.TabIndex = 0
        Me.txtPoNo.TabStop = False
        '
        'txtBin
        '
        Me.txtBin.Font = New System.Drawing.Font("Arial", 14.25!, System.Drawing.FontStyle.Bold)
        Me.txtBin.Location = New System.Drawing.Point(78, 108)
        Me.txtBin.Name = "txtBin"
        Me.txtBin.Size = New System.Drawing.Size(108, 28)
        Me.txtBin.TabIndex = 0
        '
        'imgBack
        '
        Me.imgBack.Image = CType(resources.GetObject("imgBack.Image"), System.Drawing.Image)
        Me.imgBack.Location = New System.Drawing.Point(32, 204)
        Me.imgBack.Name = "imgBack"
        Me.imgBack.Size = New System.Drawing.Size(42, 42)
        Me.imgBack.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        '
        'imgHome
        '
        Me.imgHome.Image = CType(resources.GetObject("imgHome.Image"), System.Drawing.Image)
        Me.imgHome.Location = New System.Drawing.Point(176, 204)
        Me.imgHome.Name = "imgHome"
        Me.imgHome.Size = New System.Drawing.Size(42, 42)
        Me.imgHome.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        '
        'imgForward
        '
        Me.imgForward.Image = CType(resources.GetObject("imgForward.Image"), System.Drawing.Image)
        Me.imgForward.Location = New System.Drawing.Point(100, 204)
        Me.imgForward.Name = "imgForward"
        Me.imgForward.Size = New System.Drawing.Size(42, 42)
        Me.imgForward.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        '
        'lblPoNo
        '
        Me.lblPoNo.Font = New System.Drawing.Font("Arial", 12.0!, System.Drawing.FontStyle.Bold)
        Me.lblPoNo.Location = New System.Drawing.Point(18, 28)
        Me.lblPoNo.Name = "lblPoNo"
        Me.lblPoNo.ReadOnly = True
        Me.lblPoNo.Size = New System.Drawing.Size(56, 25)
        Me.lblPoNo.TabIndex = 0
        Me.lblPoNo.TabStop = False
        Me.lblPoNo.Text = "PO#:"
        '
        'lblBin
        '
        Me.lblBin.Font = New System.Drawing.Font("Arial", 12.0!, System.Drawing.FontStyle.Bold)
        Me.lblBin.Location = New System.Drawing.Point(18, 108)
        Me.lblBin.Name = "lblBin"
        Me.lblBin.ReadOnly = True
        Me.lblBin.Size = New System.Drawing.Size(56, 25)
        Me.lblBin.TabIndex = 0
        Me.lblBin.TabStop = False
        Me.lblBin.Text = "Bin:"
        '
        'lblQty
        '
        Me.lblQty.Font = New System.Drawing.Font("Arial", 12.0!, System.Drawing.FontStyle.Bold)
        Me.lblQty.Location = New System.Drawing.Point(18, 148)
        Me.lblQty.Name = "lblQty"
        Me.lblQty.ReadOnly = True
        Me.lblQty.Size = New System.Drawing.Size(56, 25)
        Me.lblQty.TabIndex = 0
        Me.lblQty.TabStop = False
        Me.lblQty.Text = "Qty:"
        '
        'txtQty
        '
        Me.txtQty.AcceptsReturn = True
        Me.txtQty.AcceptsTab = True
        Me.txtQty.Font = New System.Drawing.Font("Arial", 14.25!, System.Drawing.FontStyle.Bold)
        Me.txtQty.Location = New System.Drawing.Point(78, 148)
        Me.txtQty.Name = "txtQty"
        Me.txtQty.Size = New System.Drawing.Size(108, 28)
        Me.txtQty.TabIndex = 1
        Me.txtQty.Text = "0"
        '
        'lblLine
        '
        Me.lblLine.Font = New System.Drawing.Font("Arial", 12.0!, System.Drawing.FontStyle.Bold)
        Me.lblLine.Location = New System.Drawing.Point(18, 68)
        Me.lblLine.Name = "lblLine"
        Me.lblLine.ReadOnly = True
        Me.lblLine.Size = New System.Drawing.Size(56, 25)
        Me.lblLine.TabIndex = 0
        Me.lblLine.TabStop = False
        Me.lblLine.Text = "Line:"
        '
        'imgAdd
        '
        Me.imgAdd.Image = CType(resources.GetObject("imgAdd.Image"), System.Drawing.Image)
        Me.imgAdd.Location = New System.Drawing.Point(194, 32)
        Me.imgAdd.Name = "imgAdd"
        Me.imgAdd.Size = New System.Drawing.Size(24, 24)
        Me.imgAdd.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        '
        'txtLine
        '
        Me.txtLine.Font = New System.Drawing.Font("Arial", 14.25!, System.Drawing.FontStyle.Bold)
        Me.txtLine.Location = New System.Drawing.Point(78, 68)
        Me.txtLine.Name = "txtLine"
        Me.txtLine.ReadOnly = True
        Me.txtLine.Size = New System.Drawing.Size(108, 28)
        Me.txtLine.TabIndex = 0
        Me.txtLine.TabStop = False
        '
        'TabControl1
        '
        Me.TabControl1.Controls.Add(Me.TabPage1)
        Me.TabControl1.Controls.Add(Me.TabPage2)
        Me.TabControl1.Font = New System.Drawing.Font("Arial", 12.0!, System.Drawing.FontStyle.Regular)
        Me.TabControl1.Location = New System.Drawing.Point(0, 0)
        Me.TabControl1.Name = "TabControl1"
        Me.TabControl1.SelectedIndex = 0
        Me.TabControl1.Size = New System.Drawing.Size(240, 293)
        Me.TabControl1.TabIndex = 12
        '
        'TabPage1
        '
        Me.TabPage1.Controls.Add(Me.lblPoNo)
        Me.TabPage1.Controls.Add(Me.txtLine)
        Me.TabPage1.Controls.Add(Me.txtBin)
        Me.TabPage1.Controls.Add(Me.imgAdd)
        Me.TabPage1.Controls.Add(Me.imgForward)
        Me.TabPage1.Controls.Add(Me.lblLine)
        Me.TabPage1.Controls.Add(Me.imgHome)
        Me.TabPage1.Controls.Add(Me.lblQty)
        Me.TabPage1.Controls.Add(Me.imgBack)
        Me.TabPage1.Controls.Add(Me.txtQty)
        Me.TabPage1.Controls.Add(Me.lblBin)
        Me.TabPage1.Controls.Add(Me.txtPoNo)
        Me.TabPage1.Location = New System.Drawing.Point(0, 0)
        Me.TabPage1.Name = "TabPage1"
        Me.TabPage1.Size = New System.Drawing.Size(240, 264)
        Me.TabPage1.Text = "Purchase"
        '
        'TabPage2
        '
        Me.TabPage2.Controls.Add(Me.btnSelectVend)
        Me.TabPage2.Controls.Add(Me.lblQty2)
        Me.TabPage2.Controls.Add(Me.txtQty2)
        Me.TabPage2.Controls.Add(Me.lblItem)
        Me.TabPage2.Controls.Add(Me.lblVend)
        Me.TabPage2.Controls.Add(Me.TextBox3)
        Me.TabPage2.Controls.Add(Me.imgAdd2)
        Me.TabPage2.Controls.Add(Me.txtPoNo2)
        Me.TabPage2.Controls.Add(Me.txtItem)
        Me.TabPage2.Controls.Add(Me.txtVend)
        Me.TabPage2.Controls.Add(Me.imgBack2)
        Me.TabPage2.Controls.Add(Me.imgForward2)
        Me.TabPage2.Controls.Add(Me.imgHome2)
        Me.TabPage2.Location = New System.Drawing.Point(0, 0)
        Me.TabPage2.Name = "TabPage2"
        Me.TabPage2.Size = New System.Drawing.Size(240, 264)
        Me.TabPage2.Text = "Spot Buy"
        '
        'btnSelectVend
        '
        Me.btnSelectVend.Location = New System.Drawing.Point(194, 68)
        Me.btnSelectVend.Name = "btnSelectVend"
        Me.btnSelectVend.Size = New System.Drawing.Size(24, 24)
        Me.btnSelectVend.TabIndex = 1
        Me.btnSelectVend.Text = "..."
        '
        'lblQty2
        '
        Me.lblQty2.Font = New System.Drawing.Font("Arial", 12.0!, System.Drawing.FontStyle.Bold)
        Me.lblQty2.Location = New System.Drawing.Point(18, 148)
        Me.lblQty2.Name = "lblQty2"
        Me.lblQty2.ReadOnly = True
        Me.lblQty2.Size = New System.Drawing.Size(56, 25)
        Me.lblQty2.TabIndex = 0
        Me.lblQty2.TabStop = False
        Me.lblQty2.Text = "Qty:"
        '
        'txtQty2
        '
        Me.txtQty2.AcceptsReturn = True
        Me.txtQty2.AcceptsTab = True
        Me.txtQty2.Font = New System.Drawing.Font("Arial", 14.25!, System.Drawing.FontStyle.Bold)
        Me.txtQty2.Location = New System.Drawing.Point(78, 148)
        Me.txtQty2.Name = "txtQty2"
        Me.txtQty2.Size = New System.Drawing.Size(108, 28)
        Me.txtQty2.TabIndex = 3
        Me.txtQty2.Text = "0"
        '
        'lblItem
        '
        Me.lblItem.Font = New System.Drawing.Font("Arial", 12.0!, System.Drawing.FontStyle.Bold)
        Me.lblItem.Location = New System.Drawing.Point(18, 108)
        Me.lblItem.Name = "lblItem"
        Me.lblItem.ReadOnly = True
        Me.lblItem.Size = New System.Drawing.Size(56, 25)
        Me.lblItem.TabIndex = 0
        Me.lblItem.TabStop = False
        Me.lblItem.Text = "Item:"
        '
        'lblVend
        '
        Me.lblVend.Font = New System.Drawing.Font("Arial", 12.0!, System.Drawing.FontStyle.Bold)
        Me.lblVend.Location = New System.Drawing.Point(18, 68)
        Me.lblVend.Name = "lblVend"
        Me.lblVend.ReadOnly = True
        Me.lblVend.Size = New System.Drawing.Size(56, 25)
        Me.lblVend.TabIndex = 0
        Me.lblVend.TabStop = False
        Me.lblVend.Text = "Vend:"
        '
        'TextBox3
        '
        Me.TextBox3.Font = New System.Drawing.Font("Arial", 12.0!, System.Drawing.FontStyle.Bold)
        Me.TextBox3.Location = New System.Drawing.Point(18, 28)
        Me.TextBox3.Name = "TextBox3"
        Me.TextBox3.ReadOnly = True
        Me.TextBox3.Size = New System.Drawing.Size(56, 25)
        Me.TextBox3.TabIndex = 0
        Me.TextBox3.TabStop = False
        Me.TextBox3.Text = "PO#:"
        '
        'imgAdd2
        '
        Me.imgAdd2.Image = CType(resources.GetObject("imgAdd2.Image"), System.Drawing.Image)
        Me.imgAdd2.Location = New System.Drawing.Point(194, 32)
        Me.imgAdd2.Name = "imgAdd2"
        Me.imgAdd2.Size = New System.Drawing.Size(24, 24)
        Me.imgAdd2.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        '
        'txtPoNo2
        '
        Me.txtPoNo2.Font = New System.Drawing.Font("Arial", 14.25!, System.Drawing.FontStyle.Bold)
        Me.txtPoNo2.Location = New System.Drawing.Point(78, 28)
        Me.txtPoNo2.Name = "txtPoNo2"
        Me.txtPoNo2.Size = New System.Drawing.Size(108, 28)
        Me.txtPoNo2.TabIndex = 9
        '
        'txtItem
        '
        Me.txtItem.AcceptsReturn = True
        Me.txtItem.AcceptsTab = True
        Me.txtItem.Font = New System.Drawing.Font("Arial", 14.25!, System.Drawing.FontStyle.Bold)
        Me.txtItem.Location = New System.Drawing.Point(78, 108)
        Me.txtItem.Name = "txtItem"
        Me.txtItem.Size = New System.Drawing.Size(108, 28)
        Me.txtItem.TabIndex = 2
        '
        'txtVend
        '
        Me.txtVend.AcceptsReturn = True
        Me.txtVend.AcceptsTab = True
        Me.txtVend.Font = New System.Drawing.Font("Arial", 14.25!, System.Drawing.FontStyle.Bold)
        Me.txtVend.Location = New System.Drawing.Point(80, 68)
        Me.txtVend.Name = "txtVend"
        Me.txtVend.Size = New System.Drawing.Size(108, 28)
        Me.txtVend.TabIndex = 0
        '
        'imgBack2
        '
        Me.imgBack2.Image = CType(resources.GetObject("imgBack2.Image"), System.Drawing.Image)
        Me.imgBack2.Location = New System.Drawing.Point(32, 204)
        Me.imgBack2.Name = "imgBack2"
        Me.imgBack2.Size = New System.Drawing.Size(42, 42)
        Me.imgBack2.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        '
        'imgForward2
        '
        Me.imgForward2.Image = CType(resources.GetObject("imgForward2.Image"), System.Drawing.Image)
        Me.imgForward2.Location = New System.Drawing.Point(100, 204)
        Me.imgForward2.Name = "imgForward2"
        Me.imgForward2.Size = New System.Drawing.Size(42, 42)
        Me.imgForward2.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        '
        'imgHome2
        '
        Me.imgHome2.Image = CType(resources.GetObject("imgHome2.Image"), System.Drawing.Image)
        Me.imgHome2.Location = New System.Drawing.Point(176, 204)
        Me.imgHome2.Name = "imgHome2"
        Me.imgHome2.Size = New System.Drawing.Size(42, 42)
        Me.imgHome2.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        '
        'frmPurchaseBin
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Inherit
        Me.ClientSize = New System.Drawing.Size(240, 296)
        Me.Controls.Add(Me.TabControl1)
        Me.Name = "frmPurchaseBin"
        Me.Text = "Purchase"
        Me.TabControl1.ResumeLayout(False)
        Me.TabPage1.ResumeLayout(False)
        Me.TabPage2.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents txtBin As System.Windows.Forms.TextBox
    Friend WithEvents imgBack As System.Windows.Forms.PictureBox
    Friend WithEvents imgHome As System.Windows.Forms.PictureBox
    Friend WithEvents imgForward As System.Windows.Forms.PictureBox
    Friend WithEvents txtPoNo As System.Windows.Forms.TextBox
    Friend WithEvents lblPoNo As System.Windows.Forms.TextBox
    Friend WithEvents lblBin As System.Windows.Forms.TextBox
    Friend WithEvents lblQty As System.Windows.Forms.TextBox
    Friend WithEvents txtQty As System.Windows.Forms.TextBox
    Friend WithEvents lblLine As System.Windows.Forms.TextBox
    Friend WithEvents txtLine As System.Windows.Forms.TextBox
    Friend WithEvents TabControl1 As System.Windows.Forms.TabControl
    Friend WithEvents TabPage1 As System.Windows.Forms.TabPage
    Friend WithEvents TabPage2 As System.Windows.Forms.TabPage
    Friend WithEvents imgHome2 As System.Windows.Forms.PictureBox
    Friend WithEvents imgBack2 As System.Windows.Forms.PictureBox
    Friend WithEvents imgForward2 As System.Windows.Forms.PictureBox
    Friend WithEvents txtVend As System.Windows.Forms.TextBox
    Friend WithEvents TextBox3 As System.Windows.Forms.TextBox
    Friend WithEvents imgAdd2 As System.Windows.Forms.PictureBox
    Friend WithEvents txtPoNo2 As System.Windows.Forms.TextBox
    Friend WithEvents txtItem As System.Windows.Forms.TextBox
    Friend WithEvents lblQty2 As System.Windows.Forms.TextBox
    Friend WithEvents txtQty2 As System.Windows.Forms.TextBox
    Friend WithEvents lblItem As System.Windows.Forms.TextBox
    Friend WithEvents lblVend As System.Windows.Forms.TextBox
    Friend WithEvents btnSelectVend As System.Windows.Forms.Button
    Friend WithEvents Timer1 As System.Windows.Forms.Timer
    Friend WithEvents imgAdd As System.Windows.Forms.PictureBox
End Class
