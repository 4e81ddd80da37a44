' Designer part of the stand-in frmResources. The four pictures are blank bitmaps: placeholders for missing art.
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmResources

    Public Sub New()
        MyBase.New()
        InitializeComponent()
    End Sub

    Public WithEvents picSmall As System.Windows.Forms.PictureBox
    Public WithEvents picLarge As System.Windows.Forms.PictureBox
    Public WithEvents picPlanObjectSmall As System.Windows.Forms.PictureBox
    Public WithEvents picPlanObjectLarge As System.Windows.Forms.PictureBox

    Private Sub InitializeComponent()
        Me.picSmall = New System.Windows.Forms.PictureBox()
        Me.picLarge = New System.Windows.Forms.PictureBox()
        Me.picPlanObjectSmall = New System.Windows.Forms.PictureBox()
        Me.picPlanObjectLarge = New System.Windows.Forms.PictureBox()
        Me.SuspendLayout()
        '
        'picSmall
        '
        Me.picSmall.Image = New System.Drawing.Bitmap(16, 16)
        Me.picSmall.Location = New System.Drawing.Point(8, 8)
        Me.picSmall.Name = "picSmall"
        Me.picSmall.Size = New System.Drawing.Size(16, 16)
        '
        'picLarge
        '
        Me.picLarge.Image = New System.Drawing.Bitmap(32, 32)
        Me.picLarge.Location = New System.Drawing.Point(32, 8)
        Me.picLarge.Name = "picLarge"
        Me.picLarge.Size = New System.Drawing.Size(32, 32)
        '
        'picPlanObjectSmall
        '
        Me.picPlanObjectSmall.Image = New System.Drawing.Bitmap(16, 16)
        Me.picPlanObjectSmall.Location = New System.Drawing.Point(8, 48)
        Me.picPlanObjectSmall.Name = "picPlanObjectSmall"
        Me.picPlanObjectSmall.Size = New System.Drawing.Size(16, 16)
        '
        'picPlanObjectLarge
        '
        Me.picPlanObjectLarge.Image = New System.Drawing.Bitmap(32, 32)
        Me.picPlanObjectLarge.Location = New System.Drawing.Point(32, 48)
        Me.picPlanObjectLarge.Name = "picPlanObjectLarge"
        Me.picPlanObjectLarge.Size = New System.Drawing.Size(32, 32)
        '
        'frmResources
        '
        Me.ClientSize = New System.Drawing.Size(80, 88)
        Me.Controls.Add(Me.picSmall)
        Me.Controls.Add(Me.picLarge)
        Me.Controls.Add(Me.picPlanObjectSmall)
        Me.Controls.Add(Me.picPlanObjectLarge)
        Me.Name = "frmResources"
        Me.Text = "frmResources"
        Me.ResumeLayout(False)
    End Sub

End Class
