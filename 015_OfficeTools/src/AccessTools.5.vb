' Inspects the controls of Access forms and reports through a late-bound Access application
' object, reporting problems in message boxes rather than throwing. One routine lists every
' property of a single control. Another turns a negative position counted from the end into a
' control name. Two checks test a comma-separated list of control names for all present or all
' absent. Each check opens the form or report only when it is closed, and closes again without
' saving only what it opened itself.
Imports Microsoft.Office.Interop
Imports System.Runtime.InteropServices
Imports System.Data.OleDb
Imports frmTools.FormTools
Imports officeLSTools.OfficeTools
Partial Public Module AccessTools

#Region "   ACCESS Tools: Dynamic Properties Form/Report"
#Region "This is the region for the Access Tools."
#Region "Here dynamic Form/Report properties change is performed."
    '============================================================
    Public Sub ShowAllFormReportControlProperties(aApp As Object, FormReportName As String, ControlName As String, fr As FormReport, Optional InArea As FormReportAreas = FormReportAreas.AllAreas)
        'Will show all properties of a form/report control.
        Try
            ' Existence is checked in InArea, the same area the section lookup below
            ' uses.
            If FormReportControlExists(aApp, FormReportName, ControlName, fr, InArea) Then
                Dim obji, x, ctrl
                Dim s As String = ""
                obji = Nothing : x = ""
                If fr = FormReport.Form Then
                    obji = aApp.Forms : s = "Φόρμα " & FormReportName & vbCrLf
                ElseIf fr = FormReport.Report Then
                    obji = aApp.Reports : s = "Έκθεση " & FormReportName & vbCrLf
                End If
                If Not obji Is Nothing Then
                    s = s & " > Ιδιότητες control " & FormReportName & "." & ControlName & vbCrLf
                    ' The property list is laid out five to a line: n counts 1 to 5, a line break
                    ' follows the fifth entry, and n then wraps back to 1. So properties 1 to 5
                    ' share the first line and 6 to 10 the second.
                    Dim idx1, i, NumOfColumns, n As Integer
                    NumOfColumns = 5 : n = 1 : x = Nothing
                    ' AllAreas searches the whole open form or report; any other area searches
                    ' only that section, the same area FormReportControlExists was asked about.
                    If InArea = FormReportAreas.AllAreas Then
                        x = obji.Item(FormReportName)
                    Else
                        x = obji.Item(FormReportName).Section(InArea)
                    End If
                    If Not (x Is Nothing) Then    'Έκθεση/Φόρμα σε Design View
                        ctrl = x.Controls(ControlName)
                        For idx1 = 0 To ctrl.Properties.Count() - 1
                            Try 'Υπάρχουν Properties που το όνομά τους το βλέπει ως εντολή Access και βγάζει σφάλμα.
                                ' Values longer than 40 characters are cut to their first 40 and
                                ' marked "{...}" so one long value cannot stretch the grid. Any
                                ' exception while reading or converting a value is caught per
                                ' property, so the rest of the list is still shown.
                                If ctrl.Properties(idx1).value.ToString.Length <= 40 Then
                                    s = s & "|" & ctrl.Properties(idx1).name & " = " & ctrl.Properties(idx1).value & "| "
                                Else
                                    s = s & "|" & ctrl.Properties(idx1).name & " = " & ctrl.Properties(idx1).value.ToString.Substring(0, 40) & "{...}| "
                                End If
                            Catch ex As Exception
                                s = s & "|" & ctrl.Properties(idx1).name & " = " & "???| "
                            End Try
                            If n = NumOfColumns Then s = s & vbCrLf
                            n = n + 1 : If n > NumOfColumns Then n = 1
                        Next
                        MsgBoxEditable("Controls Properties", s, Nothing)
                    Else
                        MsgBox("ShowAllFormReportControlProperties : ParentToUse not found", MsgBoxStyle.Exclamation)
                    End If
                End If
            Else
                MsgBox("ShowAllFormReportControlProperties : Το control με όνομα " & ControlName & " δεν υπάρχει στο section " & InArea & " της φόρμας/έκθεσης " & FormReportName, MsgBoxStyle.Exclamation)
            End If
        Catch ex As Exception
            MsgBox("ShowAllFormReportControlProperties : " & ex.Message, MsgBoxStyle.Exclamation)
        End Try
    End Sub

#End Region
#Region "Here Forms/Reports controls are manipulated; moved, resized and changed."

