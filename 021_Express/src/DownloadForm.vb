' Downloads an update archive for the running product into an Updates folder beside the
' executable, with a progress bar tracking it. Activated picks the archive name from the assembly
' name. The button handler creates the folder and calls DownloadFile, which reports each block
' through DownloadProgress. The button caption is the shared state: "Cancel" while a copy runs and
' "Download" otherwise, and DownloadFile's loop stops once a second click flips it back.
Imports Microsoft.VisualBasic.Compatibility

Partial Friend Class DownloadForm
	Inherits System.Windows.Forms.Form
	Private NewsText As String
	Private FileText As String
	Private VersionText As String
	
	''' <summary>
	''' Late-binds the Scripting FileSystemObject; CreateFolder makes only the last path level,
	''' which here sits directly under the application directory.
	''' </summary>
	Public Sub FoldExists(ByRef Folder As String)
		Dim FileSys As Object
		FileSys = CreateObject("Scripting.FileSystemObject")
		If FileSys.FolderExists(Folder) = False Then
			FileSys.CreateFolder(Folder)
		End If
	End Sub
	
	Private Sub cmdDownload_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdDownload.Click
		Dim sFileName As String
		Dim strDownload As String
		
		' A click during the copy arrives here through DoEvents. Resetting the caption ends
		' DownloadFile's loop, and the first call then sees "Download" and closes the form without
		' the saved-file message.
		If cmdDownload.Text = "Cancel" Then
			cmdDownload.Text = "Download"
			On Error GoTo 0
			Exit Sub
		End If
		cmdDownload.Text = "Cancel"
		ProgressBar1.Value = 0
		ProgressBar1.Visible = True
		
        On Error GoTo ErrorHandler
        sFileName = My.Application.Info.DirectoryPath & "\Updates"
        'Check to see if the Updates folder exists and if not Create it
		FoldExists(sFileName)

		strDownload = "http://downloads.example/Downloads/" & FileText
		sFileName = My.Application.Info.DirectoryPath & "\Updates\" & FileText
		DownloadFile(strDownload, sFileName)
		
		' Caption "Download" means the user cancelled mid-copy; the target file was already
		' created, so a partial archive may be left in Updates.
		If cmdDownload.Text = "Download" Then
			ProgressBar1.Value = 0
			ProgressBar1.Visible = False
            On Error GoTo 0
            Me.Close()
            Exit Sub
		Else
			Me.Cursor = System.Windows.Forms.Cursors.Default
			' Caption still "Cancel" means the loop ended because the stream ran out, so the
			' archive is complete.
			If cmdDownload.Text = "Cancel" Then
				MsgBox("Your download has been saved to:" & Chr(13) & My.Application.Info.DirectoryPath & "\Updates" & Chr(13) & "Please read instructions contained therein for updating.")
				ProgressBar1.Visible = False
				cmdDownload.Text = "Download"
                On Error GoTo 0
                Me.Close()
                Exit Sub
			End If
		End If
ErrorHandler: 
		MsgBox("An error ocurred while downloading.", MsgBoxStyle.Information)
		Me.Cursor = System.Windows.Forms.Cursors.Default
		ProgressBar1.Visible = False
		cmdDownload.Text = "Download"
		FileClose()
        On Error GoTo 0
    End Sub
	
	Private Sub Command1_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Command1.Click
	End Sub
	
	Private Sub DownloadForm_Activated(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Activated
		' Activated fires on every activation, so this check keeps the version suffix from being
		' appended twice. Minor and Revision are joined with no separator before Val, so version
		' 2.0 revision 7 shows as 2.07.
		If InStr(Me.Label1.Text, " This version = ") = 0 Then
			Me.Label1.Text = Me.Label1.Text & " This version = " & Val(CStr(My.Application.Info.Version.Major) & "." & CStr(My.Application.Info.Version.Minor) & CStr(My.Application.Info.Version.Revision))
		End If
		cmdDownload.Text = "Download"
		cmdDownload.Enabled = False
        ' Any assembly name not listed leaves all three file names Nothing.
        Select Case My.Application.Info.AssemblyName
            Case "Hydro2004"
                NewsText = "Hydro2004News.txt"
                FileText = "Hydro2004u.zip"
                VersionText = "Hydro2004Update.txt"
            Case "Hydro2007"
                NewsText = "Hydro2007News.txt"
                FileText = "Hydro2007u.zip"
                VersionText = "Hydro2007Update.txt"
            Case "Storm2005"
                NewsText = "Storm2005News.txt"
                FileText = "Storm2005u.zip"
                VersionText = "Storm2005Update.txt"
            Case "HydraflowExpress"
                NewsText = "ExpressNews.txt"
                FileText = "Express2006u.zip"
                VersionText = "HydraflowExpressUpdate.txt"
            Case Else
                NewsText = Nothing
                FileText = Nothing
                VersionText = Nothing
        End Select
    End Sub
	
	Private Sub DownloadForm_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
        ' Centres the form on the primary screen and sets only X and Y, so the size is unchanged;
        ' a 1920-pixel screen and a 400-pixel form give X = 760.
        Me.SetBounds(CInt(VB6.TwipsToPixelsX((VB6.PixelsToTwipsX(System.Windows.Forms.Screen.PrimaryScreen.Bounds.Width) - VB6.PixelsToTwipsX(Me.Width)) / 2)), CInt(VB6.TwipsToPixelsY((VB6.PixelsToTwipsY(System.Windows.Forms.Screen.PrimaryScreen.Bounds.Height) - VB6.PixelsToTwipsY(Me.Height)) / 2)), 0, 0, System.Windows.Forms.BoundsSpecified.X Or System.Windows.Forms.BoundsSpecified.Y)
        Me.Text = "Download Program Updates"
        ProgressBar1.Visible = False
    End Sub
	
	Public Sub DownloadProgress(ByRef intPercent As String)
		ProgressBar1.Value = CSng(intPercent)
	End Sub
	
	''' <summary>
	''' Copies strURL to strDestination block by block and moves the bar as it goes. A click on
	''' Cancel sets the caption back to "Download" and stops the copy; a failure raises to the
	''' caller's error handler.
	''' </summary>
	Private Sub DownloadFile(ByRef strURL As String, ByRef strDestination As String)
		Dim Buffer(8191) As Byte
		Dim Count, Total, Length As Long
		Using Response As System.Net.WebResponse = System.Net.WebRequest.Create(strURL).GetResponse(), Source As System.IO.Stream = Response.GetResponseStream(), Target As New System.IO.FileStream(strDestination, System.IO.FileMode.Create)
			' ContentLength is -1 when the server sends no length, and the bar then stays where it
			' is.
			Length = Response.ContentLength
			Do
				Count = Source.Read(Buffer, 0, Buffer.Length)
				If Count <= 0 Then Exit Do
				Target.Write(Buffer, 0, CInt(Count))
				Total = Total + Count
				' With Maximum 100, 4096 of 16384 bytes gives 25; Math.Min holds the bar at
				' Maximum if more bytes arrive than were announced.
				If Length > 0 Then DownloadProgress(CStr(Math.Min(ProgressBar1.Maximum, Total * ProgressBar1.Maximum \ Length)))
				' DoEvents lets a Cancel click run between blocks, and the loop test then sees the
				' caption change.
				System.Windows.Forms.Application.DoEvents()
			Loop While cmdDownload.Text = "Cancel"
		End Using
	End Sub
End Class
