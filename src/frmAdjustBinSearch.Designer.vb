Option Strict Off
Option Explicit On

Partial Public Class frmAdjustBinSearch
    Inherits System.Windows.Forms.Form

#Region " Windows Form Designer generated code "

    'Form overrides dispose to clean up the component list.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        MyBase.Dispose(disposing)
    End Sub

    Friend WithEvents lvwBin As System.Windows.Forms.ListView
    Friend WithEvents Bin As System.Windows.Forms.ColumnHeader
    Friend WithEvents Item As System.Windows.Forms.ColumnHeader

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmAdjustBinSearch))
        Me.imgForward = New System.Windows.Forms.PictureBox()
        Me.imgBack = New System.Windows.Forms.PictureBox()
        Me.imgHome = New System.Windows.Forms.PictureBox()
        Me.lvwBin = New System.Windows.Forms.ListView()
        Me.Bin = New System.Windows.Forms.ColumnHeader()
        Me.Item = New System.Windows.Forms.ColumnHeader()
        Me.Timer1 = New System.Windows.Forms.Timer()
        Me.SuspendLayout()
        '
        'imgForward
        '
        Me.imgForward.Image = CType(resources.GetObject("imgForward.Image"), System.Drawing.Image)
        Me.imgForward.Location = New System.Drawing.Point(100, 236)
        Me.imgForward.Name = "imgForward"
        Me.imgForward.Size = New System.Drawing.Size(42, 42)
        Me.imgForward.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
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
        'lvwBin
        '
        Me.lvwBin.Columns.Add(Me.Bin)
        Me.lvwBin.Columns.Add(Me.Item)
        Me.lvwBin.FullRowSelect = True
        Me.lvwBin.Location = New System.Drawing.Point(24, 24)
        Me.lvwBin.Name = "lvwBin"
        Me.lvwBin.Size = New System.Drawing.Size(196, 196)
        Me.lvwBin.TabIndex = 0
        Me.lvwBin.View = System.Windows.Forms.View.Details
        '
        'Bin
        '
        Me.Bin.Text = "Bin"
        Me.Bin.Width = 96
        '
        'Item
        '
        Me.Item.Text = "Item"
        Me.Item.Width = 100
        '
        'frmAdjustBinSearch
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Inherit
        Me.ClientSize = New System.Drawing.Size(240, 296)
        Me.Controls.Add(Me.lvwBin)
        Me.Controls.Add(Me.imgBack)
        Me.Controls.Add(Me.imgHome)
        Me.Controls.Add(Me.imgForward)
        Me.Font = New System.Drawing.Font("Arial", 14.25!, System.Drawing.FontStyle.Regular)
        Me.Name = "frmAdjustBinSearch"
        Me.Text = "Search Results"
        Me.ResumeLayout(False)

    End Sub

#End Region

    Friend WithEvents imgForward As System.Windows.Forms.PictureBox
    Friend WithEvents imgBack As System.Windows.Forms.PictureBox
    Friend WithEvents Timer1 As System.Windows.Forms.Timer
    Friend WithEvents imgHome As System.Windows.Forms.PictureBox
End Class
