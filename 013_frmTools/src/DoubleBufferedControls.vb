''' <summary>
''' The controls that FormTools and FormResizer create: a TextBox, a Label and a PictureBox that
''' paint through a buffer, so they don't flicker while a form is resized. The text box also takes
''' a transparent back colour, as the other two do.
''' </summary>
Public Class DoubleBufferedTextBox
    Inherits TextBox

    Public Sub New()
        SetStyle(ControlStyles.SupportsTransparentBackColor, True)
        DoubleBuffered = True
    End Sub
End Class

Public Class DoubleBufferedLabel
    Inherits Label

    Public Sub New()
        DoubleBuffered = True
    End Sub
End Class

Public Class DoubleBufferedPictureBox
    Inherits PictureBox

    Public Sub New()
        DoubleBuffered = True
    End Sub
End Class
