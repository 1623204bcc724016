''' <summary>
''' A page of the print preview: a HydroPictureBox whose drawing the report painters make on it
''' in place of the printer, kept in its image so the page can be shown and scrolled.
''' </summary>
Public Class WMFHydroPictureBox
    Inherits Express.HydroPictureBox
End Class
