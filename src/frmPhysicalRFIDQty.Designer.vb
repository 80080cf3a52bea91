Partial Class frmPhysicalRFIDQty
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        MyBase.Dispose(disposing)
    End Sub
    Friend WithEvents imgHome As System.Windows.Forms.PictureBox
    Friend WithEvents imgForward As System.Windows.Forms.PictureBox
    Friend WithEvents lblItem2 As System.Windows.Forms.Label
    Friend WithEvents imgBack As System.Windows.Forms.PictureBox
    Friend WithEvents lblBin2 As System.Windows.Forms.Label
    Friend WithEvents lblItem As System.Windows.Forms.TextBox
    Friend WithEvents btnOnHandCheck As System.Windows.Forms.Button
    Friend WithEvents btnBurnCheck As System.Windows.Forms.Button
    Friend WithEvents Timer1 As System.Windows.Forms.Timer
    Friend WithEvents txtScanRFID As System.Windows.Forms.TextBox
    Friend WithEvents TextBox1 As System.Windows.Forms.TextBox
    Friend WithEvents txt As System.Windows.Forms.TextBox
    Friend WithEvents txtRFID2 As System.Windows.Forms.TextBox
    Friend WithEvents lblInStock As System.Windows.Forms.TextBox
    Friend WithEvents lblInStock2 As System.Windows.Forms.Label
    Friend WithEvents lblScanRFID As System.Windows.Forms.Label
    Friend WithEvents dgrRFID As Resco.Controls.SmartGrid.SmartGrid
    Friend WithEvents Timer2 As System.Windows.Forms.Timer
    Friend WithEvents dgrRFID2 As Resco.Controls.SmartGrid.SmartGrid
    Friend WithEvents lblBin As System.Windows.Forms.TextBox

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmPhysicalRFIDQty))
        Dim Column1 As Resco.Controls.SmartGrid.Column = New Resco.Controls.SmartGrid.Column
        Dim Column2 As Resco.Controls.SmartGrid.Column = New Resco.Controls.SmartGrid.Column
        Dim Column3 As Resco.Controls.SmartGrid.Column = New Resco.Controls.SmartGrid.Column
        Dim Column4 As Resco.Controls.SmartGrid.Column = New Resco.Controls.SmartGrid.Column
        Dim Column5 As Resco.Controls.SmartGrid.Column = New Resco.Controls.SmartGrid.Column
        Dim Column6 As Resco.Controls.SmartGrid.Column = New Resco.Controls.SmartGrid.Column
        Dim Column7 As Resco.Controls.SmartGrid.Column = New Resco.Controls.SmartGrid.Column
        Dim Column8 As Resco.Controls.SmartGrid.Column = New Resco.Controls.SmartGrid.Column
        Me.imgBack = New System.Windows.Forms.PictureBox
        Me.imgHome = New System.Windows.Forms.PictureBox
        Me.imgForward = New System.Windows.Forms.PictureBox
        Me.lblItem2 = New System.Windows.Forms.Label
        Me.lblBin2 = New System.Windows.Forms.Label
        Me.lblItem = New System.Windows.Forms.TextBox
        Me.lblBin = New System.Windows.Forms.TextBox
        Me.btnOnHandCheck = New System.Windows.Forms.Button
        Me.btnBurnCheck = New System.Windows.Forms.Button
        Me.Timer1 = New System.Windows.Forms.Timer
        Me.txtScanRFID = New System.Windows.Forms.TextBox
        Me.TextBox1 = New System.Windows.Forms.TextBox
        Me.txt = New System.Windows.Forms.TextBox
        Me.txtRFID2 = New System.Windows.Forms.TextBox
        Me.lblInStock = New System.Windows.Forms.TextBox
        Me.lblInStock2 = New System.Windows.Forms.Label
        Me.lblScanRFID = New System.Windows.Forms.Label
        Me.dgrRFID = New Resco.Controls.SmartGrid.SmartGrid
        Me.Timer2 = New System.Windows.Forms.Timer
        Me.dgrRFID2 = New Resco.Controls.SmartGrid.SmartGrid
        Me.SuspendLayout()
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
        'lblItem2
        '
        Me.lblItem2.Font = New System.Drawing.Font("Arial", 14.25!, System.Drawing.FontStyle.Bold)
        Me.lblItem2.Location = New System.Drawing.Point(115, 40)
        Me.lblItem2.Name = "lblItem2"
        Me.lblItem2.Size = New System.Drawing.Size(109, 22)
        '
        'lblBin2
        '
        Me.lblBin2.Font = New System.Drawing.Font("Arial", 14.25!, System.Drawing.FontStyle.Bold)
        Me.lblBin2.Location = New System.Drawing.Point(115, 8)
        Me.lblBin2.Name = "lblBin2"
        Me.lblBin2.Size = New System.Drawing.Size(109, 22)
        '
        'lblItem
        '
        Me.lblItem.Font = New System.Drawing.Font("Arial", 12.0!, System.Drawing.FontStyle.Bold)
        Me.lblItem.Location = New System.Drawing.Point(16, 40)
        Me.lblItem.Name = "lblItem"
        Me.lblItem.ReadOnly = True
        Me.lblItem.Size = New System.Drawing.Size(93, 25)
        Me.lblItem.TabIndex = 0
        Me.lblItem.Text = "Item:"
        '
        'lblBin
        '
        Me.lblBin.Font = New System.Drawing.Font("Arial", 12.0!, System.Drawing.FontStyle.Bold)
        Me.lblBin.Location = New System.Drawing.Point(16, 8)
        Me.lblBin.Name = "lblBin"
        Me.lblBin.ReadOnly = True
        Me.lblBin.Size = New System.Drawing.Size(93, 25)
        Me.lblBin.TabIndex = 6
        Me.lblBin.Text = "Bin:"
        '
        'btnOnHandCheck
        '
        Me.btnOnHandCheck.Location = New System.Drawing.Point(2, 236)
        Me.btnOnHandCheck.Name = "btnOnHandCheck"
        Me.btnOnHandCheck.Size = New System.Drawing.Size(20, 20)
        Me.btnOnHandCheck.TabIndex = 22
        Me.btnOnHandCheck.Text = "o"
        Me.btnOnHandCheck.Visible = False
        '
        'btnBurnCheck
        '
        Me.btnBurnCheck.Location = New System.Drawing.Point(3, 262)
        Me.btnBurnCheck.Name = "btnBurnCheck"
        Me.btnBurnCheck.Size = New System.Drawing.Size(20, 20)
        Me.btnBurnCheck.TabIndex = 23
        Me.btnBurnCheck.Text = "b"
        Me.btnBurnCheck.Visible = False
        '
        'txtScanRFID
        '
        Me.txtScanRFID.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Bold)
        Me.txtScanRFID.Location = New System.Drawing.Point(16, 127)
        Me.txtScanRFID.Multiline = True
        Me.txtScanRFID.Name = "txtScanRFID"
        Me.txtScanRFID.Size = New System.Drawing.Size(208, 103)
        Me.txtScanRFID.TabIndex = 16
        '
        'TextBox1
        '
        Me.TextBox1.Font = New System.Drawing.Font("Arial", 12.0!, System.Drawing.FontStyle.Bold)
        Me.TextBox1.Location = New System.Drawing.Point(108, 71)
        Me.TextBox1.Name = "TextBox1"
        Me.TextBox1.ReadOnly = True
        Me.TextBox1.Size = New System.Drawing.Size(116, 25)
        Me.TextBox1.TabIndex = 16
        '
        'txt
        '
        Me.txt.Font = New System.Drawing.Font("Arial", 12.0!, System.Drawing.FontStyle.Bold)
        Me.txt.Location = New System.Drawing.Point(108, 71)
        Me.txt.Name = "txt"
        Me.txt.ReadOnly = True
        Me.txt.Size = New System.Drawing.Size(116, 25)
        Me.txt.TabIndex = 16
        '
        'txtRFID2
        '
        Me.txtRFID2.Font = New System.Drawing.Font("Arial", 12.0!, System.Drawing.FontStyle.Bold)
        Me.txtRFID2.Location = New System.Drawing.Point(108, 71)
        Me.txtRFID2.Name = "txtRFID2"
        Me.txtRFID2.ReadOnly = True
        Me.txtRFID2.Size = New System.Drawing.Size(116, 25)
        Me.txtRFID2.TabIndex = 16
        '
        'lblInStock
        '
        Me.lblInStock.Font = New System.Drawing.Font("Arial", 12.0!, System.Drawing.FontStyle.Bold)
        Me.lblInStock.Location = New System.Drawing.Point(16, 71)
        Me.lblInStock.Name = "lblInStock"
        Me.lblInStock.ReadOnly = True
        Me.lblInStock.Size = New System.Drawing.Size(93, 25)
        Me.lblInStock.TabIndex = 24
        Me.lblInStock.Text = "InStock:"
        '
        'lblInStock2
        '
        Me.lblInStock2.Font = New System.Drawing.Font("Arial", 14.25!, System.Drawing.FontStyle.Bold)
        Me.lblInStock2.Location = New System.Drawing.Point(115, 71)
        Me.lblInStock2.Name = "lblInStock2"
        Me.lblInStock2.Size = New System.Drawing.Size(109, 22)
        '
        'lblScanRFID
        '
        Me.lblScanRFID.Location = New System.Drawing.Point(16, 104)
        Me.lblScanRFID.Name = "lblScanRFID"
        Me.lblScanRFID.Size = New System.Drawing.Size(208, 20)
        Me.lblScanRFID.Text = "Scan RFID:"
        '
        'dgrRFID
        '
        Me.dgrRFID.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Column1.HeaderText = "RFID"
        Column1.Width = 123
        Column2.Alignment = Resco.Controls.SmartGrid.Alignment.MiddleCenter
        Column2.CellEdit = Resco.Controls.SmartGrid.CellEditType.CheckBox
        Column2.EditMode = Resco.Controls.SmartGrid.EditMode.OnEnter
        Column2.HeaderText = "OnHand"
        Column2.Width = 34
        Column3.Alignment = Resco.Controls.SmartGrid.Alignment.MiddleCenter
        Column3.CellEdit = Resco.Controls.SmartGrid.CellEditType.CheckBox
        Column3.EditMode = Resco.Controls.SmartGrid.EditMode.OnEnter
        Column3.HeaderText = "Burn"
        Column3.Width = 34
        Column4.HeaderText = "Serial"
        Column4.Width = 1
        Me.dgrRFID.Columns.Add(Column1)
        Me.dgrRFID.Columns.Add(Column2)
        Me.dgrRFID.Columns.Add(Column3)
        Me.dgrRFID.Columns.Add(Column4)
        Me.dgrRFID.FreeSpaceWidth = 1
        Me.dgrRFID.Location = New System.Drawing.Point(16, 127)
        Me.dgrRFID.Name = "dgrRFID"
        Me.dgrRFID.RowHeaderWidth = 50
        Me.dgrRFID.RowHeight = 50
        Me.dgrRFID.Size = New System.Drawing.Size(208, 103)
        Me.dgrRFID.TabIndex = 31
        Me.dgrRFID.Visible = False
        '
        'dgrRFID2
        '
        Me.dgrRFID2.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Column5.HeaderText = "RFID"
        Column5.Width = 123
        Column6.Alignment = Resco.Controls.SmartGrid.Alignment.MiddleCenter
        Column6.CellEdit = Resco.Controls.SmartGrid.CellEditType.CheckBox
        Column6.EditMode = Resco.Controls.SmartGrid.EditMode.OnEnter
        Column6.HeaderText = "OnHand"
        Column6.Width = 34
        Column7.Alignment = Resco.Controls.SmartGrid.Alignment.MiddleCenter
        Column7.CellEdit = Resco.Controls.SmartGrid.CellEditType.CheckBox
        Column7.EditMode = Resco.Controls.SmartGrid.EditMode.OnEnter
        Column7.HeaderText = "Burn"
        Column7.Width = 34
        Column8.CellEdit = Resco.Controls.SmartGrid.CellEditType.TextBox
        Column8.HeaderText = "Serial"
        Column8.Width = 1
        Me.dgrRFID2.Columns.Add(Column5)
        Me.dgrRFID2.Columns.Add(Column6)
        Me.dgrRFID2.Columns.Add(Column7)
        Me.dgrRFID2.Columns.Add(Column8)
        Me.dgrRFID2.FreeSpaceWidth = 1
        Me.dgrRFID2.Location = New System.Drawing.Point(16, 127)
        Me.dgrRFID2.Name = "dgrRFID2"
        Me.dgrRFID2.RowHeaderWidth = 50
        Me.dgrRFID2.RowHeight = 50
        Me.dgrRFID2.Size = New System.Drawing.Size(208, 103)
        Me.dgrRFID2.TabIndex = 39
        Me.dgrRFID2.Visible = False
        '
        'frmPhysicalRFIDQty
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Inherit
        Me.ClientSize = New System.Drawing.Size(240, 296)
        Me.Controls.Add(Me.dgrRFID2)
        Me.Controls.Add(Me.dgrRFID)
        Me.Controls.Add(Me.lblScanRFID)
        Me.Controls.Add(Me.lblInStock2)
        Me.Controls.Add(Me.lblInStock)
        Me.Controls.Add(Me.txtScanRFID)
        Me.Controls.Add(Me.lblItem)
        Me.Controls.Add(Me.lblBin)
        Me.Controls.Add(Me.lblItem2)
        Me.Controls.Add(Me.lblBin2)
        Me.Controls.Add(Me.imgBack)
        Me.Controls.Add(Me.imgHome)
        Me.Controls.Add(Me.imgForward)
        Me.Name = "frmPhysicalRFIDQty"
        Me.Text = "Physical"
        Me.ResumeLayout(False)

    End Sub

End Class
