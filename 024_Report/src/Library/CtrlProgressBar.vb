''' <summary>Drives a dialog's progress bar while a report is written.</summary>
Public Class CtrlProgressBar
    Private m_bar As ProgressBar
    Private m_group As Control

    Public Sub Initialize(ByVal bar As ProgressBar, ByVal group As Control)
        m_bar = bar
        m_group = group
        m_bar.Minimum = 0
        m_bar.Value = 0
        m_bar.Step = 1
    End Sub

    ''' <summary>
    ''' Initialize must run before this. A zero or negative step count still gets a maximum of 1, so
    ''' the bar always has a range.
    ''' </summary>
    Public Sub ProgressBegin(ByVal steps As Integer)
        m_bar.Minimum = 0
        m_bar.Maximum = Math.Max(steps, 1)
        m_bar.Value = 0
        m_group.Enabled = True
        ' DoEvents lets the dialog repaint while the report is written on this same thread.
        Application.DoEvents()
    End Sub

    Public Sub PerformStep()
        ' Steps past the maximum are skipped, so the bar stays full.
        If m_bar.Value < m_bar.Maximum Then m_bar.PerformStep()
        Application.DoEvents()
    End Sub

    Public Sub ProgressEnd()
        m_bar.Value = m_bar.Maximum
        Application.DoEvents()
    End Sub
End Class
