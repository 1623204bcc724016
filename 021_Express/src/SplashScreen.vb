''' <summary>
''' The start-up screen that Sub Main shows. Once it is on screen it builds the program's main window and runs the
''' message loop on it; the splash closes when the main window appears, and the program ends when that closes.
''' </summary>
Public Class SplashScreen
    Inherits System.Windows.Forms.Form

    Private m_started As Boolean

    Public Sub New()
        FormBorderStyle = FormBorderStyle.None
        StartPosition = FormStartPosition.CenterScreen
        ShowInTaskbar = False
        Size = New Size(420, 180)
        BackColor = Color.White
        Dim title As New Label With {.Text = My.Resources.ExpressApp_Hydraflow_Express, .Dock = DockStyle.Fill,
                                     .TextAlign = ContentAlignment.MiddleCenter, .Font = New Font("Arial", 18, FontStyle.Bold)}
        Dim version As New Label With {.Text = My.Application.Info.Version.ToString(), .Dock = DockStyle.Bottom,
                                       .TextAlign = ContentAlignment.MiddleCenter}
        Controls.Add(title)
        Controls.Add(version)
    End Sub

    Protected Overrides Sub SetVisibleCore(ByVal value As Boolean)
        MyBase.SetVisibleCore(value)
        If Not value Or m_started Then Exit Sub
        m_started = True
        Refresh()
        Dim host As New ExpressForm()
        AddHandler host.Shown, Sub(s, e) Me.Close()
        Application.Run(host)
    End Sub

End Class