#End Region

    ''' <summary>
    ''' Returns "" when the form or report is not open, when the position falls outside the
    ''' controls, or on any error.
    ''' </summary>
    Public Function GetFormReportControlNameFromBottom(aApp As Object, FormReportName As String, ControlPosition As String, fr As FormReport) As String
        'Αντικαθιστά το "-1" με το όνομα του τελευταίου control.
        GetFormReportControlNameFromBottom = ""
        Try
            If IsFormReportOpen(aApp, FormReportName, fr) Then
                Dim obji As Object, ii As Integer
                obji = Nothing
                If fr = FormReport.Form Then
                    obji = aApp.Forms(FormReportName)
                ElseIf fr = FormReport.Report Then
                    obji = aApp.Reports(FormReportName)
                End If
                If Not obji Is Nothing Then
                    ' A numeric position is added to the control count, so it is meant to be
                    ' negative. With 10 controls, "-1" gives index 9 (the last control) and "-3"
                    ' gives 7. "0" or any positive value lands at 10 or more and yields "".
                    ' Non-numeric text is returned unchanged and taken as a name.
                    If IsNumeric(ControlPosition) Then
                        ii = obji.Controls.Count + ControlPosition
                        If ii >= 0 And ii < obji.Controls.Count Then
                            GetFormReportControlNameFromBottom = obji.Controls(ii).Name
                        End If
                    Else
                        GetFormReportControlNameFromBottom = ControlPosition
                    End If
                End If
            End If
        Catch ex As Exception
            MsgBox("GetFormReportControlNameFromBottom : " & ex.Message, MsgBoxStyle.Exclamation)
        End Try
    End Function
    ''' <summary>
    ''' True only if every listed control exists in the given section. It returns False when aApp is
    ''' Nothing, when the form or report is not found, on "-2", or on any error. If the parsed list
    ''' is empty the loop never runs, so the result is True.
    ''' </summary>
    Function CheckAccessFormReportControlsExist(aApp As Object, FormReportName As String, ControlsList As String, Section As String, fr As FormReport) As Boolean
        CheckAccessFormReportControlsExist = False
        Try
            If aApp Is Nothing Then Exit Function
            Dim acW = aApp
            Dim s As String = ""
            ' The name written into s by FormReportExists is the one used for every later open,
            ' lookup and close.
            If FormReportExists(aApp, FormReportName, s, fr, False) Then
                Dim WasOpen As Boolean = True
                Try
                ' A closed form or report is opened first, as a form in view 0 or a report in view
                ' 5. WasOpen records this so that Finally closes only what this routine opened.
                If IsFormReportOpen(aApp, s, fr) = False Then
                    WasOpen = False
                    If fr = FormReport.Form Then
                        acW.DoCmd.OpenForm(s, 0)
                    ElseIf fr = FormReport.Report Then
                        acW.DoCmd.OpenReport(s, 5)
                    End If
                End If
                ' "-2" only displays the control names, and the function then returns False.
                If ControlsList = "-2" Then 'When -2 is passed, then we show all control names
                    ShowAllFormReportControlsNames(aApp, s, fr, Section)
                Else
                    ' Names are split on commas, with a double quote passed as the quoting
                    ' character, so a quoted name can hold a comma.
                    Dim vControlsList() As String = (CheckersLS.StringTools.GetItemsFromString(ControlsList, ",", """"))
                    Dim i As Integer, AllControlsExist As Boolean = True
                    For i = 0 To vControlsList.Count - 1
                        ' Stops at the first missing control, because one miss already decides the
                        ' result.
                        If FormReportControlExists(aApp, s, vControlsList(i), fr, Section) = False Then
                            AllControlsExist = False : Exit For
                        End If
                    Next
                    If AllControlsExist = True Then CheckAccessFormReportControlsExist = True
                End If
                Finally
                    ' The close runs in Finally, so a failure during the check still leaves Access
                    ' as it was found. Close is given object type 2 for a form or 3 for a report,
                    ' with save option 2, which does not save changes.
                    If WasOpen = False Then
                        If fr = FormReport.Form Then
                            acW.DoCmd.Close(2, s, 2)
                        ElseIf fr = FormReport.Report Then
                            acW.DoCmd.Close(3, s, 2)
                        End If
                    End If
                End Try
            End If
            acW = Nothing
        Catch ex As Exception
            MsgBox("CheckAccessFormReportControlsExist : " & ex.Message)
        End Try
    End Function
    ''' <summary>
    ''' The mirror of CheckAccessFormReportControlsExist. It returns True only if none of the listed
    ''' controls exists in the section, with the same open-and-restore handling and the same False
    ''' results for a missing application or form/report, for "-2" and for errors.
    ''' </summary>
    Function CheckAccessFormReportControlsDoNotExist(aApp As Object, FormReportName As String, ControlsList As String, Section As String, fr As FormReport) As Boolean
        CheckAccessFormReportControlsDoNotExist = False
        Try
            If aApp Is Nothing Then Exit Function
            Dim acW = aApp
            Dim s As String = ""
            If FormReportExists(aApp, FormReportName, s, fr, False) Then
                Dim WasOpen As Boolean = True
                Try
                If IsFormReportOpen(aApp, s, fr) = False Then
                    WasOpen = False
                    If fr = FormReport.Form Then
                        acW.DoCmd.OpenForm(s, 0)
                    ElseIf fr = FormReport.Report Then
                        acW.DoCmd.OpenReport(s, 5)
                    End If
                End If
                If ControlsList = "-2" Then 'When -2 is passed, then we show all control names
                    ShowAllFormReportControlsNames(aApp, s, fr, Section)
                Else
                    Dim vControlsList() As String = (CheckersLS.StringTools.GetItemsFromString(ControlsList, ",", """"))
                    Dim i As Integer, AllControlsDoNotExist As Boolean = True
                    For i = 0 To vControlsList.Count - 1
                        ' Stops at the first control that does exist, since one hit makes the
                        ' result False.
                        If FormReportControlExists(aApp, s, vControlsList(i), fr, Section) = True Then
                            AllControlsDoNotExist = False : Exit For
                        End If
                    Next
                    If AllControlsDoNotExist = True Then CheckAccessFormReportControlsDoNotExist = True
                End If
                Finally
                    ' As in the check above, a form or report opened here is closed again without
                    ' saving, even after an error.
                    If WasOpen = False Then
                        If fr = FormReport.Form Then
                            acW.DoCmd.Close(2, s, 2)
                        ElseIf fr = FormReport.Report Then
                            acW.DoCmd.Close(3, s, 2)
                        End If
                    End If
                End Try
            End If
            acW = Nothing
        Catch ex As Exception
            MsgBox("CheckAccessFormReportControlsDoNotExist : " & ex.Message)
        End Try
    End Function

#End Region
#End Region
End Module
