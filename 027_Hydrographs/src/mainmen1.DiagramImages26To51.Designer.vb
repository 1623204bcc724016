Partial Class mainmen1
    Inherits System.Windows.Forms.UserControl
    Public WithEvents _Image1_51 As System.Windows.Forms.PictureBox
    Public WithEvents _Image1_50 As System.Windows.Forms.PictureBox
    Public WithEvents _Image1_49 As System.Windows.Forms.PictureBox
    Public WithEvents _Image1_48 As System.Windows.Forms.PictureBox
    Public WithEvents _Image1_47 As System.Windows.Forms.PictureBox
    Public WithEvents _Image1_46 As System.Windows.Forms.PictureBox
    Public WithEvents _Image1_45 As System.Windows.Forms.PictureBox
    Public WithEvents _Image1_44 As System.Windows.Forms.PictureBox
    Public WithEvents _Image1_43 As System.Windows.Forms.PictureBox
    Public WithEvents _Image1_42 As System.Windows.Forms.PictureBox
    Public WithEvents _Image1_41 As System.Windows.Forms.PictureBox
    Public WithEvents _Image1_40 As System.Windows.Forms.PictureBox
    Public WithEvents _Image1_39 As System.Windows.Forms.PictureBox
    Public WithEvents _Image1_38 As System.Windows.Forms.PictureBox
    Public WithEvents _Image1_37 As System.Windows.Forms.PictureBox
    Public WithEvents _Image1_36 As System.Windows.Forms.PictureBox
    Public WithEvents _Image1_35 As System.Windows.Forms.PictureBox
    Public WithEvents _Image1_34 As System.Windows.Forms.PictureBox
    Public WithEvents _Image1_33 As System.Windows.Forms.PictureBox
    Public WithEvents _Image1_32 As System.Windows.Forms.PictureBox
    Public WithEvents _Image1_31 As System.Windows.Forms.PictureBox
    Public WithEvents _Image1_30 As System.Windows.Forms.PictureBox
    Public WithEvents _Image1_29 As System.Windows.Forms.PictureBox
    Public WithEvents _Image1_28 As System.Windows.Forms.PictureBox
    Public WithEvents _Image1_27 As System.Windows.Forms.PictureBox
    Public WithEvents _Image1_26 As System.Windows.Forms.PictureBox
End Class
