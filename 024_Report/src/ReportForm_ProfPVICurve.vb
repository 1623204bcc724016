' Builds a PVI station and vertical-curve report for the profiles the user checks, and saves it in
' the file type the user chooses. Run shows the dialog only when CanOpen succeeds, and Load wires
' the form's controls to their controller objects. Create Report writes an HTML file to a
' temporary path through WriteHtmlReport, which calls AppendReport once per checked profile; the
' result is then converted to the chosen type at SavePath and opened. AppendReport and the curve
' writers read the shared ProfPVICurve_ExtractData.ProfileDataArr, which must be filled by
' ExtractData for the current profile first. The progress bar is sized to the checked count and
' advanced once per profile.
Imports System.Web.UI
Imports Autodesk.AECC.Interop
Imports Autodesk.AECC.Interop.Land

Friend Class ReportForm_ProfPVICurve
    Public Shared Sub Run()
        If CanOpen() Then
            Report.ReportUtilities.RunModalDialog(New ReportForm_ProfPVICurve)
        End If
    End Sub

    ''' <summary>
    ''' Asks the profile list controller how many finished-ground profiles exist and blocks the
    ''' dialog when the count is below one.
    ''' </summary>
    Private Shared Function CanOpen() As Boolean
        Dim bFlag As Boolean
        bFlag = True

        Dim nProfileCount As Short
        nProfileCount = CtrlProfileListView.GetProfileCount(AeccProfileType.aeccFinishedGround, True)
        If nProfileCount < 1 Then bFlag = False

        CanOpen = bFlag
    End Function

