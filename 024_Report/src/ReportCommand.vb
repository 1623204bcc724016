' Registers AutoCAD commands under one command group, and each command launches a report. Every
' report command except metes-and-bounds first calls UpdateUserLocalSetting. It then calls its
' report form's Run inside Try, and calls RestoreThreadLocalSetting in Finally, so the setting is
' put back even when the report throws. The shared Run helper lets other code start a registered
' command by sending its name to the active document's command line.
Imports Autodesk.AutoCAD.Runtime

Public Class ReportCommand

    ''' <summary>
    ''' Every CommandMethod attribute here uses this group name, and it must be a Const because
    ''' attribute arguments have to be compile-time constants.
    ''' </summary>
    Private Const sReportCommandGroup As String = "AeccReportCommands"

    Shared Function IsExpired() As Boolean
        Dim expired As Date = New Date(2015, 8, 1, 0, 0, 0, DateTimeKind.Utc)
        ' Both sides are in UTC, so the result does not depend on the machine's time zone, and it
        ' turns True from the cutoff instant onward.
        Return IIf(Date.Now.ToUniversalTime() >= expired, True, False)
    End Function

    ''' <summary>
    ''' The Modal flag means AutoCAD starts this only when no other command is in progress.
    ''' </summary>
    <CommandMethod(sReportCommandGroup, "AeccReportMetesAndBounds", CommandFlags.Modal)> Shared Sub CmdReportMetesAndBounds()

        ' Unlike the other report commands, this call has no local-setting update and restore
        ' around it.
        MetesAndBounds.MetesAndBoundCommand()

    End Sub

    <CommandMethod(sReportCommandGroup, "AeccReportHorizAlign", CommandFlags.Modal)> Shared Sub CmdReportHorizAlignReport()

        ' This runs before Try, so if it throws, the Finally restore is skipped and no restore
        ' runs without a matching update.
        ReportUtilities.UpdateUserLocalSetting()
        Try
            ReportForm_AcAlignment.Run()
        Finally
            ReportUtilities.RestoreThreadLocalSetting()
        End Try

    End Sub

    ' Slope stake Report
    <CommandMethod(sReportCommandGroup, "AeccReportCorridorSlopeStake", CommandFlags.Modal)> Shared Sub CmdReportCorridorSlopeStake()

        ReportUtilities.UpdateUserLocalSetting()
        Try
            ReportForm_CorridorSlopeStake.Run()
        Finally
            ReportUtilities.RestoreThreadLocalSetting()
        End Try

    End Sub

    <CommandMethod(sReportCommandGroup, "AeccReportProfile", CommandFlags.Modal)> Shared Sub CmdReportProfile()

        ReportUtilities.UpdateUserLocalSetting()
        Try
            ReportForm_AcProfile.Run()
        Finally
            ReportUtilities.RestoreThreadLocalSetting()
        End Try

    End Sub

    <CommandMethod(sReportCommandGroup, "AeccReportProfilePVCurve", CommandFlags.Modal)> Shared Sub ProfilePVCurve()

        ReportUtilities.UpdateUserLocalSetting()
        Try
            ReportForm_ProfPVCurve.Run()
        Finally
            ReportUtilities.RestoreThreadLocalSetting()
        End Try

    End Sub

    'InterSection Curve Report
    <CommandMethod(sReportCommandGroup, "AeccReportProfilePVICurve", CommandFlags.Modal)> Shared Sub CmdReportProfilePVICurve()

        ReportUtilities.UpdateUserLocalSetting()
        Try
            ReportForm_ProfPVICurve.Run()
        Finally
            ReportUtilities.RestoreThreadLocalSetting()
        End Try

    End Sub

    <CommandMethod(sReportCommandGroup, "AeccReportAlignOffset", CommandFlags.Modal)> Shared Sub CmdReportAlignOffset()

        ReportUtilities.UpdateUserLocalSetting()
        Try
            ReportForm_OffsetAlignment.Run()
        Finally
            ReportUtilities.RestoreThreadLocalSetting()
        End Try

    End Sub
    ''' <summary>
    '''  Run the command in Autocad Command line.
    ''' </summary>
    ''' <param name="commandName">The assigned command name.</param>
    Public Shared Sub Run(ByVal commandName As String)
        Dim doc = ReportApplication.ActiveDocument
        ' The trailing line feed acts as Enter to submit the command, which AutoCAD queues rather
        ' than running at once. The flags activate the document and echo the command at the
        ' prompt.
        doc.SendStringToExecute(commandName & vbLf, True, False, True)
    End Sub

End Class
