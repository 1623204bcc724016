' Lets the user choose which breakline sources a report will check: survey databases, survey
' figures or TIN surfaces. Selecting a radio button fires its CheckedChanged handler, which clears
' ListView_CheckSource and fills it with columns and rows for that source. Database and surface
' rows keep their COM object in Tag, while figure rows carry only the figure name. Before
' generating, callers use readyToCreate to check that something is selected and progressSteps to
' size a progress bar. CheckBox1 ticks or unticks every row, and it is disabled in figure mode,
' where rows have no checkboxes.
Imports Autodesk.AECC.Interop.Land
Imports Autodesk.AECC.Interop.Survey
Imports Autodesk.AECC.Interop.UiSurvey

Public Class BreakingCheckList
    '主要功能：返回Ready·To·Create

    Public Function readyToCreate() As Boolean
        'To Find if the user select something to generate the report
        readyToCreate = True
        ' Figure mode tests Items rather than CheckedItems because its list has no checkboxes, so
        ' every listed figure counts as selected. If no radio button is checked, the result stays
        ' True.
        If Radio_SurveyFig.Checked Then
            If ListView_CheckSource.Items.Count = 0 Then
                ReportUtilities.ACADMsgBox(My.Resources.LocalizedStrings.BreakingCheckList_Msg_NoSurveyFig)
                readyToCreate = False
            End If
        Else
            If Radio_Surface.Checked Then
                If ListView_CheckSource.CheckedItems.Count = 0 Then
                    ReportUtilities.ACADMsgBox(My.Resources.LocalizedStrings.BreakingCheckList_Msg_NoSurface)
                    readyToCreate = False
                End If
            Else
                If Radio_SurveyDB.Checked Then
                    If ListView_CheckSource.CheckedItems.Count = 0 Then
                        ReportUtilities.ACADMsgBox(My.Resources.LocalizedStrings.BreakingCheckList_Msg_NoSurveyDB)
                        readyToCreate = False
                    End If
                End If
            End If
        End If

    End Function


    ''' <summary>
    ''' Figure mode always gives 2 steps; the other modes give 2 per checked row, so 3 checked
    ''' surfaces give 6.
    ''' </summary>
    Public Function progressSteps() As Integer
        If Radio_SurveyFig.Checked Then
            progressSteps = 2
        Else
            progressSteps = ListView_CheckSource.CheckedItems.Count * 2
        End If
    End Function


    Private Sub Radio_SurveyDB_CheckedChanged(sender As Object, e As EventArgs) Handles Radio_SurveyDB.CheckedChanged
        ' Both the radio button being cleared and the one being set raise CheckedChanged, so each
        ' handler acts only when its own button became checked.
        If Radio_SurveyDB.Checked Then
            CheckBox1.Enabled = True
            ' Clear removes the columns as well as the items, which is why the columns are added
            ' again below.
            ListView_CheckSource.Clear()
            ListView_CheckSource.View = View.Details
            ListView_CheckSource.CheckBoxes = True
            ListView_CheckSource.FullRowSelect = True
            ListView_CheckSource.MultiSelect = True
            ListView_CheckSource.AutoArrange = False

            ' The first column shows the row checkbox and the item's own Text, which stays empty.
            ' SubItems(0) is that Text, so the added name and path land in the second and third
            ' columns.
            ListView_CheckSource.Columns.Add(My.Resources.LocalizedStrings.BreakingCheckList_Column_Include, 50, HorizontalAlignment.Left)
            ListView_CheckSource.Columns.Add(My.Resources.LocalizedStrings.BreakingCheckList_Column_Name, 100, HorizontalAlignment.Left)
            ListView_CheckSource.Columns.Add(My.Resources.LocalizedStrings.BreakingCheckList_Column_Path, 150, HorizontalAlignment.Left)

            Dim activeProject As IAeccSurveyProject = ReportUtilities.AeccSurveyDoc.CurrentProject

            For Each oSurveyProject As IAeccSurveyProject In ReportUtilities.AeccSurveyDoc.Projects
                Dim oListItem As New ListViewItem
                oListItem.Tag = oSurveyProject
                oListItem.SubItems.Add(oSurveyProject.Name)
                oListItem.SubItems.Add(oSurveyProject.Path)
                ListView_CheckSource.Items.Add(oListItem)
            Next
        End If
    End Sub

    ''' <summary>
    ''' Figures are listed without checkboxes, so CheckBox1 is disabled here; readyToCreate then
    ''' only needs the list to be non-empty.
    ''' </summary>
    Private Sub Radio_SurveyFig_CheckedChanged(sender As Object, e As EventArgs) Handles Radio_SurveyFig.CheckedChanged
        If Radio_SurveyFig.Checked Then
            CheckBox1.Enabled = False
            ListView_CheckSource.Clear()
            ListView_CheckSource.View = View.Details
            ListView_CheckSource.CheckBoxes = False
            ListView_CheckSource.FullRowSelect = True
            ListView_CheckSource.MultiSelect = True
            ListView_CheckSource.AutoArrange = False

            ListView_CheckSource.Columns.Add(My.Resources.LocalizedStrings.BreakingCheckList_Column_Name, 100, HorizontalAlignment.Left)
            ListView_CheckSource.Columns.Add(My.Resources.LocalizedStrings.BreakingCheckList_Column_Description, 150, HorizontalAlignment.Left)

            Dim oACivDoc As IAeccSurveyDocument = ReportUtilities.AeccSurveyDoc
            For Each oSurveyProject As IAeccSurveyProject In oACivDoc.Projects
                Try
                    ' A project must be opened before its Figures can be read. If OpenEx throws,
                    ' the inner Try is never entered and Close is not called.
                    oSurveyProject.OpenEx(True)
                    Try
                        For Each oSurveyFig As IAeccSurveyFigure In oSurveyProject.Figures
                            ' With And, IsInDrawing is evaluated even for figures that are not
                            ' breaklines. Only breakline figures present in the current drawing
                            ' are listed.
                            If oSurveyFig.IsBreakline And oSurveyFig.IsInDrawing(ReportUtilities.AeccDb) Then
                                Dim item As New ListViewItem
                                item.Text = oSurveyFig.Name
                                ListView_CheckSource.Items.Add(item)
                            End If
                        Next
                    Finally
                        ' Finally closes the project even when reading its figures throws, before
                        ' the outer Catch skips that project.
                        oSurveyProject.Close()
                    End Try
                Catch ex As Runtime.InteropServices.COMException

                End Try
            Next
        End If
    End Sub

    ''' <summary>
    ''' Only TIN surfaces are listed; each row keeps the surface object in Tag, with its display
    ''' name and description in the second and third columns.
    ''' </summary>
    Private Sub Radio_Surface_CheckedChanged(sender As Object, e As EventArgs) Handles Radio_Surface.CheckedChanged
        'TIN Surfaces
        If Radio_Surface.Checked Then
            CheckBox1.Enabled = True
            ListView_CheckSource.Clear()
            ListView_CheckSource.View = View.Details
            ListView_CheckSource.CheckBoxes = True
            ListView_CheckSource.FullRowSelect = True
            ListView_CheckSource.MultiSelect = True
            ListView_CheckSource.AutoArrange = False

            ListView_CheckSource.Columns.Add(My.Resources.LocalizedStrings.BreakingCheckList_Column_Include, 50, HorizontalAlignment.Left)
            ListView_CheckSource.Columns.Add(My.Resources.LocalizedStrings.BreakingCheckList_Column_Name, 100, HorizontalAlignment.Left)
            ListView_CheckSource.Columns.Add(My.Resources.LocalizedStrings.BreakingCheckList_Column_Description, 150, HorizontalAlignment.Left)

            For Each oSurface As IAeccSurface In ReportUtilities.AeccDb.Surfaces
                If oSurface.Type = AeccSurfaceType.aeccTinSurface Then
                    Dim item As New ListViewItem
                    item.Tag = oSurface
                    item.SubItems.Add(oSurface.DisplayName)
                    item.SubItems.Add(oSurface.Description)
                    ListView_CheckSource.Items.Add(item)
                End If
            Next
        End If
    End Sub

    Private Sub BreakingCheckList_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' Setting Radio_SurveyDB.Checked raises its handler when the value changes, which fills
        ' the list with survey databases as soon as the form opens.
        If Not Me.DesignMode Then
            '进行各种基本初始化设置
            Radio_SurveyDB.Checked = True

            Group_List.Text = My.Resources.LocalizedStrings.BreakingCheckList_Group_Title
            Radio_SurveyDB.Text = My.Resources.LocalizedStrings.BreakingCheckList_Radio_SurveyDB
            Radio_SurveyFig.Text = My.Resources.LocalizedStrings.BreakingCheckList_Radio_SurveyFig
            Radio_Surface.Text = My.Resources.LocalizedStrings.BreakingCheckList_Radio_Surface

            ToolTipCheckList.SetToolTip(Radio_SurveyDB, My.Resources.LocalizedStrings.BreakingCheckList_ToolTip_SurveyDB)
            ToolTipCheckList.SetToolTip(Radio_SurveyFig, My.Resources.LocalizedStrings.BreakingCheckList_ToolTip_SurveyFig)
            ToolTipCheckList.SetToolTip(Radio_Surface, My.Resources.LocalizedStrings.BreakingCheckList_ToolTip_Surface)
        End If
    End Sub

    ''' <summary>
    ''' Applies the checkbox state to every row of whichever list is currently shown.
    ''' </summary>
    Private Sub CheckBox1_CheckedChanged(sender As Object, e As EventArgs) Handles CheckBox1.CheckedChanged
        For Each item As ListViewItem In ListView_CheckSource.Items
            item.Checked = CheckBox1.Checked
        Next
    End Sub
End Class