#Region "dialog controlers"

    ''' <summary>
    ''' Controllers built in Load and rebuilt in part by Refresh; the profile list controller keeps
    ''' both station controllers, which it uses to supply each item's raw start and end station.
    ''' </summary>
    Private m_ctlSaveReport As CtrlSaveReportFile
    Private m_ctlProgressBar As CtrlProgressBar
    Private m_ctlProfileListView As CtrlProfileListView
    Private m_ctlStartStation As CtrlStationTextBox
    Private m_ctlEndStation As CtrlStationTextBox

    ''' <summary>
    ''' Sets all five feature flags to True and defaults the save controller to HTML output.
    ''' </summary>
    Private Sub ReportForm_ProfPVICurve_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Initialize the report dialog controlers
        Dim bHasProfile As Boolean, bHasStation As Boolean, bHasFolderBrowser As Boolean
        Dim bHasPlanViewButton As Boolean, bHasAltPointButton As Boolean
        bHasProfile = True
        bHasStation = True
        bHasFolderBrowser = True
        bHasPlanViewButton = True
        bHasAltPointButton = True

        ''  Create controllers.
        m_ctlSaveReport = New CtrlSaveReportFile(Button_Save, TextBox_SaveReport, ReportConverter.FileType.Html, bHasProfile, bHasStation, bHasFolderBrowser, bHasPlanViewButton, bHasAltPointButton)
        m_ctlProgressBar = New CtrlProgressBar
        m_ctlProgressBar.Initialize(ProgressBar_Creating, GroupBox_Progress)
        ' The station controllers must exist and be initialized before the profile list
        ' controller, because Initialize is handed both of them.
        m_ctlStartStation = New CtrlStationTextBox
        m_ctlStartStation.Initialize(TextBox_StartStation)
        m_ctlEndStation = New CtrlStationTextBox
        m_ctlEndStation.Initialize(TextBox_EndStation)
        m_ctlProfileListView = New CtrlProfileListView
        m_ctlProfileListView.Initialize(m_lvProfiles, m_ctlStartStation, m_ctlEndStation)
    End Sub

    Private Sub Button_Done_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button_Done.Click
        Me.Close()
    End Sub

    Private Sub Button_Help_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        openHelp()
    End Sub

    Private Sub Button_CreateReport_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button_CreateReport.Click
        ' With nothing checked, a message is shown and no progress bar or temporary file is
        ' started.
        If (m_ctlProfileListView.WinListView.CheckedItems.Count = 0) Then
            ReportUtilities.ACADMsgBox(My.Resources.ProjectResources.Profile_Msg_SelectOneFirst, Nothing, MsgBoxStyle.OkOnly)
            Return
        End If
        ''  Create report.
        ''  Progress bar BEGIN, set upper limit.
        m_ctlProgressBar.ProgressBegin(m_ctlProfileListView.WinListView.CheckedItems.Count)
        Try
			'Step 1 Get temporary html file name  '
			Dim strTempHtmlFileName As String = ReportConverter.GetRandomTempHtmlPath()

			WriteHtmlReport(strTempHtmlFileName)

			'Since we generate the report in HTML and the file then by HTML engine and converter
			'Step 2 Convert to user selected file type
			Select Case Me.m_ctlSaveReport.ReportFileType
				Case ReportConverter.FileType.Html
					ReportConverter.GenerateReportFileFromHTML(strTempHtmlFileName, Me.m_ctlSaveReport.SavePath, ReportConverter.FileType.Html)
				Case ReportConverter.FileType.Text
					ReportConverter.GenerateReportFileFromHTML(strTempHtmlFileName, Me.m_ctlSaveReport.SavePath, ReportConverter.FileType.Text)
				Case ReportConverter.FileType.Doc
					ReportConverter.GenerateReportFileFromHTML(strTempHtmlFileName, Me.m_ctlSaveReport.SavePath, ReportConverter.FileType.Doc)
				Case ReportConverter.FileType.Excel
					ReportConverter.GenerateReportFileFromHTML(strTempHtmlFileName, Me.m_ctlSaveReport.SavePath, ReportConverter.FileType.Excel)
				Case ReportConverter.FileType.Pdf
					ReportConverter.GenerateReportFileFromHTML(strTempHtmlFileName, Me.m_ctlSaveReport.SavePath, ReportConverter.FileType.Pdf)
			End Select
		Catch ex As Exception
			m_ctlProgressBar.ProgressEnd()
			ReportUtilities.ACADMsgBox(ex.Message, Nothing, MsgBoxStyle.OkOnly)
			Return
		End Try

        m_ctlProgressBar.ProgressEnd()
        ReportUtilities.OpenFileByDefaultBrowser(m_ctlSaveReport.SavePath)
    End Sub
#End Region

#Region "print profile information"
    ''' <summary>
    ''' Writes the page head, title, centred heading, user settings and date, then one section per
    ''' checked profile, then closes body and html.
    ''' </summary>
    Private Sub WriteHtmlReport(ByVal fileName As String)
        Dim iHtmlWriter As New ReportWriter(fileName)
        iHtmlWriter.HtmlBegin()
        iHtmlWriter.RenderHeader(My.Resources.ProjectResources.ProfPVICurve_Html_Title)
        iHtmlWriter.BodyBegin()
        iHtmlWriter.RenderH(My.Resources.ProjectResources.ProfPVICurve_Html_Header, 1, "center")
        iHtmlWriter.RenderUserSetting()
        iHtmlWriter.RenderDateInfo()

        '   walk down profile list, for user checked ones print its info in HTML
        Dim oItem As System.Windows.Forms.ListViewItem
        For Each oItem In m_ctlProfileListView.WinListView.CheckedItems
            ' A failing profile is swallowed here, so its section may be partial or missing while
            ' the remaining profiles are still written.
            Try
                ' Each list item's Tag holds its profile; the station range comes from that item
                ' through the list controller.
                AppendReport(CType(oItem.Tag, AeccProfile), m_ctlProfileListView.StartRawStation(oItem),
                                m_ctlProfileListView.EndRawStation(oItem), iHtmlWriter)
            Catch ex As Exception
                '   keep going with other profiles/alignments, if fails on this one
            End Try
            ' Stepped even when the profile failed, so the bar still reaches its upper limit.
            m_ctlProgressBar.PerformStep()
        Next
        iHtmlWriter.BodyEnd()
        iHtmlWriter.HtmlEnd()
    End Sub

    ''' <summary>
    ''' Writes one profile's section: a rule, the name, the description, the station range, and a
    ''' table whose layout depends on the profile type.
    ''' </summary>
    Private Sub AppendReport(ByVal oProfile As AeccProfile, ByVal stationStart As Double,
                             ByVal stationEnd As Double, ByVal oHtmlWriter As ReportWriter)

        ' Both operands of Or are evaluated; either one being Nothing leaves the section unwritten
        ' without an error.
        If oProfile Is Nothing Or oHtmlWriter Is Nothing Then Exit Sub

        '   ok, extract data and output
        Dim strTmp As String

        oHtmlWriter.RenderHr()

        strTmp = My.Resources.ProjectResources.ProfPVICurve_Html_ProfileNameLabel
        strTmp += " " + oProfile.Name
        oHtmlWriter.RenderLine(strTmp, False)
        strTmp = String.Format(My.Resources.ProjectResources.Common_Html_Description_One_Param, oProfile.Description)
        oHtmlWriter.RenderLine(strTmp, False)

        Dim sBeg As String
        Dim sEnd As String
        ' Both ends of the range are formatted against the profile's alignment before being placed
        ' in the range text.
        sBeg = ReportUtilities.GetStationStringWithDerived(oProfile.Alignment, stationStart)
        sEnd = ReportUtilities.GetStationStringWithDerived(oProfile.Alignment, stationEnd)
        strTmp = String.Format(My.Resources.ProjectResources.Alignment_Html_Station_Range, sBeg, sEnd)
        oHtmlWriter.RenderLine(strTmp, False)

        '------------------------------------------------------
        '   extract stuff
        ProfPVICurve_ExtractData.ExtractData(oProfile, stationStart, stationEnd)

        '------------------------------------------------------
        '   write data out
        '   skip a line and then write out column header
        oHtmlWriter.RenderBr()

        '   write out PVI info and curve info
        oHtmlWriter.TableBegin("1", "100%")

        '   Existing ground profile has different format of output
        If oProfile.Type = AeccProfileType.aeccExistingGround Then
            ' Existing ground gets three columns: PVI index, station (entry 0) and grade out
            ' (entry 2); no curve details are printed for this type.
            oHtmlWriter.TrBegin()
            oHtmlWriter.RenderTd(My.Resources.ProjectResources.ProfPVICurve_Html_TblTitle_PVI, True, "left")
            oHtmlWriter.RenderTd(My.Resources.ProjectResources.ProfPVICurve_Html_TblTitle_Station, True, "left")
            oHtmlWriter.RenderTd(My.Resources.ProjectResources.ProfPVICurve_Html_TblTitle_GradeOut, True, "left")
            oHtmlWriter.TrEnd()

            Dim i As Integer
            ' Rows stop at the first Nothing entry, so the array can be longer than the data it
            ' holds.
            For i = 0 To UBound(ProfPVICurve_ExtractData.ProfileDataArr)
                If ProfPVICurve_ExtractData.ProfileDataArr(i) Is Nothing Then Exit For
                oHtmlWriter.TrBegin()
                ' The index prints as a plain integer, so PVI 3 shows as "3".
                oHtmlWriter.RenderTd(i.ToString(), False, "left")
                oHtmlWriter.RenderTd(ProfPVICurve_ExtractData.ProfileDataArr(i)(0), False, "left")
                oHtmlWriter.RenderTd(ProfPVICurve_ExtractData.ProfileDataArr(i)(2), False, "left")
                oHtmlWriter.TrEnd()
            Next
        ElseIf oProfile.Type = AeccProfileType.aeccFinishedGround Then
            ' Finished ground adds a curve-length column; a profile of any other type gets a table
            ' with no rows.
            oHtmlWriter.TrBegin()
            oHtmlWriter.RenderTd(My.Resources.ProjectResources.ProfPVICurve_Html_TblTitle_PVI, True, "left")
            oHtmlWriter.RenderTd(My.Resources.ProjectResources.ProfPVICurve_Html_TblTitle_Station, True, "left")
            oHtmlWriter.RenderTd(My.Resources.ProjectResources.ProfPVICurve_Html_TblTitle_GradeOut, True, "left")
            oHtmlWriter.RenderTd(My.Resources.ProjectResources.ProfPVICurve_Html_TblTitle_CurveLength, True, "left")
            oHtmlWriter.TrEnd()

            Dim nEntity As Integer
            Dim bHasCurve As Boolean
            Dim sCurveLength As String
            For nEntity = 0 To UBound(ProfPVICurve_ExtractData.ProfileDataArr)

                If ProfPVICurve_ExtractData.ProfileDataArr(nEntity) Is Nothing Then Exit For

                ' Entry 3 holds the curve data array, or Nothing when the PVI has no curve.
                If ProfPVICurve_ExtractData.ProfileDataArr(nEntity)(3) Is Nothing Then
                    bHasCurve = False
                Else
                    bHasCurve = True
                End If

                If bHasCurve Then
                    ' Index 11 of the curve array is the curve length, the same value printed in
                    ' WriteCurveInfo.
                    sCurveLength = ProfPVICurve_ExtractData.ProfileDataArr(nEntity)(3)(11)
                Else
                    ' A non-breaking space keeps the empty cell rendered in the bordered table.
                    sCurveLength = "&nbsp;"
                End If

                oHtmlWriter.TrBegin()
                oHtmlWriter.RenderTd(nEntity.ToString(), False, "left")
                oHtmlWriter.RenderTd(ProfPVICurve_ExtractData.ProfileDataArr(nEntity)(0), False, "left")
                oHtmlWriter.RenderTd(ProfPVICurve_ExtractData.ProfileDataArr(nEntity)(2), False, "left")
                oHtmlWriter.RenderTd(sCurveLength, False, "left")
                oHtmlWriter.TrEnd()

                If bHasCurve Then
                    ' The curve detail row is written right after its PVI row, so it sits beneath
                    ' that PVI.
                    WriteCurveInfoStr(nEntity, oHtmlWriter)
                End If
            Next
        End If

        oHtmlWriter.TableEnd()
        oHtmlWriter.RenderBr()
    End Sub

    Private Sub WriteCurveInfoStr(ByVal nNumber As Integer, ByVal oHtmlWriter As ReportWriter)
        ' An error in the header or detail writers resumes at the next statement here, so TdEnd
        ' and TrEnd still run and the table stays closed.
        On Error Resume Next
        oHtmlWriter.TrBegin()
        ' The first cell is left blank, under the PVI index column.
        oHtmlWriter.RenderTd("&nbsp;", False, "left")
        ' Queued before TdBegin so the column span applies to the cell that holds the curve
        ' details.
        oHtmlWriter.AddAttribute(HtmlTextWriterAttribute.Colspan, 4.ToString())
        oHtmlWriter.TdBegin("left")


        writeCurveInfoHeader(nNumber, oHtmlWriter)
        WriteCurveInfo(nNumber, oHtmlWriter)
        oHtmlWriter.TdEnd()
        oHtmlWriter.TrEnd()

    End Sub

    Private Sub writeCurveInfoHeader(ByVal nNumber As Integer, ByVal oHtmlWriter As ReportWriter)
        Dim strCurveType As String
        ' Index 0 of the curve array holds the curve type; any value other than sag is labelled
        ' crest.
        If (ProfPVICurve_ExtractData.ProfileDataArr(nNumber)(3)(0) = AeccProfileVerticalCurveType.aeccSag) Then
            strCurveType = My.Resources.ProjectResources.ProfPVICurve_Html_SagCurve
        Else
            strCurveType = My.Resources.ProjectResources.ProfPVICurve_Html_CrestCurve
        End If

        oHtmlWriter.RenderDiv(strCurveType, Nothing, 10, Nothing, 4)
    End Sub

    ''' <summary>
    ''' Curve array layout as read here: 1–2 PVC station and elevation, 3–4 PVT, 5–6 high point, 7–8
    ''' low point, 9 grade in, 10 change, 11 length, 12 K, 13–14 sight distances.
    ''' </summary>
    Private Sub WriteCurveInfo(ByVal nNumber As Integer, ByVal oHtmlWriter As ReportWriter)
        Dim vArray As Object
        vArray = ProfPVICurve_ExtractData.ProfileDataArr(nNumber)(3)
        ' Queued before TableBegin so the dashed top border applies to the nested table.
        oHtmlWriter.AddAttribute(HtmlTextWriterAttribute.Style, "BORDER-TOP: black 1px dashed")
        oHtmlWriter.TableBegin("0", Nothing)
        oHtmlWriter.TBodyBegin()

        ''  Row 1: PVC Station, Elevation		                        PVI Station, Elevation
        WriteTypeValueRecord2(My.Resources.ProjectResources.ProfPVICurve_Html_PVCStation, vArray(1), My.Resources.ProjectResources.ProfPVICurve_Html_Elevation, vArray(2), oHtmlWriter, True)
        ' PVI station and elevation come from the parent entry (0 and 1), not from the curve
        ' array.
        WriteTypeValueRecord2(My.Resources.ProjectResources.ProfPVICurve_Html_PVIStation, ProfPVICurve_ExtractData.ProfileDataArr(nNumber)(0), My.Resources.ProjectResources.ProfPVICurve_Html_Elevation, ProfPVICurve_ExtractData.ProfileDataArr(nNumber)(1), oHtmlWriter, False)

        ''  Row 2: PVT Station, Elevation		                        Grade In
        WriteTypeValueRecord2(My.Resources.ProjectResources.ProfPVICurve_Html_PVTStation, vArray(3), My.Resources.ProjectResources.ProfPVICurve_Html_Elevation, vArray(4), oHtmlWriter, False)

        ' The high point row is written only when index 5 holds a String; if TypeName reports
        ' anything else, such as "Nothing", the row is skipped.
        If (TypeName(vArray(5)) = "String") Then
            ''  Row 3:  High Point,
            WriteTypeValueRecord2(My.Resources.ProjectResources.ProfPVICurve_Html_HighPoint, vArray(5), My.Resources.ProjectResources.ProfPVICurve_Html_Elevation, vArray(6), oHtmlWriter, False)
        End If

        ' The low point row follows the same rule, using index 7.
        If (TypeName(vArray(7)) = "String") Then
            ''  Row 4:  Low Point
            WriteTypeValueRecord2(My.Resources.ProjectResources.ProfPVICurve_Html_LowPoint, vArray(7), My.Resources.ProjectResources.ProfPVICurve_Html_Elevation, vArray(8), oHtmlWriter, False)
        End If

        ''  Row 5:  Grade In                                            Grade Out
        WriteTypeValueRecord2(My.Resources.ProjectResources.ProfPVICurve_Html_GradeIn, vArray(9), My.Resources.ProjectResources.ProfPVICurve_Html_GradeOut, ProfPVICurve_ExtractData.ProfileDataArr(nNumber)(2), oHtmlWriter, True)

        ''  Row 6:  Change                                                                     K
        WriteTypeValueRecord2(My.Resources.ProjectResources.ProfPVICurve_Html_Change, vArray(10), My.Resources.ProjectResources.ProfPVICurve_Html_K, vArray(12), oHtmlWriter, False)

        ''  Row 7:  Curve Length                                        Sight Distance
        WriteTypeValueRecord2(My.Resources.ProjectResources.ProfPVICurve_Html_CurveLength, vArray(11), "", "", oHtmlWriter, True)
        ''  Row 8
        ''  If Sag curve, label it as Headlight Distance;
        ''  If crest curve, label it as Minimum Passing Sight & Minimum Stopping Sight
        If (vArray(0) = AeccProfileVerticalCurveType.aeccSag) Then
            WriteTypeValueRecord2(My.Resources.ProjectResources.ProfPVICurve_Html_HeadlightDistance, vArray(13), "", "", oHtmlWriter, False)
        Else
            WriteTypeValueRecord2(My.Resources.ProjectResources.ProfPVICurve_Html_PassingDistance, vArray(13), My.Resources.ProjectResources.ProfPVICurve_Html_StoppingDistance, vArray(14), oHtmlWriter, True)
        End If
        oHtmlWriter.TBodyEnd()
        oHtmlWriter.TableEnd()
    End Sub

    ''' <summary>
    ''' Writes one four-cell row: label, right-aligned value, label, right-aligned value. When
    ''' bInterval is True every cell gets an extra argument of 6; otherwise value cells pass Nothing
    ''' there and label cells omit it.
    ''' </summary>
    Public Sub WriteTypeValueRecord2(ByVal sType1 As String, ByVal sValue1 As String, ByVal sType2 As String, ByVal sValue2 As String, ByVal oHtmlWriter As ReportWriter, Optional ByVal bInterval As Boolean = False)
        oHtmlWriter.TrBegin()
        If bInterval Then
            oHtmlWriter.RenderTd(sType1, False, "left", Nothing, 6)
            oHtmlWriter.RenderTd(sValue1, False, "right", 10, 6, 10)
            oHtmlWriter.RenderTd(sType2, False, "left", Nothing, 6)
            oHtmlWriter.RenderTd(sValue2, False, "right", 10, 6, 10)
        Else
            oHtmlWriter.RenderTd(sType1, False, "left")
            oHtmlWriter.RenderTd(sValue1, False, "right", 10, Nothing, 10)
            oHtmlWriter.RenderTd(sType2, False, "left")
            oHtmlWriter.RenderTd(sValue2, False, "right", 10, Nothing, 10)
        End If
        oHtmlWriter.TrEnd()
    End Sub

