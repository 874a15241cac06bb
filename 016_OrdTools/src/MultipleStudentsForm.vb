' Shows an editable list of students, one row per student, each row holding a first name, a
' surname and a contact text box on NamesPanel. Data moves in and out as a 3-by-N string array:
' index 0 is the first name, 1 the surname and 2 the contact, and the second index is the student.
' The constructor puts column 0 into the designer-made first row and calls AddNewRow for each
' further column. Runtime rows are named with a 1-based row number, which lets OkButton_Click find
' them by name. The caller checks OkButtonPressed and then reads GetFinalStudentsInfo.
Imports frmTools
Imports System.Text.RegularExpressions
Public Class MultipleStudentsForm
    Inherits BaseResizerForm
    Private StudentsCount As Integer
    Private StudentsInfo(,) As String
    ''' <summary>
    ''' curTop and AddRowTop hold the top of the last row and of the Add button, and each new row
    ''' moves both down by RowHeight.
    ''' </summary>
    Private curTop, RowHeight, ControlWidth, ControlHeight, AddRowTop, AddRowLeft As Integer
    Private StudentNameLeft, StudentSurnameLeft, StudentContactLeft As Integer
    Private FinalStudentsInfo(,) As String
    Public OkButtonPressed As Boolean
    Public Sub New(Optional ExtStudentsInfo(,) As String = Nothing)
        MyBase.New(50, False, False)

        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        myResizer.SetBackgroundImage(myResizer.CreateBlankBackground(Brushes.Beige))
        myResizer.LoadControls()
        OkButtonPressed = False
        StudentsCount = 1
        ' Positions and sizes come from the first row so that runtime rows line up under it.
        curTop = StudentName1.Top
        AddRowTop = AddRow.Top
        AddRowLeft = AddRow.Left
        StudentNameLeft = StudentName1.Left
        StudentSurnameLeft = StudentSurname1.Left
        StudentContactLeft = StudentContact1.Left
        ControlWidth = StudentName1.Width
        ControlHeight = StudentName1.Height
        ' This leaves a 5-pixel gap between rows, so a 26-pixel-high box gives a RowHeight of 31.
        RowHeight = StudentName1.Height + 5
        If ExtStudentsInfo IsNot Nothing Then
            StudentsInfo = ExtStudentsInfo
            StudentName1.Text = StudentsInfo(0, 0)
            StudentSurname1.Text = StudentsInfo(1, 0)
            StudentContact1.Text = StudentsInfo(2, 0)
            UBound(StudentsInfo, 2)
            ' Column 0 is already shown, so the loop starts at 1. An array of three students
            ' (UBound 2) adds two rows and leaves StudentsCount at 3.
            For r = 1 To UBound(StudentsInfo, 2)
                AddNewRow(StudentsInfo(0, r), StudentsInfo(1, r), StudentsInfo(2, r))
            Next
        Else
            ' With no input, a 3-by-1 array is created so that the UBound check in AddNewRow has
            ' an array to read.
            ReDim Preserve StudentsInfo(2, 0)
        End If
        AddHandler StudentName1.KeyPress, AddressOf StudentName_KeyPress
        AddHandler StudentSurname1.KeyPress, AddressOf StudentSurname_KeyPress
        AddHandler StudentName1.TextChanged, AddressOf NameSurname_TextChanged
        AddHandler StudentSurname1.TextChanged, AddressOf NameSurname_TextChanged
    End Sub

    Private Sub AddNewRow(Optional StudentNameText As String = "", Optional StudentSurnameText As String = "",
                         Optional StudentContactText As String = "")
        ' StudentsCount still holds the old count here, so with 1 row and UBound 0 the array grows
        ' to (2, 1). Only the last dimension changes, as ReDim Preserve requires.
        If StudentsInfo Is Nothing OrElse StudentsCount > UBound(StudentsInfo, 2) Then ReDim Preserve StudentsInfo(2, StudentsCount)
        ' The count is raised before naming, so the second row's boxes are named StudentName2,
        ' StudentSurname2 and StudentContact2.
        StudentsCount += 1
        curTop += RowHeight
        AddRowTop += RowHeight
        myResizer.ChangeControlPosition("AddRow", AddRowLeft, AddRowTop, NamesPanel)
        Dim tmpStudentName As DoubleBufferedTextBox = myResizer.CreateTextBox("StudentName" & StudentsCount,
                                                                        "", curTop, StudentNameLeft, ControlWidth,
                                                                        ControlHeight, HorizontalAlignment.Left, False,
                                                                        Color.White, Color.Black, "Calibri", 12,
                                                                        FontStyle.Regular, NamesPanel, True)
        Dim tmpStudentSurname As TextBox
        tmpStudentSurname = myResizer.CreateTextBox("StudentSurname" & StudentsCount, "",
                                              curTop, StudentSurnameLeft, ControlWidth, ControlHeight,
                                              HorizontalAlignment.Left, False, Color.White,
                                              Color.Black, "Calibri", 12, FontStyle.Regular,
                                              NamesPanel, True)
        Dim tmpStudentContact As TextBox
        tmpStudentContact = myResizer.CreateTextBox("StudentContact" & StudentsCount, "",
                                          curTop, StudentContactLeft, ControlWidth, ControlHeight,
                                          HorizontalAlignment.Left, False, Color.White,
                                          Color.Black, "Calibri", 12, FontStyle.Regular,
                                          NamesPanel, True)
        ' Tab order goes name, surname, contact in each row, then the Add button. Row 2 gets 4, 5
        ' and 6, and AddRow gets 7.
        tmpStudentName.TabIndex = 3 * (StudentsCount - 1) + 1
        tmpStudentSurname.TabIndex = 3 * (StudentsCount - 1) + 2
        tmpStudentContact.TabIndex = 3 * (StudentsCount - 1) + 3
        AddRow.TabIndex = tmpStudentContact.TabIndex + 1

        tmpStudentName.Text = StudentNameText
        tmpStudentSurname.Text = StudentSurnameText
        tmpStudentContact.Text = StudentContactText

        AddHandler tmpStudentName.KeyPress, AddressOf StudentName_KeyPress
        AddHandler tmpStudentSurname.KeyPress, AddressOf StudentSurname_KeyPress
        AddHandler tmpStudentName.TextChanged, AddressOf NameSurname_TextChanged
        AddHandler tmpStudentSurname.TextChanged, AddressOf NameSurname_TextChanged
        tmpStudentName.Focus()
    End Sub

    Private Sub AddRow_Click(sender As Object, e As EventArgs) Handles AddRow.Click
        AddNewRow()
    End Sub

    Private Sub StudentName_KeyPress(sender As Object, e As KeyPressEventArgs)
        ' Character 8 is backspace and is let through, so deleting still works.
        If Asc(e.KeyChar) <> 8 Then
            ' Any key that is not a Latin or Greek letter, accented Greek forms included, is
            ' swallowed. Digits, spaces and hyphens cannot be typed.
            If Regex.IsMatch(e.KeyChar, "[^a-zA-Zα-ωΑ-ΩάέώήίόύΆΈΏΉΊΌΎϊΐϋΰ]") Then
                e.Handled = True
            End If
        End If
    End Sub
    Private Sub StudentSurname_KeyPress(sender As Object, e As KeyPressEventArgs)
        If Asc(e.KeyChar) <> 8 Then
            If Regex.IsMatch(e.KeyChar, "[^a-zA-Zα-ωΑ-ΩάέώήίόύΆΈΏΉΊΌΎϊΐϋΰ]") Then
                e.Handled = True
            End If
        End If
    End Sub
    Private Sub NameSurname_TextChanged(sender As Object, e As EventArgs)
        ' This strips the same characters after any change, so pasted text that skips KeyPress is
        ' caught too. Setting Text raises TextChanged again, but that pass finds nothing left to
        ' remove.
        sender.Text = Regex.Replace(sender.Text, "[^a-zA-Zα-ωΑ-ΩάέώήίόύΆΈΏΉΊΌΎϊΐϋΰ]", "")
    End Sub
    Private Sub OkButton_Click(sender As Object, e As EventArgs) Handles OkButton.Click
        Dim NewRowCount As Integer = 0
        ' The names looked up here depend on the naming used in AddNewRow.
        For r = 1 To StudentsCount
            If NamesPanel.Controls("StudentName" & r).Text <> "" AndAlso
               NamesPanel.Controls("StudentSurname" & r).Text <> "" Then
                ' The array grows by one column per kept row. A row is kept when both first name
                ' and surname are filled, and its contact may be empty.
                ReDim Preserve FinalStudentsInfo(2, NewRowCount)
                FinalStudentsInfo(0, NewRowCount) = NamesPanel.Controls("StudentName" & r).Text
                FinalStudentsInfo(1, NewRowCount) = NamesPanel.Controls("StudentSurname" & r).Text
                FinalStudentsInfo(2, NewRowCount) = NamesPanel.Controls("StudentContact" & r).Text
                NewRowCount += 1
            End If
        Next
        ' When no row is complete, the caller gets Nothing instead of an empty array.
        If NewRowCount = 0 Then FinalStudentsInfo = Nothing
        OkButtonPressed = True
        Me.Close()
    End Sub
    ''' <summary>
    ''' Returns the array built in OkButton_Click. It is Nothing before OK is pressed or when no row
    ''' had both names filled.
    ''' </summary>
    Public Function GetFinalStudentsInfo() As String(,)
        GetFinalStudentsInfo = FinalStudentsInfo
    End Function
End Class
