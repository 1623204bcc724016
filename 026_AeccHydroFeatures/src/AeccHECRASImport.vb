' Imports a HEC-RAS text export into Civil 3D through a dialog that runs in two passes over the
' same file. On load the form fills its site, style and label-set lists. Browse then scans the
' chosen file for profile names, stream IDs and a count of cross-sections per stream, and enables
' Import only after that scan finishes. Import reopens the file and reads the selected stream's
' centerline to build an alignment. For each of that stream's cross-sections it collects the
' station and per-profile water elevations, draws water-surface extent lines, and then replaces
' that stream's profiles. Both passes rely on fixed column positions and exact end-marker lines,
' so the file's section order matters.
Imports AeccHydroFeaturesLib

Public Class AeccHECRASImport

    ''' <summary>
    ''' Profile names in file order; name N pairs with elevation column N+1 of the import array and
    ''' with the layer "stream-name".
    ''' </summary>
    Private m_Profnames As New List(Of String)
    ''' <summary>
    ''' Path chosen by Browse, reopened by Import; "" means no file was picked.
    ''' </summary>
    Private m_FName As String = ""
    ''' <summary>
    ''' Site name created on load, so the site list always has at least this entry to pick from.
    ''' </summary>
    Private m_DefaultSiteName As String = My.Resources.AeccHF_RASimport
    ''' <summary>
    ''' Stream name to number of cross-sections found for it; keys match case exactly, unlike the
    ''' list box lookup.
    ''' </summary>
    Private m_dictStreamToCrossSections As New Dictionary(Of String, Integer)

    ''' <summary>
    ''' Fills each picker and selects its first entry; everything runs in one Try, so an exception
    ''' at any step, such as SelectedIndex 0 on an empty list, leaves the later lists unfilled.
    ''' </summary>
    Private Sub AeccHECRASImport_Load(ByVal sender As System.Object, _
                            ByVal e As System.EventArgs) Handles MyBase.Load

        Try

            C3DFuncs.AddSite(m_DefaultSiteName)

            Dim SiteList As String() = C3DFuncs.LoadC3DObjectList(C3DFuncs.eC3DObjectType.kSites, Nothing, Nothing)
            FSiteList.Items.AddRange(SiteList)
            ' The none entry is appended after the sites, so index 0 selects a real site.
            FSiteList.Items.Add(C3DFuncs.GetNoneName)
            FSiteList.SelectedIndex = 0

            Dim AlignStyleList As String() = C3DFuncs.LoadC3DObjectList(C3DFuncs.eC3DObjectType.kAlignmentStyles, Nothing, Nothing)
            FAlignStyleList.Items.AddRange(AlignStyleList)
            FAlignStyleList.SelectedIndex = 0

            Dim AlignLabelList As String() = C3DFuncs.LoadC3DObjectList(C3DFuncs.eC3DObjectType.kAlignmentLabelSet, Nothing, Nothing)
            FAlignLabelSetList.Items.AddRange(AlignLabelList)
            FAlignLabelSetList.SelectedIndex = 0

            Dim ProfStyleList As String() = C3DFuncs.LoadC3DObjectList(C3DFuncs.eC3DObjectType.kProfileStyles, Nothing, Nothing)
            ProfileStyle.Items.AddRange(ProfStyleList)
            ProfileStyle.SelectedIndex = 0

            Dim ProfLabelList As String() = C3DFuncs.LoadC3DObjectList(C3DFuncs.eC3DObjectType.kProfileLabelSet, Nothing, Nothing)
            FProfileLabelSetList.Items.AddRange(ProfLabelList)
            FProfileLabelSetList.SelectedIndex = 0

        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Exclamation, C3DFuncs.GetCivilAppName)
        End Try

    End Sub

    ''' <summary>
    ''' First pass over the file. It collects profile names and streams, counts cross-sections per
    ''' stream and shows those counts, but keeps no geometry; Import re-reads the file for that.
    ''' </summary>
    Private Sub Browse_Click(ByVal sender As System.Object, _
                            ByVal e As System.EventArgs) Handles Browse.Click

        Dim FileString As String = ""
        Dim varWholeLine As String = ""
        Dim FileNum As Integer = FreeFile()
        Try
            ' Cleared before the dialog opens, so even a cancelled pick leaves no stale streams or
            ' counts from an earlier file.
            Streamnames.Items.Clear()
            m_dictStreamToCrossSections.Clear()
            m_Profnames.Clear()

            Dim IniDir As String = CoreStuff.GetDwgPath
            m_FName = OpenSDFFile(IniDir)

            If m_FName <> "" Then
                FileString = m_FName
                FileName.Text = FileString
                ' Input mode with LineInput; reading past the end throws, which the Catch below
                ' reports, so a file missing any marker searched for here ends the scan there.
                FileOpen(FileNum, m_FName, OpenMode.Input)
                varWholeLine = LineInput(FileNum)

                'First do a Check To Determine if This is an HEC RAS Export
                Dim SearchString As String = "# RAS"
                ' OrElse stops a line shorter than five characters from reaching Substring, which
                ' would throw.
                If varWholeLine.Length < SearchString.Length OrElse varWholeLine.Substring(0, SearchString.Length) <> SearchString Then

                    FileName.ForeColor = Color.Red
                    FileName.Text = My.Resources.AeccHF_NotAHECRASExport
                    FileClose(FileNum)
                    Return

                End If

                Dim i As Integer = 0

                'Space Characters for where to start searching
                SearchString = "NUMBER OF PROFILES:"
                Dim FoundIt As Boolean = False
                Dim StreamText As String = "STREAM ID:"
                Dim XSectionText As String = "CROSS-SECTION:"

                ' The label must begin at index 2, after two leading characters; FoundIt only
                ' changes when the line is long enough, so shorter lines are skipped.
                i = 2
                Do
                    If varWholeLine.Length >= (i + SearchString.Length) Then
                        FoundIt = (varWholeLine.Substring(i, SearchString.Length) = SearchString)
                    End If
                    If FoundIt = False Then
                        varWholeLine = LineInput(FileNum)
                    End If
                Loop Until FoundIt = True

                If varWholeLine.Length >= 2 Then
                    ' Keeps the text after the label: "  NUMBER OF PROFILES: 3" gives " 3" from
                    ' index 21, and Integer.Parse accepts the leading space.
                    ProfCount.Text = varWholeLine.Substring(i + SearchString.Length)
                Else
                    ProfCount.Text = ""
                End If

                If ProfCount.Text.Length <> 0 Then
                    Dim L As Integer = 0
                    Dim PC As Integer = Integer.Parse(ProfCount.Text)
                    ' One line after the count is skipped, then each of the next PC lines gives a
                    ' name from index 3 on, so "   PF 1" yields "PF 1"; a shorter line throws.
                    varWholeLine = LineInput(FileNum)
                    For L = 0 To PC - 1
                        varWholeLine = LineInput(FileNum)
                        m_Profnames.Add(varWholeLine.Substring(3))
                    Next
                End If

                i = 1
                SearchString = "ENDSTREAMNETWORK:"
                ' Stream network pass. Stream IDs sit at index 1, and the loop stops only on a
                ' line exactly equal to "ENDSTREAMNETWORK:" with no padding.
                Do While varWholeLine <> SearchString

                    If varWholeLine.Length >= (i + StreamText.Length) Then
                        FoundIt = (varWholeLine.Substring(i, StreamText.Length) = StreamText)
                        If FoundIt = True Then

                            Dim tempStreamName As String = varWholeLine.Substring(i + StreamText.Length)
                            tempStreamName = tempStreamName.Trim
                            ' FindStringExact matches the whole name, ignoring case, so only a name
                            ' already listed is treated as present.
                            Dim temp As Integer = Streamnames.FindStringExact(tempStreamName)
                            If temp = -1 Then

                                Streamnames.Items.Add(tempStreamName)
                                Streamnames.SelectedIndex = 0

                                ' Each new stream starts at zero; the cross-section pass below
                                ' adds to it.
                                m_dictStreamToCrossSections.Add(tempStreamName, 0)

                            End If

                        End If
                    End If

                    varWholeLine = LineInput(FileNum)

                Loop
                SearchString = "END CROSS-SECTIONS:"
                ' For each "CROSS-SECTION:" at index 2, the next line's "STREAM ID:" at index 4
                ' names the stream whose count goes up by one.
                Do While varWholeLine <> SearchString

                    If varWholeLine.Length >= (i + XSectionText.Length) Then
                        i = 2
                        FoundIt = (varWholeLine.Substring(i, XSectionText.Length) = XSectionText)
                        If FoundIt = True Then
                            varWholeLine = LineInput(FileNum)
                            i = 4
                            If varWholeLine.Length >= (i + StreamText.Length) Then
                                FoundIt = (varWholeLine.Substring(i, StreamText.Length) = StreamText)
                                If FoundIt = True Then

                                    ' Looks the key up with exact case; a stream not collected in
                                    ' the network pass throws KeyNotFoundException, which the
                                    ' Catch reports.
                                    m_dictStreamToCrossSections(varWholeLine.Substring(i + StreamText.Length).Trim) += 1

                                End If
                            End If
                        End If
                    End If
                    varWholeLine = LineInput(FileNum)

                Loop
                ' Shows the count for the selected stream. If no stream was found, SelectedItem is
                ' Nothing and the call throws into the Catch.
                UpdateSectionCount()

                FileClose(FileNum)
                ' Import becomes usable only here, after every section was read without error.
                ImportButton.Enabled = True

            End If

        Catch ex As Exception
            ' Closes the file number taken by FreeFile, whether or not the failure happened after
            ' it was opened.
            FileClose(FileNum)
            MsgBox(ex.Message, MsgBoxStyle.Exclamation, C3DFuncs.GetCivilAppName)
        End Try

    End Sub

    Private Sub BtnHelp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnHelp.Click
        AeccC3DCOM.OpenHelp("IDH_AECC_EXTENSION_HEC_RAS_IMPORT_ALIGNMENT")
    End Sub

    Private Sub AeccHECRASImport_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles MyBase.KeyDown
        Select Case e.KeyCode
            Case Keys.F1
                AeccC3DCOM.OpenHelp("IDH_AECC_EXTENSION_HEC_RAS_IMPORT_ALIGNMENT")
        End Select
    End Sub

    Private Sub OKButton_Click(ByVal sender As System.Object, _
                                ByVal e As System.EventArgs) Handles OKButton.Click
        Err.Clear()
        Me.Close()
    End Sub

    ''' <summary>
    ''' Second pass. It builds the alignment from the centerline, then fills one row per matching
    ''' cross-section and adds the profiles from those rows.
    ''' </summary>
    Private Sub ImportButton_Click(ByVal sender As System.Object, _
                                ByVal e As System.EventArgs) Handles ImportButton.Click
        ' The form is hidden while drawing and shown again at the end whatever the outcome.
        Me.Hide()
        Dim IsAlignmentSuccess As Boolean = False
        Dim fileNum As Integer
        Dim varWholeLine As String
        fileNum = FreeFile()
        Try

            Dim SectionNum As Integer
            ' These counts come from the text boxes Browse filled; SectCount reflects the stream
            ' selected now, and it sizes the array rows below.
            SectionNum = Integer.Parse(SectCount.Text)

            Dim ProfileNum As Integer
            ProfileNum = Integer.Parse(ProfCount.Text)

            ' Any picker with no selection makes ToString throw, caught below before any drawing.
            Dim FSiteName As String = FSiteList.SelectedItem.ToString
            Dim varStreamname As String = Streamnames.SelectedItem.ToString
            varStreamname = varStreamname.Trim
            Dim FAlignStyleName As String = FAlignStyleList.SelectedItem.ToString
            Dim FAlignLabelSetName As String = FAlignLabelSetList.SelectedItem.ToString
            Dim FProfileStyleName As String = ProfileStyle.SelectedItem.ToString
            Dim FProfileLabelSetName As String = FProfileLabelSetList.SelectedItem.ToString

            'Import Centerline 

            FileOpen(fileNum, m_FName, OpenMode.Input)

            ' End markers are matched exactly, leading spaces included: " END:" closes a
            ' centerline point list and "  END:" closes a cross-section block.
            Dim endtag As String = "END:"
            Dim enddatapointstag As String = " " + endtag
            Dim endcrosssectiontag As String = "  " + endtag

            ' Starts as an empty array of length 0 and grows two values (X, Y) per point.
            Dim CenterLinePointList(-1) As Double
            varWholeLine = LineInput(fileNum)
            Dim StreamText As String = "STREAM ID:"
            Dim SearchString As String = "ENDSTREAMNETWORK:"
            Dim i As Integer = 1
            Dim FoundIt As Boolean = False
            ' Reads the stream network up to its end marker. Each block for the selected stream
            ' appends its centerline points, and the file position left at "ENDSTREAMNETWORK:" is
            ' where the cross-section search below resumes.
            Do While varWholeLine <> SearchString

                If varWholeLine.Length >= (i + StreamText.Length) Then
                    FoundIt = (varWholeLine.Substring(i, StreamText.Length) = StreamText)
                    If FoundIt = True Then

                        If varWholeLine.Substring(i + StreamText.Length).Trim = varStreamname Then

                            i = 1
                            Dim CenterLineText As String = "CENTERLINE:"
                            ' Scans forward from the matching stream ID line to "CENTERLINE:" at
                            ' index 1.
                            Do
                                If varWholeLine.Length >= (i + CenterLineText.Length) Then
                                    FoundIt = (varWholeLine.Substring(i, CenterLineText.Length) = CenterLineText)
                                End If
                                If FoundIt = False Then
                                    varWholeLine = LineInput(fileNum)
                                End If
                            Loop Until FoundIt = True

                            Dim Xstr As String = ""
                            Dim XYstr As String = ""
                            Dim tempLength As Integer = CenterLinePointList.Length
                            Dim LeftLength As Integer = 0

                            varWholeLine = LineInput(fileNum)

                            ' Every point line must have at least two commas; with fewer, InStr
                            ' returns 0 and Substring(0, -1) throws.
                            Do While varWholeLine <> enddatapointstag

                                ReDim Preserve CenterLinePointList(tempLength + 1)

                                If CenterLinePointList.Length = tempLength + 2 Then

                                    ' For "  5000.0, 2000.5, 0" the comma is at 9, so X is "
                                    ' 5000.0". The rest, " 2000.5, 0", has its comma at 8, giving
                                    ' Y " 2000.5"; the third field is ignored.
                                    LeftLength = InStr(1, varWholeLine, ",")
                                    Xstr = varWholeLine.Substring(0, LeftLength - 1)
                                    varWholeLine = varWholeLine.Substring(LeftLength)

                                    LeftLength = InStr(1, varWholeLine, ",")
                                    XYstr = varWholeLine.Substring(0, LeftLength - 1)

                                    CenterLinePointList(tempLength) = Double.Parse(CleanString(Xstr), System.Globalization.CultureInfo.InvariantCulture)
                                    CenterLinePointList(tempLength + 1) = Double.Parse(CleanString(XYstr), System.Globalization.CultureInfo.InvariantCulture)

                                    ' tempLength is the next free slot, so the array stays x0, y0,
                                    ' x1, y1 and so on.
                                    tempLength = tempLength + 2

                                End If

                                varWholeLine = LineInput(fileNum)

                            Loop

                        End If

                    End If
                End If
                varWholeLine = LineInput(fileNum)
            Loop

            'Import Alignment

            Dim IsAnotherAligmentSuccess As Boolean = C3DFuncs.AddAlignment(FSiteName, CenterLinePointList, varStreamname, FAlignStyleName, FAlignLabelSetName)
            ' Profiles and extent lines are produced only when the alignment was added.
            If IsAnotherAligmentSuccess = True Then
                IsAlignmentSuccess = True

                ' Rows are cross-sections of this stream in file order; column 0 is the station
                ' and columns 1 to ProfileNum are elevations. For example, 10 sections and 3
                ' profiles give a 10 by 4 array.
                Dim RoadBedSurfaceArray(SectionNum - 1, ProfileNum) As Double

                'import profiles

                i = 4
                Dim found As Boolean = False
                ' Cross-section stream IDs sit at index 4, against index 1 in the network, so this
                ' finds the first cross-section block.
                Do
                    If varWholeLine.Length >= (i + StreamText.Length) Then
                        found = (varWholeLine.Substring(i, StreamText.Length) = StreamText)
                    End If
                    If found = False Then
                        varWholeLine = LineInput(fileNum)
                    End If

                Loop Until found = True

                Dim CS As Integer = 0
                Dim endreach As String = "END CROSS-SECTIONS:"
                ' Walks every cross-section block until "END CROSS-SECTIONS:", filling a row only
                ' for blocks whose stream matches.
                Do While varWholeLine <> endreach

                    If varWholeLine.Substring(i + StreamText.Length).Trim = varStreamname Then

                        ' The station is read from the second line after the stream ID line.
                        varWholeLine = LineInput(fileNum)
                        varWholeLine = LineInput(fileNum)

                        Dim stationstring As Double = 0
                        Dim QL As Integer = InStr(1, varWholeLine, ":")
                        If varWholeLine.Length >= QL Then
                            ' Keeps only the text after the colon, QL being the 1-based colon
                            ' position, and CleanString drops any letters. For example, "
                            ' STATION: 105.2" has its colon at 14, so Substring(14)
                            ' gives " 105.2", which cleans to "105.2".
                            stationstring = Double.Parse(CleanString(varWholeLine.Substring(QL)), System.Globalization.CultureInfo.InvariantCulture)
                        End If

                        SearchString = "WATER ELEVATION:"
                        i = 4
                        found = False
                        ' The elevations follow "WATER ELEVATION:" at index 4, so the values start
                        ' at index 20 (fullXS).
                        Do
                            If varWholeLine.Length >= (i + SearchString.Length) Then
                                found = (varWholeLine.Substring(i, SearchString.Length) = SearchString)
                            End If
                            If found = False Then
                                varWholeLine = LineInput(fileNum)
                            End If
                        Loop Until found = True

                        Dim fullXS As Integer = (i + SearchString.Length)

                        If varWholeLine.Length >= fullXS Then
                            varWholeLine = varWholeLine.Substring(fullXS)
                        End If

                        RoadBedSurfaceArray(CS, 0) = stationstring

                        'Deal with the Vertical Offsets at each profile
                        Dim TempProfVal As String = ""
                        ' Each profile takes the text before the next comma, read with Val. For "
                        ' 101.5, 102.3" this gives 101.5, then 102.3 when no comma is left. If
                        ' values run out, the last one repeats for the remaining profiles, because
                        ' Substring(0) leaves the line unchanged.
                        For N As Integer = 1 To ProfileNum

                            QL = InStr(1, varWholeLine, ",")
                            If QL > 1 Then
                                TempProfVal = varWholeLine.Substring(0, QL - 1)
                            Else
                                TempProfVal = varWholeLine
                            End If

                            Dim doubleprofval As Double = Val(TempProfVal)

                            RoadBedSurfaceArray(CS, N) = doubleprofval

                            If varWholeLine.Length >= QL Then
                                varWholeLine = varWholeLine.Substring(QL)
                            End If

                        Next

                        'We have to wind past the vertical offsets that we already did.
                        varWholeLine = LineInput(fileNum)

                        'Now store left bank, right bank, thalweg here

                        found = False
                        ' The line after the elevations is tested for this header; without it the
                        ' block draws no extent lines but its row is still kept.
                        SearchString = "WATER SURFACE EXTENTS:"
                        If varWholeLine.Length >= (i + SearchString.Length) Then
                            found = (varWholeLine.Substring(i, SearchString.Length) = SearchString)
                        End If

                        If found = True Then

                            ' Exactly one line per profile, in the same order as m_Profnames, each
                            ' read as start X, start Y, end X, end Y.
                            varWholeLine = LineInput(fileNum)
                            Dim XYStart(2) As Double
                            Dim XYEnd(2) As Double

                            For N As Integer = 0 To ProfileNum - 1

                                Dim layername As Integer = N + 1
                                QL = InStr(1, varWholeLine, ",")

                                If QL > 1 Then
                                    ' Only the first field is parsed with Double.Parse, so text
                                    ' that cleans to "" throws; the others use Val, which gives 0
                                    ' for text it cannot read.
                                    XYStart(0) = Double.Parse(CleanString(varWholeLine.Substring(0, QL - 1)), System.Globalization.CultureInfo.InvariantCulture)
                                    If varWholeLine.Length >= QL Then
                                        varWholeLine = varWholeLine.Substring(QL)
                                        QL = InStr(1, varWholeLine, ",")

                                        If QL > 1 Then
                                            XYStart(1) = Val(varWholeLine.Substring(0, QL - 1))

                                            If varWholeLine.Length >= QL Then
                                                varWholeLine = varWholeLine.Substring(QL)
                                                QL = InStr(1, varWholeLine, ",")

                                                If QL > 1 Then
                                                    XYEnd(0) = Val(varWholeLine.Substring(0, QL - 1))
                                                    If varWholeLine.Length >= QL Then
                                                        varWholeLine = varWholeLine.Substring(QL)
                                                        XYEnd(1) = Val(varWholeLine)

                                                        ' Both ends take this profile's elevation from the
                                                        ' current row, so each drawn line is level at the
                                                        ' water surface.
                                                        XYStart(2) = RoadBedSurfaceArray(CS, layername)
                                                        XYEnd(2) = RoadBedSurfaceArray(CS, layername)

                                                        CoreStuff.SetCurrentLayer(varStreamname & "-" & m_Profnames(N))
                                                        CoreStuff.AddLine(XYStart, XYEnd)

                                                    End If
                                                End If
                                            End If
                                        End If
                                    End If
                                End If
                                ' A line is consumed even when a missing comma skipped its
                                ' drawing, so later profiles stay aligned with their lines.
                                varWholeLine = LineInput(fileNum)

                            Next
                        End If
                        ' Advances only for matching blocks, so row CS is the CS-th matching
                        ' section.
                        CS = CS + 1

                    End If

                    ' Skips to the "  END:" that closes the current block, matching or not.
                    Do Until varWholeLine = endcrosssectiontag
                        varWholeLine = LineInput(fileNum)
                    Loop

                    ' Searches onward for the next cross-section stream ID, stopping at the
                    ' end-of-section marker so the outer loop can finish.
                    If varWholeLine <> endreach Then
                        found = False
                        i = 4
                        Do
                            If varWholeLine.Length >= (i + StreamText.Length) Then
                                found = (varWholeLine.Substring(i, StreamText.Length) = StreamText)
                            End If
                            If found = False Then
                                varWholeLine = LineInput(fileNum)
                            End If
                        Loop Until found = True Or varWholeLine = endreach
                    End If

                Loop

                ' Removes any existing profiles with these names on the alignment before
                ' recreating them.
                For i = 0 To ProfileNum - 1
                    C3DFuncs.DelProf(FSiteName, varStreamname, m_Profnames(i))
                Next

                ' Profile i is built from column i + 1 over SectionNum rows, on its own
                ' stream-profile layer.
                For i = 0 To ProfileNum - 1
                    CoreStuff.SetCurrentLayer(varStreamname & "-" & m_Profnames(i))
                    C3DFuncs.AddProfile(FSiteName, varStreamname, m_Profnames(i), FProfileStyleName, FProfileLabelSetName, RoadBedSurfaceArray, i + 1, SectionNum)
                Next

            End If

        Catch ex As Exception
            ' Any failure suppresses the completion message, even when the alignment or some lines
            ' were already created.
            MsgBox(ex.Message, MsgBoxStyle.Exclamation, C3DFuncs.GetCivilAppName)
            IsAlignmentSuccess = False
        End Try

        'close open file
        FileClose(fileNum)

        ' The completion message is shown only when the alignment was added and nothing threw
        ' afterwards.
        Me.Show()
        If IsAlignmentSuccess Then
            Dim memesg As String = My.Resources.AeccHF_SDFImportCompleted
            MessageBox.Show(Me, memesg, C3DFuncs.GetCivilAppName, MessageBoxButtons.OK)
        End If

    End Sub

    Private Sub UserForm_QueryClose(ByVal Cancel As Integer, ByVal CloseMode As Integer)
        AeccC3DCOM.OpenHelp("IDH_AECC_EXTENSION_HEC_RAS_IMPORT_ALIGNMENT")
    End Sub

    ''' <summary>
    ''' Keeps only digits, "-" and ".". For example, "X= -12.5ft" gives "-12.5". An exponent letter
    ''' is dropped too, so "1.2E+03" becomes "1.203". With nothing kept it returns "", which Double.Parse
    ''' cannot convert.
    ''' </summary>
    Private Function CleanString(ByRef ToClean As String) As String

        Dim FinalString As String = ""

        Try

            Dim chrMid As String = ""

            ' Mid is 1-based, hence the loop from 1 to Len; Len of Nothing is 0, so Nothing also
            ' returns "".
            For i As Integer = 1 To Len(ToClean)
                chrMid = Mid(ToClean, i, 1)

                Select Case chrMid

                Case "0" To "9"

                    FinalString = FinalString + chrMid

                Case "-"

                    FinalString = FinalString + chrMid
                Case "."
                    FinalString = FinalString + chrMid

                End Select

            Next

        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Exclamation, C3DFuncs.GetCivilAppName)
        End Try

        Return FinalString

    End Function

    Private Sub HECRASButtonCheck()

        ' Browse needs both a site and an alignment style selected; each list's change event
        ' re-runs this check.
        If FAlignStyleList.SelectedItem Is Nothing = False And FSiteList.SelectedItem Is Nothing = False Then
            Browse.Enabled = True
        Else
            Browse.Enabled = False
        End If

    End Sub

    Private Sub FSiteList_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles FSiteList.SelectedIndexChanged
        HECRASButtonCheck()
    End Sub

    Private Sub FAlignStyleList_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles FAlignStyleList.SelectedIndexChanged
        HECRASButtonCheck()
    End Sub

    Public Function OpenSDFFile(Optional ByVal varDirectory As String = "") As String

        ' A Nothing directory is replaced by "" before it is passed to the dialog.
        If varDirectory Is Nothing Then
            varDirectory = ""
        End If

        Dim FileTypes As String = My.Resources.AeccHF_SDFFileFilters
        Dim DlgTitle As String = My.Resources.AeccHF_SelectSDFToImport

        ' Browse treats a returned "" as a cancelled pick.
        Return AeccShowCommonDialogs.ShowFileDlg(Me, True, FileTypes, varDirectory, DlgTitle)

    End Function

    Private Sub Streamnames_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Streamnames.SelectedIndexChanged
        ' Clearing or repopulating the list can fire this with no selection, and
        ' UpdateSectionCount would throw on Nothing.
        If Streamnames.SelectedItem IsNot Nothing Then
            UpdateSectionCount()
        End If
    End Sub

    Private Sub UpdateSectionCount()
        Dim stream As String = Streamnames.SelectedItem.ToString
        ' A stream missing from the dictionary shows "0" rather than throwing.
        If m_dictStreamToCrossSections.ContainsKey(stream) Then
            SectCount.Text = m_dictStreamToCrossSections(stream).ToString()
        Else
            SectCount.Text = "0"
        End If
    End Sub
End Class