#End Region

#Region "help"

    Private Sub openHelp()
        ' Opens help at the topic identifier for this report.
        Report.ReportApplication.InvokeHelp("IDH_AECC_REPORTS_CREATE_PVI_STATION_AND_CURVE_REPORT")
    End Sub

#End Region

    Private Sub m_btnCheckAll_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles m_btnCheckAll.Click
        Dim oItem As System.Windows.Forms.ListViewItem
        ' Works on m_lvProfiles directly, the same list view that the profile controller wraps, so
        ' Create Report sees these checks.
        For Each oItem In m_lvProfiles.Items
            oItem.Checked = True
        Next
    End Sub

    Private Sub m_btnUncheckAll_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles m_btnUncheckAll.Click
        Dim oItem As System.Windows.Forms.ListViewItem
        For Each oItem In m_lvProfiles.Items
            oItem.Checked = False
        Next
    End Sub

    Private Sub m_btnRefresh_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles m_btnRefresh.Click
        ' Moves focus to the list and then clears it before reloading.
        m_ctlProfileListView.WinListView.Focus()
        Me.m_ctlProfileListView.WinListView.Clear()

        ' Clearing the alignments resets both station controllers before they are initialized
        ' again.
        Me.m_ctlStartStation.Alignment = Nothing
        Me.m_ctlEndStation.Alignment = Nothing

        ' Initialize the report dialog controlers
        m_ctlStartStation.Initialize(TextBox_StartStation)
        m_ctlEndStation.Initialize(TextBox_EndStation)
        ' Reinitializes in the same order as Load, so the reloaded list is bound to the freshly
        ' reset station controllers.
        m_ctlProfileListView.Initialize(Me.m_lvProfiles, m_ctlStartStation, m_ctlEndStation)
    End Sub
End Class
