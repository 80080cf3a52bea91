<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmVendor
    Inherits System.Windows.Forms.Form

    Friend WithEvents imgHome As System.Windows.Forms.PictureBox
    Friend WithEvents Timer1 As System.Windows.Forms.Timer
    Friend WithEvents imgForward As System.Windows.Forms.PictureBox

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call.

    End Sub

    'Form overrides dispose to clean up the component list.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        MyBase.Dispose(disposing)
    End Sub
    Friend WithEvents lvwVendor As System.Windows.Forms.ListView
    Friend WithEvents Supplier As System.Windows.Forms.ColumnHeader
    Friend WithEvents imgBack As System.Windows.Forms.PictureBox

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmVendor))
        Me.imgBack = New System.Windows.Forms.PictureBox
        Me.imgHome = New System.Windows.Forms.PictureBox
        Me.imgForward = New System.Windows.Forms.PictureBox
        Me.lvwVendor = New System.Windows.Forms.ListView
        Me.Supplier = New System.Windows.Forms.ColumnHeader
        Me.Timer1 = New System.Windows.Forms.Timer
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
        'lvwVendor
        '
        Me.lvwVendor.Columns.Add(Me.Supplier)
        Me.lvwVendor.Font = New System.Drawing.Font("Arial", 11.0!, System.Drawing.FontStyle.Regular)
        Me.lvwVendor.FullRowSelect = True
        Me.lvwVendor.Location = New System.Drawing.Point(20, 24)
        Me.lvwVendor.Name = "lvwVendor"
        Me.lvwVendor.Size = New System.Drawing.Size(196, 196)
        Me.lvwVendor.TabIndex = 0
        Me.lvwVendor.View = System.Windows.Forms.View.Details
        '
        'Supplier
        '
        Me.Supplier.Text = "Supplier"
        Me.Supplier.Width = 193
        '
        'Timer1
        '
        '
        'frmVendor
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Inherit
        Me.ClientSize = New System.Drawing.Size(240, 296)
        Me.Controls.Add(Me.lvwVendor)
        Me.Controls.Add(Me.imgBack)
        Me.Controls.Add(Me.imgHome)
        Me.Controls.Add(Me.imgForward)
        Me.Font = New System.Drawing.Font("Arial", 14.25!, System.Drawing.FontStyle.Regular)
        Me.Name = "frmVendor"
        Me.Text = "Select Supplier"
        Me.ResumeLayout(False)

    End Sub

End Class
