' These checkers inspect an Access form or report through a late-bound application object. They
' read either property values or control positions and compare them against expected values given
' as comma-separated strings. Each function first finds the stored name with FormReportExists. It
' opens the object only when IsFormReportOpen reports it closed, and at the end it closes only
' what it opened. A list argument of "-2" switches a function from checking to displaying every
' property or control name. Exceptions are shown in a message box and the function returns False.
Imports Microsoft.Office.Interop
Imports CheckersLS.StringTools
Imports frmTools.FormTools
Imports WindowsTools.AppTools
Imports System.Data.OleDb

Partial Public Module AccessTools

#Region "Checkers"


    ''' <summary>
    ''' Checks the values of the properties in <paramref name="PropertiesListParam"/> against <paramref name="ValuesToCheckParam"/>.
    ''' </summary>
    ''' <returns></returns>
    Public Function CheckAccessFormReportProperties(aApp As Object, FormReportName As String, PropertiesListParam As String, ValuesToCheckParam As String,
                                            InArea As FormReportAreas, fr As FormReport) As Boolean

        ' Assigning Nothing to a Boolean result gives False, so every early exit or failed
        ' comparison below returns False.
        CheckAccessFormReportProperties = Nothing

        Try
            ' This checker only rejects a null application object, whereas the other two checkers
            ' first ask AppsRC.GetOpenAppObject for a usable Access instance.
            If aApp Is Nothing Then
                Exit Function
            End If

            With aApp
                Dim FormReportNameReal As String = ""
                ' FormReportNameReal receives the name as FormReportExists fills it in, and all
                ' later calls use that name rather than the caller's spelling; if the object is
                ' not found, nothing is opened and the result stays False.
                If FormReportExists(aApp, FormReportName, FormReportNameReal, fr, False) = True Then
                    Dim WasFormReportOpen As Boolean = True
                    ' WasFormReportOpen records whether this call had to open the object, so that
                    ' the closing step at the end leaves a form or report open if the user already
                    ' had it open.
                    If IsFormReportOpen(aApp, FormReportNameReal, fr) = False Then
                        WasFormReportOpen = False
                        If fr = FormReport.Form Then
                            .DoCmd.OpenForm(FormReportNameReal, 0) ' acnormal
                        ElseIf fr = FormReport.Report Then
                            ' Reports are opened with the view code 5, while forms use the normal
                            ' view 0.
                            .DoCmd.OpenReport(FormReportNameReal, 5)
                        End If
                    End If

                    Dim j As Integer
                    ' "-2" as the property list only displays all properties of the chosen area;
                    ' no comparison is made and the result stays False.
                    If PropertiesListParam = "-2" Then
                        ShowAllFormReportProperties(aApp, FormReportNameReal, InArea, fr)
                    Else
                        Dim PropertiesList() As String
                        ' The property names are split on commas by GetItemsFromString, with a
                        ' double quote passed as its third argument.
                        PropertiesList = CheckersLS.StringTools.GetItemsFromString(PropertiesListParam, ",", """")
                        ' Values holds one read value per requested property, in the same order as
                        ' PropertiesList, so it can be compared position by position with the
                        ' expected values.
                        Dim Values(PropertiesList.Count - 1) As String
                        Dim tmp As String
                        ' tmp builds a text block with a header naming the object, then one "Name
                        ' = Value" line per property, each ended by CR LF.
                        tmp = "Τιμές ιδιοτήτων της φόρμας " & FormReportNameReal & Chr(13) & Chr(10)
                        For j = 0 To PropertiesList.Count - 1
                            Values(j) = GetFormReportProperty(aApp, FormReportNameReal, PropertiesList(j), InArea, fr)
                            tmp = tmp & PropertiesList(j) & " = " & Values(j) & Chr(13) & Chr(10)
                        Next
                        ' "-2" as the expected values only shows the read values in an editable
                        ' message box, which is useful for finding the strings to put in a real
                        ' check; the result stays False.
                        If ValuesToCheckParam = "-2" Then
                            MsgBoxEditable("Form/Report Properties", tmp, Nothing)
                        Else
                            Dim IsOK As Boolean = False
                            Dim ValuesToCheck() As String
                            ValuesToCheck = CheckersLS.StringTools.GetItemsFromString(ValuesToCheckParam, ",", """")
                            ' The comparison is positional and exact on strings. For example,
                            ' properties "Caption,Width" with expected "Main,5000" pass only if
                            ' Caption reads exactly "Main" and Width reads exactly "5000". A
                            ' different count of expected values returns False without comparing
                            ' anything.
                            If Values.Count = ValuesToCheck.Count Then
                                IsOK = True
                                For j = 0 To Values.Count - 1
                                    If ValuesToCheck(j) <> Values(j) Then
                                        IsOK = False
                                        Exit For
                                    End If
                                Next
                                If IsOK = True Then
                                    CheckAccessFormReportProperties = True
                                End If
                            End If
                        End If
                    End If
                    ' Forms and reports are closed with different object-type codes, and only when
                    ' this call opened them, which restores the state the caller had before.
                    If WasFormReportOpen = False Then
                        If fr = FormReport.Form Then
                            .DoCmd.Close(2, FormReportNameReal, 2)
                        ElseIf fr = FormReport.Report Then
                            .DoCmd.Close(3, FormReportNameReal, 2)
                        End If
                    End If
                End If
            End With

        Catch ex As Exception
            MsgBox("CheckAccessFormReportProperties : " & ex.Message)
        End Try

    End Function

    ''' <summary>
    ''' Checks that the controls of <paramref name="ControlsListStr"/> are lined up in order.
    ''' if ControlsListStr = -2 displays all controls
    ''' </summary>
    ''' <returns></returns>
    Public Function CheckAccessFormReportControlsOrder(aApp As Object, FormReportName As String, ControlsListStr As String,
                                                       fr As FormReport) As Boolean

        ' The result starts as False and only becomes True after every consecutive pair has been
        ' confirmed in order.
        CheckAccessFormReportControlsOrder = False

        Try
            ' When no usable Access application can be obtained, the function exits with False
            ' before touching any form or report.
            If AppsRC.GetOpenAppObject(aApp, AppsRC.ApplicationsAutomated.Access, False) = False Then
                Exit Function
            End If

            With aApp
                Dim FormReportNameReal As String = ""
                Dim frObj As Object = Nothing
                If FormReportExists(aApp, FormReportName, FormReportNameReal, fr, False) = True Then
                    Dim WasFormReportOpen As Boolean = True
                    If IsFormReportOpen(aApp, FormReportNameReal, fr) = False Then
                        WasFormReportOpen = False
                        If fr = FormReport.Form Then
                            .DoCmd.OpenForm(FormReportNameReal, 0) ' acnormal
                        ElseIf fr = FormReport.Report Then
                            .DoCmd.OpenReport(FormReportNameReal, 5)
                        End If
                    End If

                    ' The open form or report object is taken from the Forms or Reports
                    ' collection; this is why the object must be opened first if it was closed.
                    If fr = FormReport.Form Then
                        frObj = .Forms(FormReportNameReal)
                    ElseIf fr = FormReport.Report Then
                        frObj = .Reports(FormReportNameReal)
                    End If
                    Dim j As Integer
                    If ControlsListStr = "-2" Then
                        ' With "-2" every control name of all areas is shown instead of checking,
                        ' and the result stays False.
                        ShowAllFormReportControlsNames(aApp, FormReportNameReal, fr, FormReportAreas.AllAreas)
                    Else
                        Dim ControlsList() As String
                        ControlsList = CheckersLS.StringTools.GetItemsFromString(ControlsListStr, ",", """")
                        ' At least two names are required because the first two controls decide
                        ' the axis of the check; a single name returns False.
                        If ControlsList.Count >= 2 Then
                            If FormReportControlExists(aApp, FormReportNameReal, ControlsList(0), fr, FormReportAreas.AllAreas) = True AndAlso
                               FormReportControlExists(aApp, FormReportNameReal, ControlsList(1), fr, FormReportAreas.AllAreas) = True Then
                                For j = 0 To ControlsList.Count - 1
                                    ' Each name is passed through
                                    ' GetFormReportControlNameFromBottom before any geometry is
                                    ' read, and the resolved names are used for both existence
                                    ' checks and property access.
                                    ControlsList(j) = GetFormReportControlNameFromBottom(aApp, FormReportNameReal, ControlsList(j), fr)
                                Next

                                Dim InOrder As Boolean = False
                                ' The axis is chosen from the first pair. Equal Left values mean a
                                ' vertical column checked by Top. Otherwise, equal Top values mean
                                ' a horizontal row checked by Left. If neither matches, InOrder
                                ' stays False. For example, A at Left 100 Top 200 and B at Left
                                ' 100 Top 500 form a column; a third control C at Top 400 then
                                ' fails, because 500 >= 400.
                                If frObj(ControlsList(0)).Left = frObj(ControlsList(1)).Left Then

                                    ' check if vertical order
                                    InOrder = True
                                    For j = 1 To ControlsList.Count - 1
                                        If FormReportControlExists(aApp, FormReportNameReal, ControlsList(j - 1), fr, FormReportAreas.AllAreas) = True AndAlso
                                           FormReportControlExists(aApp, FormReportNameReal, ControlsList(j), fr, FormReportAreas.AllAreas) = True Then
                                            ' The Top values must strictly increase down the list,
                                            ' so two controls at the same Top count as out of
                                            ' order.
                                            If frObj.Controls(ControlsList(j - 1)).Top >= frObj.Controls(ControlsList(j)).Top Then
                                                InOrder = False
                                                Exit For
                                            End If
                                        Else
                                            ' A control that cannot be found ends the check as not
                                            ' in order.
                                            InOrder = False
                                            Exit For
                                        End If
                                    Next

                                ElseIf frObj(ControlsList(0)).Top = frObj(ControlsList(1)).Top Then

                                    ' check if horizontal order
                                    InOrder = True
                                    For j = 1 To ControlsList.Count - 1
                                        If FormReportControlExists(aApp, FormReportNameReal, ControlsList(j - 1), fr, FormReportAreas.AllAreas) = True AndAlso
                                           FormReportControlExists(aApp, FormReportNameReal, ControlsList(j), fr, FormReportAreas.AllAreas) = True Then
                                            ' In a row, the Left values must strictly increase
                                            ' from left to right; equal Left values fail.
                                            If frObj.Controls(ControlsList(j - 1)).Left >= frObj.Controls(ControlsList(j)).Left Then
                                                InOrder = False
                                                Exit For
                                            End If
                                        Else
                                            InOrder = False
                                            Exit For
                                        End If
                                    Next

                                End If

                                If InOrder = True Then
                                    CheckAccessFormReportControlsOrder = True
                                End If

                            End If
                        End If
                    End If
                    If WasFormReportOpen = False Then
                        If fr = FormReport.Form Then
                            .DoCmd.Close(2, FormReportNameReal, 2)
                        ElseIf fr = FormReport.Report Then
                            .DoCmd.Close(3, FormReportNameReal, 2)
                        End If
                    End If
                End If
            End With

        Catch ex As Exception
            MsgBox("CheckAccessFormReportControlsOrder : " & ex.Message)
        End Try

    End Function

    ''' <summary>
    ''' Checks that the control named in <paramref name="ControlToCheck"/> does not overlap any of the controls of <paramref name="ControlsListStr"/>.
    ''' </summary>
    ''' <returns></returns>
    Public Function CheckAccessFormReportControlsDoNotOverlap(aApp As Object, FormReportName As String, ControlToCheck As String, ControlsListStr As String,
                                            fr As FormReport) As Boolean
        ' The result stays False unless every listed control exists and the rectangle comparison
        ' loop runs without finding an intersection.
        CheckAccessFormReportControlsDoNotOverlap = False

        Try
            If AppsRC.GetOpenAppObject(aApp, AppsRC.ApplicationsAutomated.Access, False) = False Then
                Exit Function
            End If

            With aApp
                Dim FormReportNameReal As String = ""
                If FormReportExists(aApp, FormReportName, FormReportNameReal, fr, False) = True Then
                    Dim WasFormReportOpen As Boolean = True
                    If IsFormReportOpen(aApp, FormReportNameReal, fr) = False Then
                        WasFormReportOpen = False
                        If fr = FormReport.Form Then
                            .DoCmd.OpenForm(FormReportNameReal, 0) ' acnormal
                        ElseIf fr = FormReport.Report Then
                            .DoCmd.OpenReport(FormReportNameReal, 5)
                        End If
                    End If

                    ' The control to test is resolved with GetFormReportControlNameFromBottom
                    ' before its existence is checked, the same way the list entries are resolved
                    ' below.
                    ControlToCheck = GetFormReportControlNameFromBottom(aApp, FormReportNameReal, ControlToCheck, fr)

                    Dim j As Integer

                    If FormReportControlExists(aApp, FormReportNameReal, ControlToCheck, fr, FormReportAreas.AllAreas) = True Then
                        Dim ControlsList() As String
                        ControlsList = CheckersLS.StringTools.GetItemsFromString(ControlsListStr, ",", """")
                        ' The list must hold at least two names; a single name returns False
                        ' without any geometry being compared.
                        If ControlsList.Count >= 2 Then
                            Dim IfControlsExists As Boolean = True
                            ' Each list entry is resolved and verified in turn; the first missing
                            ' control stops the loop and leaves the result False.
                            For j = 0 To ControlsList.Count - 1
                                ControlsList(j) = GetFormReportControlNameFromBottom(aApp, FormReportNameReal, ControlsList(j), fr)
                                If FormReportControlExists(aApp, FormReportNameReal, ControlsList(j), fr, FormReportAreas.AllAreas) = False Then
                                    IfControlsExists = False
                                    Exit For
                                End If
                            Next
                            If IfControlsExists = True Then
                                ' Geometry is read as strings, converted with Val, and rounded to
                                ' two decimals. Val reads only a leading number, so a value it
                                ' cannot parse becomes 0.
                                Dim ControlToCheckTop = GetFormReportControlProperty(aApp, FormReportNameReal, ControlToCheck, "Top", fr, FormReportAreas.AllAreas)
                                Dim ControlToCheckLeft = GetFormReportControlProperty(aApp, FormReportNameReal, ControlToCheck, "Left", fr, FormReportAreas.AllAreas)
                                Dim ControlToCheckWidth = GetFormReportControlProperty(aApp, FormReportNameReal, ControlToCheck, "Width", fr, FormReportAreas.AllAreas)
                                Dim ControlToCheckHeight = GetFormReportControlProperty(aApp, FormReportNameReal, ControlToCheck, "Height", fr, FormReportAreas.AllAreas)
                                Dim ControlToCheckTopN As Single = Math.Round(Val(ControlToCheckTop), 2)
                                Dim ControlToCheckLeftN As Single = Math.Round(Val(ControlToCheckLeft), 2)
                                Dim ControlToCheckWidthN As Single = Math.Round(Val(ControlToCheckWidth), 2)
                                Dim ControlToCheckHeightN As Single = Math.Round(Val(ControlToCheckHeight), 2)

                                ' Rectangle takes whole-number Left, Top, Width and Height, so the
                                ' rounded Single values are converted to Integer here.
                                Dim RectToCheck As New Rectangle(ControlToCheckLeftN, ControlToCheckTopN, ControlToCheckWidthN, ControlToCheckHeightN)

                                Dim TmpTop As String, TmpLeft As String, TmpWidth As String, TmpHeight As String
                                Dim TmpTopN As Single, TmpLeftN As Single, TmpWidthN As Single, TmpHeightN As Single

                                Dim RectX As New Rectangle

                                ' The result is set to True only once all controls are known to
                                ' exist; any intersection found in the loop turns it back to
                                ' False.
                                CheckAccessFormReportControlsDoNotOverlap = True
                                For j = 0 To ControlsList.Count - 1
                                    TmpTop = GetFormReportControlProperty(aApp, FormReportNameReal, ControlsList(j), "Top", fr, FormReportAreas.AllAreas)
                                    TmpLeft = GetFormReportControlProperty(aApp, FormReportNameReal, ControlsList(j), "Left", fr, FormReportAreas.AllAreas)
                                    TmpWidth = GetFormReportControlProperty(aApp, FormReportNameReal, ControlsList(j), "Width", fr, FormReportAreas.AllAreas)
                                    TmpHeight = GetFormReportControlProperty(aApp, FormReportNameReal, ControlsList(j), "Height", fr, FormReportAreas.AllAreas)
                                    TmpTopN = Math.Round(Val(TmpTop), 2)
                                    TmpLeftN = Math.Round(Val(TmpLeft), 2)
                                    TmpWidthN = Math.Round(Val(TmpWidth), 2)
                                    TmpHeightN = Math.Round(Val(TmpHeight), 2)

                                    RectX = New Rectangle()

                                    ' Each listed control gets its own rectangle built in the same
                                    ' Left, Top, Width, Height order as the control under test.
                                    RectX = New Rectangle(TmpLeftN, TmpTopN, TmpWidthN, TmpHeightN)

                                    ' IntersectsWith needs a shared area, so edges that only touch
                                    ' do not count. For example, Left 0 Width 100 and Left 100
                                    ' Width 50 do not overlap, while Left 0 Width 101 against Left
                                    ' 100 does. If the control under test is also in the list, it
                                    ' intersects itself and the result is False.
                                    If RectToCheck.IntersectsWith(RectX) = True OrElse
                                        RectX.IntersectsWith(RectToCheck) = True Then
                                        CheckAccessFormReportControlsDoNotOverlap = False
                                        Exit For
                                    End If

                                Next

                            End If
                        End If
                    End If
                    If WasFormReportOpen = False Then
                        If fr = FormReport.Form Then
                            .DoCmd.Close(2, FormReportNameReal, 2)
                        ElseIf fr = FormReport.Report Then
                            .DoCmd.Close(3, FormReportNameReal, 2)
                        End If
                    End If
                End If
            End With

        Catch ex As Exception
            ' Any exception during lookup or comparison returns False, even if the loop had
            ' already set True.
            CheckAccessFormReportControlsDoNotOverlap = False
            MsgBox("CheckAccessFormReportControlsDoNotOverlap : " & ex.Message)
        End Try
    End Function
#End Region

End Module
