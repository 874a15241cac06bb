' Builds pre-styled Windows Forms controls in code and shows the application's message dialogs.
' The creator functions only configure and return a control, so the caller must still add it to a
' container's Controls collection. Both tool-tip helpers use the same balloon settings. Each
' message helper opens a form; modal forms are disposed once they close.
Imports System.Drawing
Imports System.Windows.Forms
Imports Microsoft.VisualBasic

Public Module FormTools
    ''' <summary>
    ''' Returns the tool tip without attaching it; the caller binds it to controls with SetToolTip.
    ''' Delays are in milliseconds: the tip appears after half a second, stays up for thirty seconds
    ''' and reappears 100 ms after the pointer moves to another control.
    ''' </summary>
    Public Function CreateToopTipObject(Title As String) As ToolTip
        CreateToopTipObject = New ToolTip With {
            .ToolTipTitle = Title,
            .UseFading = True,
            .UseAnimation = True,
            .IsBalloon = True,
            .ShowAlways = True,
            .AutoPopDelay = 30000,
            .InitialDelay = 500,
            .ReshowDelay = 100
        }
    End Function

    ''' <summary>
    ''' A new ToolTip is made on every call and neither kept nor returned, so the caller cannot
    ''' later change or remove the tip.
    ''' </summary>
    Public Sub CreateAndConnectToolTip(Title As String, Caption As String, myControl As Control)
        Dim myToolTip As New ToolTip With {
            .ToolTipTitle = Title,
            .UseFading = True,
            .UseAnimation = True,
            .IsBalloon = True,
            .ShowAlways = True,
            .AutoPopDelay = 30000,
            .InitialDelay = 500,
            .ReshowDelay = 100
        }
        myToolTip.SetToolTip(myControl, Caption)
    End Sub

    Public Function CreateTextBox(ByVal lName As String, ByVal lText As String, ByVal lTop As Integer, ByVal lLeft As Integer, ByVal lWidth As Integer, ByVal lHeight As Integer, ByVal lTextAlign As HorizontalAlignment, ByVal lMultiLine As Boolean, ByVal lBackColor As Color, ByVal lForeColor As Color, ByVal lFontName As String, ByVal lFontSize As Integer, ByVal lFontStyle As FontStyle, ByVal MakeVisible As Boolean, Optional IsPartOfControl As Object = Nothing) As DoubleBufferedTextBox
        Dim x As System.Drawing.Font
        Dim myControl As DoubleBufferedTextBox

        myControl = New DoubleBufferedTextBox
        Try
            ' The Integer size is taken as points. A size of zero or less makes the Font
            ' constructor throw, and the Catch turns that into a message box and a Nothing result.
            x = New System.Drawing.Font(lFontName, lFontSize, lFontStyle)

            myControl.Name = lName
            myControl.Text = lText
            myControl.Top = lTop
            myControl.Left = lLeft
            ' IsPartOfControl is late-bound, so any object with an AutoScrollPosition works. That
            ' position is zero or negative once the container is scrolled, so adding it keeps lTop
            ' and lLeft relative to the scrolled content. With the view scrolled down 120 pixels,
            ' lTop 300 becomes Top 180.
            If Not (IsPartOfControl Is Nothing) Then
                myControl.Top += IsPartOfControl.AutoScrollPosition.Y
                myControl.Left += IsPartOfControl.AutoScrollPosition.X
            End If
            myControl.Width = lWidth
            myControl.Height = lHeight
            myControl.TextAlign = lTextAlign
            myControl.BackColor = lBackColor
            myControl.ForeColor = lForeColor
            myControl.Font = x
            myControl.Visible = MakeVisible
            myControl.Multiline = lMultiLine
            CreateTextBox = myControl
        Catch ex As Exception
            MsgBox("FormTools.CreateTextBox : " & ex.Message, MsgBoxStyle.Exclamation)
            Return Nothing
        End Try

    End Function


    ''' <summary>
    ''' There is no Try here, so a failing Font construction reaches the caller instead of yielding
    ''' Nothing.
    ''' </summary>
    Public Function CreateLabel(ByVal lName As String, ByVal lText As String, ByVal lTop As Integer, ByVal lLeft As Integer, ByVal lWidth As Integer, ByVal lHeight As Integer, ByVal lTextAlign As ContentAlignment, ByVal lBackColor As Color, ByVal lForeColor As Color, ByVal lFontName As String, ByVal lFontSize As Integer, ByVal lFontStyle As FontStyle, Optional ByVal lImage As Image = Nothing, Optional MakeVisible As Boolean = True) As DoubleBufferedLabel
        Dim myLabel As DoubleBufferedLabel
        Dim x As New System.Drawing.Font(lFontName, lFontSize, lFontStyle)

        myLabel = New DoubleBufferedLabel
        myLabel.Name = lName
        myLabel.Text = lText
        myLabel.Top = lTop
        myLabel.Left = lLeft
        ' AutoSize must be off before the size is set, or the label would fit itself to its text
        ' and ignore lWidth and lHeight.
        myLabel.AutoSize = False
        myLabel.Width = lWidth
        myLabel.Height = lHeight
        myLabel.TextAlign = lTextAlign
        myLabel.BackColor = lBackColor
        myLabel.ForeColor = lForeColor
        myLabel.Font = x
        If Not (lImage Is Nothing) Then
            myLabel.Image = lImage
        End If
        myLabel.Visible = MakeVisible
        Return myLabel
    End Function

    Public Function GetColorFromRGBString(RGBString As String) As Color
        Dim RGB() As String

        Try
            ' "255; 128 ;0" loses its spaces and splits into 255, 128 and 0. Any other count of
            ' parts, such as "255;128", gives black. A non-numeric part or a value outside 0 to
            ' 255 throws and is reported in a message box.
            RGBString = RGBString.Replace(" ", "")
            RGB = RGBString.Split(";")
            If RGB.Count = 3 Then
                Return System.Drawing.Color.FromArgb(CInt(RGB(0)), CInt(RGB(1)), CInt(RGB(2)))
            Else
                Return System.Drawing.Color.FromArgb(0, 0, 0)
            End If
        Catch ex As Exception
            MsgBox("GetColorFromRGBString : " & ex.Message, MsgBoxStyle.Exclamation)
        End Try
    End Function


    Public Sub MsgBoxEditable(MessageTitle As String, MessageToShow As String, Optional ByRef FinalTextInMessage As String = Nothing)
        ' ShowDialog blocks until the user closes the form, and the edited text is copied into the
        ' ByRef argument before Dispose.
        Dim MsgBoxEditableForm As New MsgBoxEditable(MessageTitle, MessageToShow)
        MsgBoxEditableForm.ShowDialog()
        FinalTextInMessage = MsgBoxEditableForm.MessageBox.Text
        MsgBoxEditableForm.Dispose()
    End Sub
    Public Sub myMsgBox(ErrorMessagesDataRow As Data.DataRow, DebugMode As Boolean)

        Try
            ' A row is shown only when DontShowMessage is false and either DebugMode is on or
            ' ShowMessageOnlyInDebugMode is false. With the debug-only flag set and DebugMode
            ' False, nothing appears. A missing column or a DBNull flag throws and is reported
            ' through a plain MsgBox.
            If Not (ErrorMessagesDataRow Is Nothing) Then
                If Not ErrorMessagesDataRow("DontShowMessage") Then
                    If DebugMode OrElse Not ErrorMessagesDataRow("ShowMessageOnlyInDebugMode") Then
                        myMsgBox(CStr(ErrorMessagesDataRow("MessageTitle")), CStr(ErrorMessagesDataRow("HTMLMessage")), CBool(ErrorMessagesDataRow("MakeTopMost")))
                    End If
                End If
            End If
        Catch ex As Exception
            MsgBox("myMsgBox (datarow) : " & ex.Message, MsgBoxStyle.Exclamation)
        End Try
    End Sub

    Public Sub myMsgBox(MessageTitle As String, MessageHTMLToShow As String, MakeTopMost As Boolean)
        Dim myFrm As New MyMsgBox(MessageTitle, MessageHTMLToShow, MakeTopMost, -1)
        myFrm.ShowDialog()
        myFrm.Dispose()
    End Sub

    Public Sub MsgBoxRich(MessaegeHTMLText As String, TitleText As String, IconToShow As MsgBoxRich.IconsToShow, Optional ShowModal As Boolean = True)
        Dim myFrmMsgBoxRich As MsgBoxRich
        myFrmMsgBoxRich = New MsgBoxRich(MessaegeHTMLText, TitleText, IconToShow)
        ' A modeless form returns at once and is not disposed here; Windows Forms disposes a form
        ' shown with Show when it closes.
        If ShowModal Then
            myFrmMsgBoxRich.ShowDialog()
            myFrmMsgBoxRich.Dispose()
        Else
            myFrmMsgBoxRich.Show()
        End If
    End Sub
End Module
