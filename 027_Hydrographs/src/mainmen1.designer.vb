Partial Class mainmen1
    Inherits System.Windows.Forms.UserControl

    Public WithEvents _Image1_77 As PictureBox
    Public WithEvents _Image1_76 As PictureBox
    Public WithEvents _Image1_75 As PictureBox
    Public WithEvents _Image1_74 As PictureBox
    Public WithEvents _Image1_73 As PictureBox
    Public WithEvents _Image1_72 As PictureBox
    Public WithEvents _Image1_71 As PictureBox
    Public WithEvents _Image1_70 As PictureBox
    Public WithEvents _Image1_69 As PictureBox
    Public WithEvents _Image1_68 As PictureBox
    Public WithEvents _Image1_67 As PictureBox
    Public WithEvents _Image1_66 As PictureBox
    Public WithEvents _Image1_65 As PictureBox
    Public WithEvents _Image1_64 As PictureBox
    Public WithEvents _Image1_63 As PictureBox
    Public WithEvents _Image1_62 As PictureBox
    Public WithEvents _Image1_61 As PictureBox
    Public WithEvents _Image1_60 As PictureBox
    Public WithEvents _Image1_59 As PictureBox
    Public WithEvents _Image1_58 As PictureBox
    Public WithEvents _Image1_57 As PictureBox
    Public WithEvents _Image1_56 As PictureBox
    Public WithEvents _Image1_55 As PictureBox
    Public WithEvents _Image1_54 As PictureBox
    Public WithEvents _Image1_53 As PictureBox
    Public WithEvents _Image1_52 As PictureBox
End Class
