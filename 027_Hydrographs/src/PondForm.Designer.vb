Partial Class PondForm
    Inherits System.Windows.Forms.Form

    <System.Diagnostics.DebuggerNonUserCode()> _
    Public Sub New()
        MyBase.New()

        ImLoading = True
        Label3 = New System.Collections.Generic.List(Of System.Windows.Forms.Label)
        Label3.Add(New System.Windows.Forms.Label())
        ' The option buttons and check boxes raise their events while InitializeComponent sets them.
        CulvOption = New System.Collections.Generic.List(Of System.Windows.Forms.RadioButton)
        WeirOption = New System.Collections.Generic.List(Of System.Windows.Forms.RadioButton)
        ActiveCheck = New System.Collections.Generic.List(Of System.Windows.Forms.CheckBox)
        Structures = New System.Collections.Generic.List(Of System.Windows.Forms.CheckBox)

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        Me.SectionBut(0) = _SectionBut_0
        Me.SectionBut(1) = _SectionBut_1
        Me.SectionBut(2) = _SectionBut_2
        Me.SectionBut(3) = _SectionBut_3


        ActiveCheck = New System.Collections.Generic.List(Of System.Windows.Forms.CheckBox)
        CulvOption = New System.Collections.Generic.List(Of System.Windows.Forms.RadioButton)
        WeirOption = New System.Collections.Generic.List(Of System.Windows.Forms.RadioButton)
        Structures = New System.Collections.Generic.List(Of System.Windows.Forms.CheckBox)
        Label1 = New System.Collections.Generic.List(Of System.Windows.Forms.Label)
        Label2 = New System.Collections.Generic.List(Of System.Windows.Forms.Label)
        ActiveCheck.Add(_ActiveCheck_0)
        ActiveCheck.Add(_ActiveCheck_1)
        ActiveCheck.Add(_ActiveCheck_2)
        ActiveCheck.Add(_ActiveCheck_3)
        ActiveCheck.Add(_ActiveCheck_4)
        ActiveCheck.Add(_ActiveCheck_5)
        ActiveCheck.Add(_ActiveCheck_6)
        ActiveCheck.Add(_ActiveCheck_7)

        CulvOption.Add(_CulvOption_0)
        CulvOption.Add(_CulvOption_1)
        CulvOption.Add(_CulvOption_2)
        CulvOption.Add(_CulvOption_3)

        WeirOption.Add(_WeirOption_0)
        WeirOption.Add(_WeirOption_1)
        WeirOption.Add(_WeirOption_2)
        WeirOption.Add(_WeirOption_3)

        Structures.Add(_Structures_0)
        Structures.Add(_Structures_1)
        Structures.Add(_Structures_2)
        Structures.Add(_Structures_3)
        Structures.Add(_Structures_4)
        Structures.Add(_Structures_5)
        Structures.Add(_Structures_6)
        Structures.Add(_Structures_7)
        Structures.Add(_Structures_8)
        Structures.Add(_Structures_9)
        Structures.Add(_Structures_10)
        Structures.Add(_Structures_11)
        Structures.Add(_Structures_12)
        Structures.Add(_Structures_13)

        Label1.Add(_Label1_0)
        Label1.Add(_Label1_1)
        Label1.Add(_Label1_2)
        Label1.Add(_Label1_3)
        Label1.Add(_Label1_4)

        Label2.Add(_Label2_0)
        Label2.Add(_Label2_1)

        _Label3_0.Text = Me.Label3(0).Text
        Me.Label3(0) = _Label3_0
        Me.Label3.Add(_Label3_1)
        Me.Label3.Add(_Label3_2)
        Me.Label3.Add(_Label3_3)

        Me.GraphsOptionButs(0) = _GraphsOptionButs_0
        ImLoading = False

    End Sub

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overloads Overrides Sub Dispose(ByVal Disposing As Boolean)
        If Disposing Then
            If Not components Is Nothing Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(Disposing)
    End Sub
    Public WithEvents Tips As System.Windows.Forms.Label
    Public WithEvents UndoBut As System.Windows.Forms.Button
    Public WithEvents InsertRowBut As System.Windows.Forms.Button
    Public WithEvents DeleteRowBut As System.Windows.Forms.Button
    Public WithEvents PondName As System.Windows.Forms.TextBox
    Public WithEvents _Label1_1 As System.Windows.Forms.Label
    Public WithEvents _SectionBut_0 As System.Windows.Forms.RadioButton
    Public WithEvents _SectionBut_1 As System.Windows.Forms.RadioButton
    Public WithEvents _SectionBut_2 As System.Windows.Forms.RadioButton
    Public WithEvents _SectionBut_3 As System.Windows.Forms.RadioButton
    Public WithEvents StorApplyBut As System.Windows.Forms.Button
    Public WithEvents StorClearBut As System.Windows.Forms.Button
    Public WithEvents DoneBut As System.Windows.Forms.Button
    Public WithEvents UpdDisBox As System.Windows.Forms.CheckBox
    Public WithEvents _SSTab1_TabPage0 As System.Windows.Forms.TabPage
    Public WithEvents OutletClearBut As System.Windows.Forms.Button
    Public WithEvents ComputeBut As System.Windows.Forms.Button
    Public WithEvents FrameCulv As System.Windows.Forms.GroupBox
    Public WithEvents FrameWeir As System.Windows.Forms.GroupBox
    Public WithEvents FrameExfil As System.Windows.Forms.GroupBox
    Public WithEvents FrameTw As System.Windows.Forms.GroupBox
    Public WithEvents _SSTab1_TabPage1 As System.Windows.Forms.TabPage
    Public WithEvents ToolsPlotBut As System.Windows.Forms.Button
    Public WithEvents ZoomInToolsBut As System.Windows.Forms.Button
    Public WithEvents ZoomToolsResetBut As System.Windows.Forms.Button
    Public WithEvents ZoomOutToolsBut As System.Windows.Forms.Button
    Public WithEvents HGLBUT As System.Windows.Forms.Button
    Public WithEvents FrontBut As System.Windows.Forms.RadioButton
    Public WithEvents SecBut As System.Windows.Forms.RadioButton
    Public WithEvents LabelBut As System.Windows.Forms.Button
    Public WithEvents ToolsPanel As System.Windows.Forms.Panel
    Public WithEvents AutoRoute As System.Windows.Forms.CheckBox
    Public WithEvents _ActiveCheck_3 As System.Windows.Forms.CheckBox
    Public WithEvents _ActiveCheck_2 As System.Windows.Forms.CheckBox
    Public WithEvents _ActiveCheck_1 As System.Windows.Forms.CheckBox
    Public WithEvents _ActiveCheck_0 As System.Windows.Forms.CheckBox
    Public WithEvents _CulvOption_0 As System.Windows.Forms.RadioButton
    Public WithEvents _CulvOption_1 As System.Windows.Forms.RadioButton
    Public WithEvents _CulvOption_2 As System.Windows.Forms.RadioButton
    Public WithEvents _CulvOption_3 As System.Windows.Forms.RadioButton
    Public WithEvents Invert As System.Windows.Forms.TextBox
    Public WithEvents CrestEl As System.Windows.Forms.TextBox
End Class
