' Runs a dialog that reports the offset between two alignments in the active Civil 3D drawing. The
' user picks a main and an offset alignment, an optional profile for each, a station range, an
' increment and whether to include geometry points. Create Report passes these to
' AlignOffset_ExtractData.ExtractData, which fills shared fields (_data and the two
' station-equation flags) that AppendReport then reads. The rows go into a temporary HTML file
' through ReportWriter. That file is then turned into the chosen output, by Word automation for
' .doc or by ReportConverter otherwise. Changing the selection in either alignment list reloads
' that side's profile combo and enables or disables Create Report.
Imports System.IO
Imports System.Runtime.InteropServices
Imports System.Text

Imports Word = Microsoft.Office.Interop.Word

Imports Autodesk
Imports Autodesk.AECC.Interop.UiRoadway
Imports Autodesk.AECC.Interop.Land

Imports Autodesk.AutoCAD.ApplicationServices
Imports Autodesk.AutoCAD.DatabaseServices

Friend Class ReportForm_OffsetAlignment

    ''' <summary>
    ''' Wrappers for the main alignment's station range; m_lvMain_SelectedIndexChanged rebinds both
    ''' to the selected alignment, and their text becomes the range passed to ExtractData.
    ''' </summary>
    Private m_ctbMainStartSta As CtrlStationTextBox
    Private m_ctbMainEndSta As CtrlStationTextBox
    ''' <summary>
    ''' Offset-side wrappers are bound to TextBoxes created in Load rather than designer controls;
    ''' AppendReport sends only the main range to ExtractData.
    ''' </summary>
    Private m_ctbOffStartSta As CtrlStationTextBox
    Private m_ctbOffEndSta As CtrlStationTextBox
    ''' <summary>
    ''' Controllers that fill the two alignment lists; Load needs the station wrappers built first
    ''' because Initialize receives them.
    ''' </summary>
    Private m_clvMain As CtrlAlignmentListView
    Private m_clvOffset As CtrlAlignmentListView
    Private m_ctlProgressBar As CtrlProgressBar
    Private m_ctlSavePath As CtrlSaveReportFile

    'Station Settings
    Private m_iStaUnit As Integer = ReportApplication.AeccXDatabase.Settings.DrawingSettings.AmbientSettings.StationSettings.Unit.Value
    Private m_iStaPrec As Integer = ReportApplication.AeccXDatabase.Settings.DrawingSettings.AmbientSettings.StationSettings.Precision.Value
    Private m_iStaRounding As Integer = ReportApplication.AeccXDatabase.Settings.DrawingSettings.AmbientSettings.StationSettings.Rounding.Value
    Private m_iStaSign As Integer = ReportApplication.AeccXDatabase.Settings.DrawingSettings.AmbientSettings.StationSettings.Sign.Value
    ''' <summary>
    ''' Numeric delimiter code, mapped to a character in Load.
    ''' </summary>
    Private m_iStaDelimChar As Integer = ReportApplication.AeccXDatabase.Settings.DrawingSettings.AmbientSettings.StationSettings.StationDelimiterCharacter.Value
    Private m_bStaUnitIndicator As Boolean = True

    Private m_sStartSta As String = ""
    Private m_sEndSta As String = ""
    ''' <summary>
    ''' Declared without a type, so it is an Object; Load stores the delimiter string here and
    ''' AppendReport passes it to ExtractData.
    ''' </summary>
    Private m_sStaDelim = ""
    Private m_dStartSta As Double = 0.0
    Private m_dEndSta As Double = 0.0

    ''' <summary>
    ''' Win32 shlwapi call that shortens a path to fit cchMax characters, counting the terminating
    ''' null; ConvertToDoc uses it for long drawing names.
    ''' </summary>
    <DllImport("shlwapi.dll", CharSet:=CharSet.Auto)>
    Private Shared Function PathCompactPathEx(<Out> pszOut As StringBuilder, szPath As String, cchMax As Integer, dwFlags As Integer) As Boolean
    End Function

    Public Sub New()
        Call InitializeComponent()
    End Sub

    ''' <summary>
    ''' Entry point: a main alignment and a different offset alignment are needed, so a count of 1
    ''' or less shows a message and the dialog is never opened.
    ''' </summary>
    Public Shared Sub Run()
        If CtrlAlignmentListView.GetAlignmentCount(True) <= 1 Then
            MessageBox.Show(My.Resources.ProjectResources.Str_Msg_Offset_Alignment_Only_One_Alignment, _
            My.Resources.ProjectResources.Str_Caption_Civil_3D_Reports, MessageBoxButtons.OK, MessageBoxIcon.Information)
            Exit Sub
        Else
            Call ReportUtilities.RunModalDialog(New ReportForm_OffsetAlignment())
        End If
    End Sub

    ''' <summary>
    ''' Order matters here: each station wrapper exists before its list view's Initialize, and an
    ''' item is selected before FillProfileList reads SelectedItems(0).
    ''' </summary>
    Private Sub ReportForm_OffsetAlignment_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        'Initialize controls for main alignment
        m_ctbMainStartSta = New CtrlStationTextBox
        m_ctbMainStartSta.Initialize(TextBox_StartStation)
        m_ctbMainEndSta = New CtrlStationTextBox
        m_ctbMainEndSta.Initialize(TextBox_EndStation)
        m_clvMain = New CtrlAlignmentListView
        m_clvMain.Initialize(m_lvMain, m_ctbMainStartSta, m_ctbMainEndSta)

        ' Selecting raises m_lvMain_SelectedIndexChanged, which checks the item and binds the main
        ' station wrappers; SubItems(1) is the name column (LvCol.kName).
        m_lvMain.Items(0).Selected = True
        Call FillProfileList(m_lvMain.SelectedItems(0).SubItems(1).Text, Combo_Profile)

        'Initialize controls for offset alignment
        Dim txtOffStartSta As New TextBox
        Dim txtOffEndSta As New TextBox
        m_ctbOffStartSta = New CtrlStationTextBox
        m_ctbOffStartSta.Initialize(txtOffStartSta)
        m_ctbOffEndSta = New CtrlStationTextBox
        m_ctbOffEndSta.Initialize(txtOffEndSta)
        m_clvOffset = New CtrlAlignmentListView
        m_clvOffset.Initialize(m_lvOffset, m_ctbOffStartSta, m_ctbOffEndSta)

        ' The offset list starts on its second entry so the two sides differ by default; a
        ' single-entry list falls back to the first.
        If m_lvOffset.Items.Count > 1 Then
            m_lvOffset.Items(1).Selected = True
        Else
            m_lvOffset.Items(0).Selected = True
        End If
        Call FillProfileList(m_lvOffset.SelectedItems(0).SubItems(1).Text, Combo_OffsetProfile)

        ' Maps the drawing's delimiter code: 1, 3 and any unknown code give "+", 2 gives "-", 4
        ' "_" and 5 a space. For example, code 4 makes the delimiter "_".
        Select Case m_iStaDelimChar
            Case 1
                m_sStaDelim = "+"
            Case 2
                m_sStaDelim = "-"
            Case 3
                m_sStaDelim = "+"
            Case 4
                m_sStaDelim = "_"
            Case 5
                m_sStaDelim = " "
            Case Else
                m_sStaDelim = "+"
        End Select

        m_ctlProgressBar = New CtrlProgressBar
        m_ctlProgressBar.Initialize(ProgressBar_Creating, GroupBox_Progress)

        ' Owns the save path text box and browse button; ReportFileType and SavePath are read at
        ' report time.
        m_ctlSavePath = New CtrlSaveReportFile(TextBox_SaveReport, Button_Save, False, False)
        ' Defaults: geometry points included and a station increment of 50.
        CheckBoxGeometryPoints.Checked = True
        NumericUpDown_StationInc.Value = CDec(50)

    End Sub

    ''' <summary>
    ''' Finds the alignment by name, opening each id read-only until one matches. With no match,
    ''' thisAlign is left as the last alignment opened; with no alignments it stays Nothing,
    ''' GetProfileIds throws and the empty Catch absorbs it.
    ''' </summary>
    Private Sub FillProfileList(ByVal sAlign As String, ByRef profileCombo As ComboBox)

        Dim doc As Document = Core.Application.DocumentManager.MdiActiveDocument
        Dim aIDs As ObjectIdCollection = Civil.ApplicationServices.CivilApplication.ActiveDocument.GetAlignmentIds
        ' Objects are only opened ForRead, so the transaction is disposed in Finally without a
        ' Commit.
        Dim trans As Transaction = doc.TransactionManager.StartTransaction

        Dim thisAlign As Civil.DatabaseServices.Alignment = Nothing
        Dim profileIds As ObjectIdCollection
        Dim profile As Civil.DatabaseServices.Profile

        Try
            For Each idThis As ObjectId In aIDs
                thisAlign = trans.GetObject(idThis, OpenMode.ForRead)
                If thisAlign.Name = sAlign Then Exit For
            Next

            profileIds = thisAlign.GetProfileIds

            profileCombo.Items.Clear()
            For Each profileId As ObjectId In profileIds
                profile = trans.GetObject(profileId, OpenMode.ForRead)
                profileCombo.Items.Add(profile.Name)
            Next

            profileCombo.Items.Add("<none>")
            profileCombo.SelectedIndex = 0

        Catch
        Finally
            trans.Dispose()
        End Try

    End Sub

    ''' <summary>
    ''' Looks up the alignment by position: alignCombo.SelectedIndex indexes straight into
    ''' GetAlignmentIds, so that combo must list alignments in the collection's order.
    ''' </summary>
    Private Sub FillProfileList(ByVal alignCombo As ComboBox, ByRef profileCombo As ComboBox)

        Dim doc As Document = Core.Application.DocumentManager.MdiActiveDocument
        Dim aIDs As ObjectIdCollection = Civil.ApplicationServices.CivilApplication.ActiveDocument.GetAlignmentIds
        Dim trans As Transaction = doc.TransactionManager.StartTransaction

        Dim selectedAlign As Civil.DatabaseServices.Alignment
        Dim profileIds As ObjectIdCollection
        Dim profile As Civil.DatabaseServices.Profile

        Try
            selectedAlign = trans.GetObject(aIDs(alignCombo.SelectedIndex), OpenMode.ForRead)

            profileIds = selectedAlign.GetProfileIds

            profileCombo.Items.Clear()
            For Each profileId As ObjectId In profileIds
                profile = trans.GetObject(profileId, OpenMode.ForRead)
                profileCombo.Items.Add(profile.Name)
            Next

            profileCombo.Items.Add("<none>")
            profileCombo.SelectedIndex = 0

        Catch
        Finally
            trans.Dispose()
        End Try

    End Sub

    ''' <summary>
    ''' Writes HTML to a random temp path, then converts it to SavePath. Any exception shows a
    ''' message and returns before the saved file is opened.
    ''' </summary>
    Private Sub Button_CreateReport_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button_CreateReport.Click

        Dim strReportFullPath As String = ""

        Try
            strReportFullPath = ReportConverter.GetRandomTempHtmlPath()
            Call WriteHtmlReport(strReportFullPath)
            If m_ctlSavePath.ReportFileType = ReportConverter.FileType.Doc Then
                Call ConvertToDoc(strReportFullPath, m_ctlSavePath.SavePath)
            Else
                ReportConverter.GenerateReportFileFromHTML(strReportFullPath, m_ctlSavePath.SavePath, m_ctlSavePath.ReportFileType)
            End If
        Catch ex As System.Exception
            MessageBox.Show(ex.Message, My.Resources.ProjectResources.Str_Caption_Civil_3D_Reports, _
                            MessageBoxButtons.OK, MessageBoxIcon.Error)
            Exit Sub
        End Try
        ReportUtilities.OpenFileByDefaultBrowser(m_ctlSavePath.SavePath)
    End Sub

    ''' <summary>
    ''' Shares openHelp with the F1 HelpRequested handler below.
    ''' </summary>
    Private Sub Button_Help_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        Call openHelp()
    End Sub

    Private Sub ReportForm_HelpRequested(ByVal sender As Object, ByVal hlpevent As System.Windows.Forms.HelpEventArgs) Handles Me.HelpRequested
        Call openHelp()
    End Sub

    Private Sub Button_Done_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button_Done.Click
        Me.Close()
    End Sub
    ''' <summary>
    ''' Page layout: the title goes in both the HTML header and a centered H1, then the user
    ''' settings table, a rule and the data table.
    ''' </summary>
    Private Sub WriteHtmlReport(ByVal tempFileName As String)

        Dim rw As New ReportWriter(tempFileName)

        rw.HtmlBegin()
        rw.RenderHeader(My.Resources.ProjectResources.AlignRelationReport_Html_Title)
        rw.RenderH(My.Resources.ProjectResources.AlignRelationReport_Html_Title, 1, "center")

        RenderUserSetting(rw)

        AppendReport(rw)

        rw.HtmlEnd()

    End Sub

    ''' <summary>
    ''' Renders a full-width table of the user-entered fields, two cells per row except the last
    ''' row, which holds only Author. Any exception is absorbed, so report creation goes on without
    ''' it.
    ''' </summary>
    Public Sub RenderUserSetting(ByVal rw As ReportWriter)
        Dim sContractNo As String = ""
        Dim sRoute As String = ""
        Dim sCoRtePm As String = ""
        Dim sAnnotation As String = ""
        Dim sAuthor As String = ""

        Try
            sContractNo = TextBox_ContractNo.Text
            sRoute = TextBox_Route.Text
            sCoRtePm = TextBox_CoRtePm.Text
            sAnnotation = TextBox_Annotation.Text
            sAuthor = Textbox_Author.Text

            rw.TableBegin("0", "100%")

            rw.TrBegin()
            rw.RenderTd("ID No: " & sContractNo, True, "left")
            rw.RenderTd("County - Route: " & sRoute, True, "left")
            rw.TrEnd()

            rw.TrBegin()
            rw.RenderTd("Description: " & sAnnotation, True, "left")
            rw.RenderTd("PM: " & sCoRtePm, True, "left")
            rw.TrEnd()

            rw.TrBegin()
            rw.RenderTd("Author: " & sAuthor, True, "left")
            rw.TrEnd()


            rw.TableEnd()

        Catch ex As Exception

        End Try
    End Sub


    Private Sub AppendReport(ByVal rw As ReportWriter)

        rw.RenderHr()

        Dim sHtmlBeginTable As String = String.Empty

        Dim bProfileVisible As Boolean
        If (Combo_Profile.Text = "<none>") Or (Combo_OffsetProfile.Text = "<none>") Then
            bProfileVisible = False
        Else
            bProfileVisible = True
        End If

        Dim sAlign1Name As String = m_lvMain.SelectedItems(0).SubItems(1).Text
        Dim sAlign2Name As String = m_lvOffset.SelectedItems(0).SubItems(1).Text

        ' Must run before anything below, because _data and the _bAlign1HasStaEq/_bAlign2HasStaEq
        ' flags are filled by this call. The range is passed as the main boxes' raw text, and the
        ' Decimal increment is converted to Double.
        Call AlignOffset_ExtractData.ExtractData(sAlign1Name, sAlign2Name, Combo_Profile.SelectedIndex, Combo_OffsetProfile.SelectedIndex, _
                                                 TextBox_StartStation.Text, TextBox_EndStation.Text, CDbl(NumericUpDown_StationInc.Value), _
                                                 CheckBoxGeometryPoints.Checked, m_sStaDelim)

        Dim col1Data As AlignOffset_ExtractData.AlignmentData = Nothing

        Dim sCol1StaHeaderText As String = String.Empty
        Dim sCol2StaHeaderText As String = String.Empty
        ' An alignment with station equations shows both stations in one cell, raw first,
        ' separated by " | "; the header text says so.
        If AlignOffset_ExtractData._bAlign1HasStaEq Then
            sCol1StaHeaderText = "[Raw Station] | [Station w/Equation]"
        Else
            sCol1StaHeaderText = "Station"
        End If

        If AlignOffset_ExtractData._bAlign2HasStaEq Then
            sCol2StaHeaderText = "[Raw Station] | [Station w/Equation]"
        Else
            sCol2StaHeaderText = "Station"
        End If

        ' The table is opened with raw HTML, so it is closed with raw HTML at the end;
        ' ConvertToDoc finds it as Word's second table.
        sHtmlBeginTable = "<TABLE id=ID_ProfileTable borderoAlignment='0' width=""100%"" >"
        rw.Render(sHtmlBeginTable)

        ' Row 1 puts each alignment and profile name over its own columns; blank cells pad it to
        ' the column count.
        If bProfileVisible Then
            '        Row 1        
            rw.TrBegin()
            rw.RenderTd(sAlign1Name, True, "center")
            rw.RenderTd(Combo_Profile.Text, True, "center")
            rw.RenderTd(sAlign2Name, True, "center")
            rw.RenderTd(Combo_OffsetProfile.Text, True, "center")
            rw.RenderTd(" ", False, "left")
            rw.RenderTd(" ", False, "left")
            rw.TrEnd()

            '        Row 2        
            rw.TrBegin()
            rw.RenderTd(sCol1StaHeaderText, True, "center")
            rw.RenderTd("Elevation", True, "center")
            rw.RenderTd(sCol2StaHeaderText, True, "center")
            rw.RenderTd("Elevation", True, "center")
            rw.RenderTd("Offset", True, "center")
            rw.RenderTd("Delta Z", True, "center")
            rw.TrEnd()

        Else
            '        Row 1        
            rw.TrBegin()
            rw.RenderTd(sAlign1Name, True, "center")
            rw.RenderTd(sAlign2Name, True, "center")
            rw.RenderTd(" ", False, "left")
            rw.TrEnd()

            '        Row 2        
            rw.TrBegin()
            rw.RenderTd(sCol1StaHeaderText, True, "center")
            rw.RenderTd(sCol2StaHeaderText, True, "center")
            rw.RenderTd("Offset", True, "center")
            rw.TrEnd()

        End If


        '        Row 3        

        If bProfileVisible Then
            ' Row 3 is a blank spacer matching the column count of the header rows.
            rw.TrBegin()
            rw.RenderTd(" ", False, "left")
            rw.RenderTd(" ", False, "left")
            rw.RenderTd(" ", False, "left")
            rw.RenderTd(" ", False, "left")
            rw.RenderTd(" ", False, "left")
            rw.RenderTd(" ", False, "left")
            rw.TrEnd()
        Else
            rw.TrBegin()
            rw.RenderTd(" ", False, "left")
            rw.RenderTd(" ", False, "left")
            rw.RenderTd(" ", False, "left")
            rw.TrEnd()
        End If

        ' One row per _data entry, keyed by Double, in the collection's enumeration order.
        For Each dKey As Double In AlignOffset_ExtractData._data.Keys
            col1Data = CType(AlignOffset_ExtractData._data(dKey), AlignOffset_ExtractData.AlignmentData)
            rw.TrBegin()
            If bProfileVisible Then
                If AlignOffset_ExtractData._bAlign1HasStaEq Then
                    rw.RenderTd(col1Data.Sta1_Raw & " | " & col1Data.Sta1_Eq, False, "center")
                Else
                    rw.RenderTd(col1Data.Sta1_Raw, False, "center")
                End If

                rw.RenderTd(col1Data.Elev1, False, "center")

                If AlignOffset_ExtractData._bAlign2HasStaEq Then
                    rw.RenderTd(col1Data.Sta2_Raw & " | " & col1Data.Sta2_Eq, False, "center")
                Else
                    rw.RenderTd(col1Data.Sta2_Raw, False, "center")
                End If

                rw.RenderTd(col1Data.Elev2, False, "center")
                rw.RenderTd(col1Data.Offset, False, "center")
                rw.RenderTd(col1Data.DeltaZ, False, "center")

            Else
                If AlignOffset_ExtractData._bAlign1HasStaEq Then
                    rw.RenderTd(col1Data.Sta1_Raw & " | " & col1Data.Sta1_Eq, False, "center")
                Else
                    rw.RenderTd(col1Data.Sta1_Raw, False, "center")
                End If

                If AlignOffset_ExtractData._bAlign2HasStaEq Then
                    rw.RenderTd(col1Data.Sta2_Raw & " | " & col1Data.Sta2_Eq, False, "center")
                Else
                    rw.RenderTd(col1Data.Sta2_Raw, False, "center")
                End If

                rw.RenderTd(col1Data.Offset, False, "center")
            End If
            rw.TrEnd()
        Next

        ' Closes the table opened by the raw Render call above, then adds a rule and a break.
        rw.Render("</Table><HR/>")
        rw.RenderBr()
    End Sub

    Private Sub openHelp()
        ReportApplication.InvokeHelp("IDH_AECC_REPORTS_CREATE_PI_STATION_REPORT")
    End Sub


    ''' <summary>
    ''' Main and offset are compared by name (SubItems(1)); a match disables Create Report. With no
    ''' selection on either side SelectedItems(0) throws, and the callers' Try blocks absorb it.
    ''' </summary>
    Private Sub CheckAlignments()
        'Disable the Make Report for the same alignment
        If m_lvMain.SelectedItems(0).SubItems(1).Text = m_lvOffset.SelectedItems(0).SubItems(1).Text Then
            Button_CreateReport.Enabled = False
        Else
            Button_CreateReport.Enabled = True
        End If
    End Sub


    ''' <summary>
    ''' Reopens the temporary HTML in Word, sets page margins, builds the header and footer, removes
    ''' horizontal rules, marks heading rows and saves as a Word 97-2003 .doc. Finally always closes
    ''' the document and quits Word.
    ''' </summary>
    Private Sub ConvertToDoc(ByVal fileFrom As String, ByVal fileTo As String)

        Dim appWord As Word.Application = Nothing
        Dim docWord As Word.Document = Nothing

        Try
            ' This is late-bound through COM, so Word must be installed on the machine. Any
            ' failure in the conversion is passed on to the caller and no .doc is written.
            appWord = CType(CreateObject("Word.Application"), Word.Application)
            appWord.DisplayAlerts = Word.WdAlertLevel.wdAlertsNone

            docWord = appWord.Documents.Open(fileFrom, False)
            ' Web view during editing; normal view is restored just before SaveAs.
            docWord.ActiveWindow.View.Type = Word.WdViewType.wdWebView

            ' The old output is removed before layout, so if a later step throws, no file is left
            ' at fileTo.
            If File.Exists(fileTo) Then
                File.Delete(fileTo)
            End If

            ' InchesToPoints uses 72 points per inch, so 7.5 in becomes 540 points; this is the
            ' footer's right tab stop.
            Dim sectionWidth As Integer =  _
                CInt(appWord.InchesToPoints(7.5F))
            Dim sectionHeight As Integer =  _
                CInt(appWord.InchesToPoints(5.5F))

            docWord.PageSetup.Orientation =  _
                Word.WdOrientation.wdOrientPortrait

            ' Each section gets the same margins: 1 in top and header distance, 0.5 in sides and
            ' bottom, 0.25 in footer distance.
            For Each sectObj As Word.Section In docWord.Sections
            With sectObj
                .PageSetup.TopMargin =  _
                    appWord.InchesToPoints(1.0F)
                .PageSetup.RightMargin =  _
                    appWord.InchesToPoints(0.5F)
                .PageSetup.LeftMargin =  _
                    appWord.InchesToPoints(0.5F)
                .PageSetup.BottomMargin =  _
                    appWord.InchesToPoints(0.5F)
                .PageSetup.HeaderDistance =  _
                    appWord.InchesToPoints(1.0F)
                .PageSetup.FooterDistance =  _
                    appWord.InchesToPoints(0.25F)
            End With
            Next

            Dim inpCoRtePm As String = TextBox_CoRtePm.Text
            Dim inpAnnotation As String = TextBox_Annotation.Text
            Dim inpAuthor As String = Textbox_Author.Text
            Dim inpRoute As String = TextBox_Route.Text
            Dim inpContractNo As String = TextBox_ContractNo.Text
            Dim drawName As String = ""
            Dim unitName As String = ""
            ' Unit label: metric drawings say Meters; foot drawings choose US Survey Feet or
            ' International Feet from the conversion flag.
            Dim unitZone As AeccSettingsUnitZone = ReportApplication.AeccXDocument.Settings.DrawingSettings.UnitZoneSettings

            If unitZone.DrawingUnits = AeccDrawingUnitType.aeccDrawingUnitMeters Then
                unitName = "Meters"
            Else
                If unitZone.FootToMeterConversionFlag = AeccFootToMeterConversionFlag.aeccUseUsSurveyFoot Then
                    unitName = "US Survey Feet"
                Else
                    unitName = "International Feet"
                End If
            End If
            drawName = ReportApplication.ActiveDocument.Name.ToString()
            ' Names over 70 characters are compacted into a 71-character buffer (70 plus the
            ' null), so the footer line stays short.
            If (drawName.Length > 70) Then
                Dim sb = New StringBuilder(71)
                PathCompactPathEx(sb, drawName, 70, 0)
                drawName = sb.ToString()
            End If

            ' InsertBefore adds text at the front of the range, so the header is written back to
            ' front. The last call ("Id: …") ends up first: Id, tab, report title, tab, route on
            ' line one; description, two tabs, CoRtePm on line two.
            Dim rng As Word.Range = _
                docWord.Sections(1).Headers( _
                Word.WdHeaderFooterIndex. _
                wdHeaderFooterPrimary).Range
            Dim tabs As Word.TabStops = _
                rng.Paragraphs.TabStops
            tabs.ClearAll()

            ' Header tab stops: left at 0, center at 3.75 in (270 pt) and right at 7.5 in (540
            ' pt), to fit the tab-separated header text.
            tabs.Add(0.0F,  _
                     Word.WdTabAlignment.wdAlignTabLeft, Word.WdTabLeader.wdTabLeaderSpaces)
            tabs.Add(appWord.InchesToPoints(3.75F), _
                     Word.WdTabAlignment.wdAlignTabCenter, Word.WdTabLeader.wdTabLeaderSpaces)
            tabs.Add(appWord.InchesToPoints(7.5F), _
                     Word.WdTabAlignment.wdAlignTabRight, Word.WdTabLeader.wdTabLeaderSpaces)

            rng.Font.Size = 10.0F

            rng.InsertBefore(inpCoRtePm & vbNewLine)
            rng.InsertBefore("Project Description: " & _
                inpAnnotation & _
                Chr(9) & Chr(9))
            rng.InsertBefore(inpRoute & vbNewLine)
            rng.InsertBefore("Alignment Offset Report" & _
                Chr(9))

            rng.InsertBefore("Id: " & inpContractNo & Chr(9))

            rng = docWord.Sections(1). _
                Footers(Word.WdHeaderFooterIndex. _
                wdHeaderFooterPrimary).Range
            rng.Font.Size = 10.0F

            ' The footer is also built back to front. NumPages is added, " of " goes before it,
            ' the range collapses to its start and the Page field goes in front. The result reads
            ' "page of pages" after the filename, author, units and date lines.
            rng.Fields.Add(rng,  _
                Word.WdFieldType.wdFieldNumPages, , False)
            rng.InsertBefore(" of ")
            rng.Collapse(Word.WdCollapseDirection. _
                wdCollapseStart)
            rng.Fields.Add(rng,  _
                Word.WdFieldType.wdFieldPage, , False)

            rng.InsertBefore(Chr(9))
            ' DateTime.Now.ToString uses the current culture's date and time format.
            rng.InsertBefore(DateTime.Now.ToString & vbNewLine)
            rng.InsertBefore("Project units: " & _
                unitName & Chr(9))

            rng.InsertBefore("Generated by: " & _
                inpAuthor & vbNewLine)
            rng.InsertBefore("Filename: " & _
                drawName & Chr(9))

            ' Footer stops: left at 0 and right at sectionWidth (540 pt), so each line's second
            ' item sits at the right margin.
            tabs = rng.Paragraphs.TabStops
            tabs.ClearAll()

            tabs.Add(0.0F, _
                     Word.WdTabAlignment.wdAlignTabLeft, Word.WdTabLeader.wdTabLeaderSpaces)
            tabs.Add(sectionWidth,  _
                     Word.WdTabAlignment.wdAlignTabRight, Word.WdTabLeader.wdTabLeaderSpaces)

            ' Word turns the HTML horizontal rules from RenderHr and the closing <HR/> into
            ' horizontal-line inline shapes; those are deleted here.
            For Each shaper As Word.InlineShape In docWord.InlineShapes
            If shaper.Type = _
               Word.WdInlineShapeType.wdInlineShapeHorizontalLine Then
                shaper.Delete()
            End If
            Next

            ' Table 1 is RenderUserSetting's table and table 2 is the data table. Its name row and
            ' column-heading row are set to repeat on each page, with a bottom border under the
            ' headings.
            Dim tab As Word.Table = docWord.Tables(2)

            tab.Rows(1).HeadingFormat = True

            tab.Rows(2).HeadingFormat = True
            tab.Rows(2).Borders( _
               Word.WdBorderType.wdBorderBottom). _
                Visible = True

            docWord.ActiveWindow.View.Type = Word.WdViewType.wdNormalView



            docWord.SaveAs(fileTo,  _
                           Word.WdSaveFormat.wdFormatDocument)
        Catch
            Throw
        Finally
            If docWord IsNot Nothing Then
                ' Casting to _Document and _Application picks the Close and Quit methods over the
                ' same-named interop events.
                CType(docWord, Word._Document).Close()
                docWord = Nothing
            End If

            If appWord IsNot Nothing Then
                CType(appWord, Word._Application).Quit()
                appWord = Nothing
            End If
        End Try

    End Sub


    ''' <summary>
    ''' Makes the checkbox follow the selection. For the selected item it finds the alignment by
    ''' name and binds its COM object to both main station wrappers, then checks the pair and
    ''' reloads the main profile combo.
    ''' </summary>
    Private Sub m_lvMain_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles m_lvMain.SelectedIndexChanged

        Dim lvItem As ListViewItem

        Try
            For Each lvItem In m_lvMain.Items
                If Not lvItem.Selected Then
                    lvItem.Checked = False
                Else
                    lvItem.Checked = True

                    Dim doc As Document = Core.Application.DocumentManager.MdiActiveDocument
                    Dim aIDs As ObjectIdCollection = Civil.ApplicationServices.CivilApplication.ActiveDocument.GetAlignmentIds
                    Dim trans As Transaction = doc.TransactionManager.StartTransaction

                    Dim thisAlign As Civil.DatabaseServices.Alignment = Nothing

                    Try
                        For Each idThis As ObjectId In aIDs
                            thisAlign = trans.GetObject(idThis, OpenMode.ForRead)
                            If thisAlign.Name = m_lvMain.SelectedItems(0).SubItems(1).Text Then Exit For
                        Next
                    Catch
                    Finally
                        trans.Dispose()
                    End Try

                    m_ctbMainStartSta.Alignment = CType(thisAlign.AcadObject, IAeccAlignment)
                    m_ctbMainEndSta.Alignment = CType(thisAlign.AcadObject, IAeccAlignment)
                End If
            Next

            Call CheckAlignments()
            Call FillProfileList(m_lvMain.SelectedItems(0).SubItems(1).Text, Combo_Profile)

        Catch
        End Try

    End Sub

    ''' <summary>
    ''' Forces the checked state back to match selection, so clicking a checkbox cannot change which
    ''' alignment is used.
    ''' </summary>
    Private Sub m_lvMain_ItemChecked(ByVal sender As Object, ByVal e As System.Windows.Forms.ItemCheckedEventArgs) Handles m_lvMain.ItemChecked

        If Not e.Item.Selected Then
            e.Item.Checked = False
        Else
            e.Item.Checked = True
        End If

    End Sub

    ''' <summary>
    ''' Same check sync as the main list, but the offset station wrappers are not rebound here; only
    ''' the check, the comparison and the offset profile combo are refreshed.
    ''' </summary>
    Private Sub m_lvOffset_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles m_lvOffset.SelectedIndexChanged

        Dim lvItem As ListViewItem

        Try

            For Each lvItem In m_lvOffset.Items
                If Not lvItem.Selected Then
                    lvItem.Checked = False
                Else
                    lvItem.Checked = True
                End If
            Next

            Call CheckAlignments()
            Call FillProfileList(m_lvOffset.SelectedItems(0).SubItems(1).Text, Combo_OffsetProfile)

        Catch
        End Try

    End Sub

    Private Sub m_lvOffset_ItemChecked(ByVal sender As Object, ByVal e As System.Windows.Forms.ItemCheckedEventArgs) Handles m_lvOffset.ItemChecked

        If Not e.Item.Selected Then
            e.Item.Checked = False
        Else
            e.Item.Checked = True
        End If

    End Sub

    ''' <summary>
    ''' Column positions in the alignment list views; kName = 1 matches the SubItems(1) reads used
    ''' throughout this form.
    ''' </summary>
    Public Enum LvCol
        kInclude = 0
        kName = 1
        kDescription = 2
        kStartStation = 3
        kEndStation = 4
        kStartStaEq = 5
        kEndStaEq = 6
    End Enum

End Class
