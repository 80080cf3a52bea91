<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmMenu
    Inherits System.Windows.Forms.Form

    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        MyBase.Dispose(disposing)
    End Sub
    Friend WithEvents btnAdjust As System.Windows.Forms.Button
    Friend WithEvents btnPurchase As System.Windows.Forms.Button
    Friend WithEvents btnPurchaseQty As System.Windows.Forms.Button
    Friend WithEvents btnPhysical As System.Windows.Forms.Button
    Friend WithEvents btnOptions As System.Windows.Forms.Button
    Friend WithEvents lblBin As System.Windows.Forms.Label
    Friend WithEvents txtBin As System.Windows.Forms.TextBox

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.btnAdjust = New System.Windows.Forms.Button
        Me.btnPurchase = New System.Windows.Forms.Button
        Me.btnPurchaseQty = New System.Windows.Forms.Button
        Me.btnPhysical = New System.Windows.Forms.Button
        Me.btnOptions = New System.Windows.Forms.Button
        Me.lblBin = New System.Windows.Forms.Label
        Me.txtBin = New System.Windows.Forms.TextBox
        Me.SuspendLayout()
        '
        'btnAdjust
        '
        Me.btnAdjust.Font = New System.Drawing.Font("Arial", 12.0!, System.Drawing.FontStyle.Bold)
        Me.btnAdjust.Location = New System.Drawing.Point(28, 16)
        Me.btnAdjust.Name = "btnAdjust"
        Me.btnAdjust.Size = New System.Drawing.Size(184, 32)
        Me.btnAdjust.TabIndex = 0
        Me.btnAdjust.Text = "Adjustment"
        '
        'btnPurchase
        '
        Me.btnPurchase.Font = New System.Drawing.Font("Arial", 12.0!, System.Drawing.FontStyle.Bold)
        Me.btnPurchase.Location = New System.Drawing.Point(28, 56)
        Me.btnPurchase.Name = "btnPurchase"
        Me.btnPurchase.Size = New System.Drawing.Size(184, 32)
        Me.btnPurchase.TabIndex = 1
        Me.btnPurchase.Text = "Purchase"
        '
        'btnPurchaseQty
        '
        Me.btnPurchaseQty.Font = New System.Drawing.Font("Arial", 12.0!, System.Drawing.FontStyle.Bold)
        Me.btnPurchaseQty.Location = New System.Drawing.Point(28, 96)
        Me.btnPurchaseQty.Name = "btnPurchaseQty"
        Me.btnPurchaseQty.Size = New System.Drawing.Size(184, 32)
        Me.btnPurchaseQty.TabIndex = 2
        Me.btnPurchaseQty.Text = "Purchase Qty"
        '
        'lblBin
        '
        Me.lblBin.Font = New System.Drawing.Font("Arial", 12.0!, System.Drawing.FontStyle.Bold)
        Me.lblBin.Location = New System.Drawing.Point(28, 142)
        Me.lblBin.Name = "lblBin"
        Me.lblBin.Size = New System.Drawing.Size(44, 22)
        Me.lblBin.Text = "Bin:"
        '
        'txtBin
        '
        Me.txtBin.Font = New System.Drawing.Font("Arial", 14.25!, System.Drawing.FontStyle.Bold)
        Me.txtBin.Location = New System.Drawing.Point(76, 138)
        Me.txtBin.Name = "txtBin"
        Me.txtBin.Size = New System.Drawing.Size(136, 28)
        Me.txtBin.TabIndex = 3
        '
        'btnPhysical
        '
        Me.btnPhysical.Font = New System.Drawing.Font("Arial", 12.0!, System.Drawing.FontStyle.Bold)
        Me.btnPhysical.Location = New System.Drawing.Point(28, 176)
        Me.btnPhysical.Name = "btnPhysical"
        Me.btnPhysical.Size = New System.Drawing.Size(184, 32)
        Me.btnPhysical.TabIndex = 4
        Me.btnPhysical.Text = "Physical"
        '
        'btnOptions
        '
        Me.btnOptions.Font = New System.Drawing.Font("Arial", 12.0!, System.Drawing.FontStyle.Bold)
        Me.btnOptions.Location = New System.Drawing.Point(28, 216)
        Me.btnOptions.Name = "btnOptions"
        Me.btnOptions.Size = New System.Drawing.Size(184, 32)
        Me.btnOptions.TabIndex = 5
        Me.btnOptions.Text = "Options"
        '
        'frmMenu
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Inherit
        Me.ClientSize = New System.Drawing.Size(240, 296)
        Me.Controls.Add(Me.btnOptions)
        Me.Controls.Add(Me.btnPhysical)
        Me.Controls.Add(Me.txtBin)
        Me.Controls.Add(Me.lblBin)
        Me.Controls.Add(Me.btnPurchaseQty)
        Me.Controls.Add(Me.btnPurchase)
        Me.Controls.Add(Me.btnAdjust)
        Me.Name = "frmMenu"
        Me.Text = "Menu"
        Me.ResumeLayout(False)

    End Sub

End Class
