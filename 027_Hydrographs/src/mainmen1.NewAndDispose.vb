' Sets up a user control: the constructor publishes the new instance in a shared field, runs
' designer setup, gathers the numbered radio buttons and picture boxes into lists, and then calls
' InitializeScreen. The lists let other code reach a control by its number instead of naming each
' field. Dispose releases the designer's component container before handing off to the base class.
Imports System.Windows.Forms
Partial Public Class mainmen1
    Inherits System.Windows.Forms.UserControl
    ''' <summary>
    ''' Shared, so one value serves every instance of the control; it starts False.
    ''' </summary>
    Public Shared m_bRunningFromC3D As Boolean = False
    Private Shared _currentInstance As mainmen1 = Nothing
    ''' <summary>
    ''' A class-level Dim makes this field and PrevClickTime Private; the flag starts False for each
    ''' new instance.
    ''' </summary>
    Dim GPWFileChanged As Boolean = False
    ''' <summary>
    ''' After construction, index n holds _Frequency_n for n from 0 to 7, giving eight entries.
    ''' </summary>
    Public Frequency As New List(Of RadioButton)
    ''' <summary>
    ''' After construction, index n holds _Image1_n for n from 0 to 99, giving 100 entries.
    ''' </summary>
    Public Image1 As New List(Of PictureBox)
    ''' <summary>
    ''' Set by the field initializer when the instance is created, so it holds the construction time
    ''' until something reassigns it.
    ''' </summary>
    Dim PrevClickTime As DateTime = System.DateTime.Now

    <System.Diagnostics.DebuggerNonUserCode()> _
    Public Sub New()

        ' The shared reference is taken before InitializeComponent, so it is already set while the
        ' designer code and InitializeScreen run. Each new instance replaces the one stored
        ' before.
        _currentInstance = Me
        ' ImLoading stays True for the whole setup and is cleared only after
        ' InitializeScreen returns. If either call throws, it is left True.
        ImLoading = True
        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        Frequency = New List(Of RadioButton)
        ' Both lists are replaced with fresh ones, so whatever the field initializers' lists held
        ' is dropped before the controls are added.
        Image1 = New List(Of PictureBox)
        ' The adds run in suffix order so that list position matches the control number:
        ' Frequency(3) is _Frequency_3. A field InitializeComponent left unset would be added as
        ' Nothing at its position.
        Frequency.Add(_Frequency_0)
        Frequency.Add(_Frequency_1)
        Frequency.Add(_Frequency_2)
        Frequency.Add(_Frequency_3)
        Frequency.Add(_Frequency_4)
        Frequency.Add(_Frequency_5)
        Frequency.Add(_Frequency_6)
        Frequency.Add(_Frequency_7)


        ' The same ordering rule applies here: Image1(42) is _Image1_42, and Image1(99) is the
        ' last of the 100 entries.
        Image1.Add(_Image1_0)
        Image1.Add(_Image1_1)
        Image1.Add(_Image1_2)
        Image1.Add(_Image1_3)
        Image1.Add(_Image1_4)
        Image1.Add(_Image1_5)
        Image1.Add(_Image1_6)
        Image1.Add(_Image1_7)
        Image1.Add(_Image1_8)
        Image1.Add(_Image1_9)
        Image1.Add(_Image1_10)
        Image1.Add(_Image1_11)
        Image1.Add(_Image1_12)
        Image1.Add(_Image1_13)
        Image1.Add(_Image1_14)
        Image1.Add(_Image1_15)
        Image1.Add(_Image1_16)
        Image1.Add(_Image1_17)
        Image1.Add(_Image1_18)
        Image1.Add(_Image1_19)
        Image1.Add(_Image1_20)
        Image1.Add(_Image1_21)
        Image1.Add(_Image1_22)
        Image1.Add(_Image1_23)
        Image1.Add(_Image1_24)
        Image1.Add(_Image1_25)
        Image1.Add(_Image1_26)
        Image1.Add(_Image1_27)
        Image1.Add(_Image1_28)
        Image1.Add(_Image1_29)
        Image1.Add(_Image1_30)
        Image1.Add(_Image1_31)
        Image1.Add(_Image1_32)
        Image1.Add(_Image1_33)
        Image1.Add(_Image1_34)
        Image1.Add(_Image1_35)
        Image1.Add(_Image1_36)
        Image1.Add(_Image1_37)
        Image1.Add(_Image1_38)
        Image1.Add(_Image1_39)
        Image1.Add(_Image1_40)
        Image1.Add(_Image1_41)
        Image1.Add(_Image1_42)
        Image1.Add(_Image1_43)
        Image1.Add(_Image1_44)
        Image1.Add(_Image1_45)
        Image1.Add(_Image1_46)
        Image1.Add(_Image1_47)
        Image1.Add(_Image1_48)
        Image1.Add(_Image1_49)
        Image1.Add(_Image1_50)
        Image1.Add(_Image1_51)
        Image1.Add(_Image1_52)
        Image1.Add(_Image1_53)
        Image1.Add(_Image1_54)
        Image1.Add(_Image1_55)
        Image1.Add(_Image1_56)
        Image1.Add(_Image1_57)
        Image1.Add(_Image1_58)
        Image1.Add(_Image1_59)
        Image1.Add(_Image1_60)
        Image1.Add(_Image1_61)
        Image1.Add(_Image1_62)
        Image1.Add(_Image1_63)
        Image1.Add(_Image1_64)
        Image1.Add(_Image1_65)
        Image1.Add(_Image1_66)
        Image1.Add(_Image1_67)
        Image1.Add(_Image1_68)
        Image1.Add(_Image1_69)
        Image1.Add(_Image1_70)
        Image1.Add(_Image1_71)
        Image1.Add(_Image1_72)
        Image1.Add(_Image1_73)
        Image1.Add(_Image1_74)
        Image1.Add(_Image1_75)
        Image1.Add(_Image1_76)
        Image1.Add(_Image1_77)
        Image1.Add(_Image1_78)
        Image1.Add(_Image1_79)
        Image1.Add(_Image1_80)
        Image1.Add(_Image1_81)
        Image1.Add(_Image1_82)
        Image1.Add(_Image1_83)
        Image1.Add(_Image1_84)
        Image1.Add(_Image1_85)
        Image1.Add(_Image1_86)
        Image1.Add(_Image1_87)
        Image1.Add(_Image1_88)
        Image1.Add(_Image1_89)
        Image1.Add(_Image1_90)
        Image1.Add(_Image1_91)
        Image1.Add(_Image1_92)
        Image1.Add(_Image1_93)
        Image1.Add(_Image1_94)
        Image1.Add(_Image1_95)
        Image1.Add(_Image1_96)
        Image1.Add(_Image1_97)
        Image1.Add(_Image1_98)
        Image1.Add(_Image1_99)


        ' Runs only after both lists are filled, so any indexing it does into Frequency or Image1
        ' sees every control in place.
        InitializeScreen()
        ImLoading = False
    End Sub

    'UserControl overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal Disposing As Boolean)
        ' The container is disposed only on an explicit Dispose (Disposing True), not during
        ' finalization. The Nothing check covers a designer that created no container.
        If Disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        ' Called whatever the value of Disposing, so UserControl always gets to release its own
        ' resources and child controls.
        MyBase.Dispose(Disposing)
    End Sub

    ''' <summary>
    ''' WithEvents lets Handles clauses bind these controls' events, and assigning a new control to
    ''' a field moves those handlers to it. The Image1 list keeps the references taken in the
    ''' constructor, so a later reassignment leaves the list entry unchanged.
    ''' </summary>
    Public WithEvents _Image1_99 As System.Windows.Forms.PictureBox
    Public WithEvents _Image1_98 As System.Windows.Forms.PictureBox
    Public WithEvents _Image1_97 As System.Windows.Forms.PictureBox
    Public WithEvents _Image1_96 As System.Windows.Forms.PictureBox
    Public WithEvents _Image1_95 As System.Windows.Forms.PictureBox
    Public WithEvents _Image1_94 As System.Windows.Forms.PictureBox
    Public WithEvents _Image1_93 As System.Windows.Forms.PictureBox
    Public WithEvents _Image1_92 As System.Windows.Forms.PictureBox
    Public WithEvents _Image1_91 As System.Windows.Forms.PictureBox
    Public WithEvents _Image1_90 As System.Windows.Forms.PictureBox
    Public WithEvents _Image1_89 As System.Windows.Forms.PictureBox
    Public WithEvents _Image1_88 As System.Windows.Forms.PictureBox
    Public WithEvents _Image1_87 As System.Windows.Forms.PictureBox
    Public WithEvents _Image1_86 As System.Windows.Forms.PictureBox
    Public WithEvents _Image1_85 As System.Windows.Forms.PictureBox
    Public WithEvents _Image1_84 As System.Windows.Forms.PictureBox
    Public WithEvents _Image1_83 As System.Windows.Forms.PictureBox
    Public WithEvents _Image1_82 As System.Windows.Forms.PictureBox
    Public WithEvents _Image1_81 As System.Windows.Forms.PictureBox
    Public WithEvents _Image1_80 As System.Windows.Forms.PictureBox
    Public WithEvents _Image1_79 As System.Windows.Forms.PictureBox
    Public WithEvents _Image1_78 As System.Windows.Forms.PictureBox
End Class
