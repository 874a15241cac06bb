' Checks an Access form or report, reached through a late-bound Access application object, against
' expected values, and returns True only when every requested check passes. Each function first
' looks the object up with FormReportExists. If IsFormReportOpen says it is closed, the function
' opens it, reads properties or control data through the module's Get and Show helpers, then
' closes it without saving, but only when it opened it itself. Parameters use string sentinels:
' "-1" skips a check, and "-2" (or a leading ">" in one case) shows live values in a message box.
' Any exception is reported in a message box and the function returns False, which it also returns
' when the application object is Nothing.
Imports System.Windows.Forms
Imports Microsoft.Office.Interop
Imports Microsoft.Office.Core
Imports OfficeTools.accTools
Imports CheckersLS
Imports frmTools

Partial Public Module AccessTools

    ''' <summary>
    ''' Returns True when the form or report exists and its record source, total control count and
    ''' default view all match the given specs. A spec of "-1" skips that check, so with all three
    ''' skipped only existence is tested. Every later call uses TempFormReportName as set by
    ''' FormReportExists, not FormReportName.
    ''' </summary>
    Function CheckAccessFormReportExists(aApp As Object, FormReportName As String, RecordSourceParam As String, ControlsCount As String, DefaultViewParam As String, ByVal fr As FormReport) As Boolean
        Try
            If (Not (aApp Is Nothing)) Then
                Dim Result As Boolean
                With aApp
                    Dim TempFormReportName As String = ""
                    If FormReportExists(aApp, FormReportName, TempFormReportName, fr, False) Then
                        Dim AccessRecordSourceCheck As Boolean = False
                        Dim AccessControlsCountCheck As Boolean = False
                        Dim AccessDefaultViewCheck As Boolean = False
                        ' The object only needs opening when at least one property must be read;
                        ' otherwise all three checks are marked passed without touching it.
                        If (RecordSourceParam <> "-1" Or ControlsCount <> "-1" Or DefaultViewParam <> "-1") Then
                            ' InitiallyClosed starts True and becomes False only when this call
                            ' opens the object. So the Finally block closes only what was opened
                            ' here, and a form the user already had open stays open.
                            Dim InitiallyClosed As Boolean = True
                            If Not IsFormReportOpen(aApp, TempFormReportName, fr) Then
                                InitiallyClosed = False
                                If fr = FormReport.Form Then
                                    ' Forms open in view 0, Access's normal view; reports open in
                                    ' view 5, the report view.
                                    .DoCmd.OpenForm(TempFormReportName, 0)
                                ElseIf fr = FormReport.Report Then
                                    .DoCmd.OpenReport(TempFormReportName, 5)
                                End If
                            End If

                            ' Try/Finally makes the close below run even when a property read
                            ' throws; the exception then reaches the outer Catch and the result is
                            ' False.
                            Try
                            If RecordSourceParam <> "-1" Then
                                Dim AccessRecordSource As String = GetFormReportProperty(aApp, TempFormReportName, "RecordSource", FormReportAreas.AllAreas, fr)
                                ' Spaces at both ends are trimmed before the comparison, so a
                                ' record source of "Orders " matches a spec of "Orders".
                                AccessRecordSource = AccessRecordSource.Trim(" "c)
                                ' With "-2" the trimmed value is shown between bars; the
                                ' comparison below still runs, against the literal text "-2".
                                If RecordSourceParam = "-2" Then
                                    MsgBox("RecordSource : |" & AccessRecordSource & "|", vbInformation)
                                End If
                                If AccessRecordSource = RecordSourceParam Then
                                    AccessRecordSourceCheck = True
                                End If
                            Else
                                AccessRecordSourceCheck = True
                            End If
                            If ControlsCount <> "-1" Then
                                ' The count covers all areas of the object; the next function
                                ' counts a single section instead.
                                Dim AccessControlsCount As Integer = GetFormReportControlsCount(aApp, TempFormReportName, fr, FormReportAreas.AllAreas)
                                If ControlsCount = "-2" Then
                                    MsgBox("Πλήθος controls : " & AccessControlsCount, vbInformation)
                                End If
                                ' The spec string goes to isNumberInArea with '~' and '|' as its
                                ' separator characters, rather than being compared as a plain
                                ' number.
                                If NumberCheckers.isNumberInArea(AccessControlsCount, ControlsCount, True, 2, "~"c, "|"c) Then
                                    AccessControlsCountCheck = True
                                End If
                            Else
                                AccessControlsCountCheck = True
                            End If
                            If DefaultViewParam <> "-1" Then
                                ' DefaultView comes back as text and is converted with CInt; a
                                ' non-numeric value throws and the function returns False.
                                Dim AccessDefaultView As Integer = CInt(GetFormReportProperty(aApp, TempFormReportName, "DefaultView", FormReportAreas.AllAreas, fr))
                                If DefaultViewParam = "-2" Then
                                    MsgBox("Προεπιλεγμένη προβολή : " & AccessDefaultView, vbInformation)
                                End If
                                If NumberCheckers.isNumberInArea(AccessDefaultView, DefaultViewParam, True, 2, "~"c, "|"c) Then
                                    AccessDefaultViewCheck = True
                                End If
                            Else
                                AccessDefaultViewCheck = True
                            End If
                            Finally
                            If Not InitiallyClosed Then
                                If fr = FormReport.Form Then
                                    ' Object type 2 is a form and 3 a report; save option 2 closes
                                    ' without saving, so opening the object for inspection stores
                                    ' no changes.
                                    .DoCmd.Close(2, TempFormReportName, 2)
                                ElseIf fr = FormReport.Report Then
                                    .DoCmd.Close(3, TempFormReportName, 2)
                                End If
                            End If
                            End Try
                        Else
                            ' Nothing needs reading, so every check passes and existence alone
                            ' decides the result.
                            AccessRecordSourceCheck = True
                            AccessControlsCountCheck = True
                            AccessDefaultViewCheck = True
                        End If
                        If AccessRecordSourceCheck And AccessControlsCountCheck And AccessDefaultViewCheck Then
                            Result = True
                        End If
                    End If
                End With
                ' Result stays False unless all three checks passed. When aApp is Nothing no
                ' assignment happens and the default False is returned.
                CheckAccessFormReportExists = Result
            End If
        Catch ex As Exception
            MsgBox("CheckAccessFormReportExists : " & ex.Message)
        End Try
    End Function

    ''' <summary>
    ''' Counts the controls in one section and tests the count against the ControlsCount spec
    ''' through isNumberInArea, where "-2" also displays the count. Section is converted to a
    ''' FormReportAreas value before anything is opened.
    ''' </summary>
    Function CheckAccessFormReportControlsCount(aApp As Object, FormReportName As String, ControlsCount As String, Section As String, ByVal fr As FormReport) As Boolean
        Try
            If (Not (aApp Is Nothing)) Then
                Dim Result As Boolean
                With aApp
                    Dim TempFormReportName As String = ""
                    If FormReportExists(aApp, FormReportName, TempFormReportName, fr, False) Then
                        Dim AccessControlsCountCheck As Boolean = False
                        ' Section must hold the numeric value of a FormReportAreas member.
                        ' Non-numeric text throws in CInt and yields False before anything is opened.
                        Dim SectionArea As FormReportAreas = CType(CInt(Section), FormReportAreas)
                        ' Same open-if-closed pattern as above: InitiallyClosed becomes False only
                        ' when this call opens the object, and only then is it closed below.
                        Dim InitiallyClosed As Boolean = True
                        If Not IsFormReportOpen(aApp, TempFormReportName, fr) Then
                            InitiallyClosed = False
                            If fr = FormReport.Form Then
                                .DoCmd.OpenForm(TempFormReportName, 0)
                            ElseIf fr = FormReport.Report Then
                                .DoCmd.OpenReport(TempFormReportName, 5)
                            End If
                        End If

                        ' The count is limited to SectionArea, unlike the AllAreas count in
                        ' CheckAccessFormReportExists.
                        Dim AccessControlsCount As Integer = GetFormReportControlsCount(aApp, TempFormReportName, fr, SectionArea)
                        If ControlsCount = "-2" Then
                            MsgBox("Πλήθος controls (περιοχή : " & Section & "): " & AccessControlsCount, vbInformation)
                        End If
                        If NumberCheckers.isNumberInArea(AccessControlsCount, ControlsCount, True, 2, "~"c, "|"c) Then
                            AccessControlsCountCheck = True
                        End If

                        ' Closes with object type 2 or 3 and save option 2, as in the first
                        ' function.
                        If Not InitiallyClosed Then
                            If fr = FormReport.Form Then
                                .DoCmd.Close(2, TempFormReportName, 2)
                            ElseIf fr = FormReport.Report Then
                                .DoCmd.Close(3, TempFormReportName, 2)
                            End If
                        End If

                        If AccessControlsCountCheck Then
                            Result = True
                        End If
                    End If
                End With
                CheckAccessFormReportControlsCount = Result
            End If
        Catch ex As Exception
            MsgBox("CheckAccessFormReportControlsCount : " & ex.Message)
        End Try
    End Function

    ''' <summary>
    ''' Reads one property from each listed control and compares the values position by position
    ''' with ValuesToCheckParam. Both lists are split by GetItemsFromString with ',' and '"' as
    ''' arguments. Each "name = value" pair is also appended to UserAnswerData, which is ByRef and
    ''' is extended, not cleared, by this call.
    ''' </summary>
    Function CheckAccessFormReportControlsProperty(aApp As Object, FormReportName As String, ControlsListParam As String, PropertyToCheck As String, ValuesToCheckParam As String, ByVal fr As FormReport, ByRef UserAnswerData As String) As Boolean
        Try
            If (Not (aApp Is Nothing)) Then
                Dim Result As Boolean
                With aApp
                    Dim TempFormReportName As String = ""
                    If FormReportExists(aApp, FormReportName, TempFormReportName, fr, False) Then
                        Dim InitiallyClosed As Boolean = True
                        If Not IsFormReportOpen(aApp, TempFormReportName, fr) Then
                            InitiallyClosed = False
                            If fr = FormReport.Form Then
                                .DoCmd.OpenForm(TempFormReportName, 0)
                            ElseIf fr = FormReport.Report Then
                                .DoCmd.OpenReport(TempFormReportName, 5)
                            End If
                        End If
                        ' The Finally below closes the object this call opened, even if reading a
                        ' control fails.
                        Try
                        Dim ConditionCheck As Boolean = False
                        ' A control list of "-2" only shows the control names; ConditionCheck
                        ' stays False, so the result is False.
                        If ControlsListParam = "-2" Then
                            ShowAllFormReportControlsNames(aApp, TempFormReportName, fr, FormReportAreas.AllAreas)
                        Else
                            Dim ControlsList() As String = CheckersLS.StringTools.GetItemsFromString(ControlsListParam, ",", """")
                            If PropertyToCheck = "-2" Then
                                ' A name starting with '-' is replaced by whatever
                                ' GetFormReportControlNameFromBottom returns for it. An empty
                                ' first item throws here, and the function returns False.
                                If ControlsList(0)(0) = "-" Then
                                    ControlsList(0) = GetFormReportControlNameFromBottom(aApp, TempFormReportName, ControlsList(0), fr)
                                End If
                                ' With PropertyToCheck "-2", every property of the first control
                                ' is shown and the result is False.
                                ShowAllFormReportControlProperties(aApp, TempFormReportName, ControlsList(0), fr, FormReportAreas.AllAreas)
                            Else
                                ' There is one slot per requested control, filled in list order,
                                ' so index i of the values lines up with index i of ValuesToCheck.
                                Dim AccessControlPropertyValues(ControlsList.Count - 1) As String
                                Dim Message As String = "Ιδιότητα " & PropertyToCheck & " των controls που δηλώθηκαν" & vbCrLf
                                For CurrentControlIndex As Integer = 0 To ControlsList.Count - 1
                                    If ControlsList(CurrentControlIndex)(0) = "-" Then
                                        ControlsList(CurrentControlIndex) = GetFormReportControlNameFromBottom(aApp, TempFormReportName, ControlsList(CurrentControlIndex), fr)
                                    End If
                                    AccessControlPropertyValues(CurrentControlIndex) = GetFormReportControlProperty(aApp, TempFormReportName, ControlsList(CurrentControlIndex), PropertyToCheck, fr, FormReportAreas.AllAreas)
                                    ' Double quotes are stripped before the value is shown,
                                    ' recorded or compared, so a stored value written with quotes
                                    ' around Arial compares as Arial.
                                    AccessControlPropertyValues(CurrentControlIndex) = AccessControlPropertyValues(CurrentControlIndex).Replace("""", "")
                                    Message = Message & ControlsList(CurrentControlIndex) & " = " & AccessControlPropertyValues(CurrentControlIndex) & vbCrLf
                                    ' Pairs are closed by '|'. For example, two controls give
                                    ' "txtA = 1|txtB = 2|", with a trailing bar.
                                    UserAnswerData = UserAnswerData & ControlsList(CurrentControlIndex) & " = " & AccessControlPropertyValues(CurrentControlIndex) & "|"
                                Next
                                ' A value list of "-2" shows the collected pairs in an editable
                                ' box instead of comparing them, and the result is False.
                                If ValuesToCheckParam = "-2" Then
                                    FormTools.MsgBoxEditable("Form/Report Controls Properties", Message, Nothing)
                                Else
                                    Dim ValuesToCheck() As String = CheckersLS.StringTools.GetItemsFromString(ValuesToCheckParam, ",", """")
                                    ' A count mismatch leaves ConditionCheck False. For example,
                                    ' three controls with two expected values fail without any
                                    ' comparison.
                                    If ValuesToCheck.Count = AccessControlPropertyValues.Count Then
                                        ConditionCheck = True
                                        For iFormProperty As Integer = 0 To ValuesToCheck.Count - 1
                                            ' CheckStrings decides each match with the flags shown
                                            ' and '|' and '&' as its separator characters. The
                                            ' first failing pair ends the loop and the result is
                                            ' False.
                                            If Not CheckersLS.StringCheckers.CheckStrings(AccessControlPropertyValues(iFormProperty), ValuesToCheck(iFormProperty), True, False, False, True, "|", "&") Then
                                                ConditionCheck = False
                                                Exit For
                                            End If
                                        Next
                                    End If

                                End If
                            End If
                        End If

                        If ConditionCheck Then
                            Result = True
                        End If
                        Finally
                        If Not InitiallyClosed Then
                            If fr = FormReport.Form Then
                                .DoCmd.Close(2, TempFormReportName, 2)
                            ElseIf fr = FormReport.Report Then
                                .DoCmd.Close(3, TempFormReportName, 2)
                            End If
                        End If
                        End Try
                    Else
                        ' Only when the object is missing is UserAnswerData overwritten rather
                        ' than appended to.
                        UserAnswerData = "Form or report " & FormReportName & " does not exist"
                    End If
                End With
                CheckAccessFormReportControlsProperty = Result
            End If
        Catch ex As Exception
            MsgBox("CheckAccessFormReportControlsProperty : " & ex.Message)
        End Try
    End Function

    ''' <summary>
    ''' Returns True when the named property has the same value on every listed control; no expected
    ''' values are involved. A leading '&gt;' on PropertyToCheck shows the values instead of
    ''' comparing them, and the result is then False.
    ''' </summary>
    Function CheckAccessFormReportControlsPropertySame(aApp As Object, FormReportName As String, ControlsListParam As String, PropertyToCheck As String, ByVal fr As FormReport) As Boolean
        Try
            If (Not (aApp Is Nothing)) Then
                Dim Result As Boolean
                With aApp
                    Dim TempFormReportName As String = ""
                    If FormReportExists(aApp, FormReportName, TempFormReportName, fr, False) Then
                        Dim InitiallyClosed As Boolean = True
                        If Not IsFormReportOpen(aApp, TempFormReportName, fr) Then
                            InitiallyClosed = False
                            If fr = FormReport.Form Then
                                .DoCmd.OpenForm(TempFormReportName, 0)
                            ElseIf fr = FormReport.Report Then
                                .DoCmd.OpenReport(TempFormReportName, 5)
                            End If
                        End If
                        Try
                        Dim ConditionCheck As Boolean = False
                        If ControlsListParam = "-2" Then
                            ShowAllFormReportControlsNames(aApp, TempFormReportName, fr, FormReportAreas.AllAreas)
                        Else
                            Dim ControlsList() As String = CheckersLS.StringTools.GetItemsFromString(ControlsListParam, ",", """")
                            If PropertyToCheck = "-2" Then
                                ' The first name is passed as written here; a leading '-' is not
                                ' resolved on this path.
                                ShowAllFormReportControlProperties(aApp, TempFormReportName, ControlsList(0), fr, FormReportAreas.AllAreas)
                            Else
                                Dim AccessControlPropertyValues(ControlsList.Count - 1) As String
                                Dim Message As String = "Ιδιότητα " & PropertyToCheck & " των controls που δηλώθηκαν" & vbCrLf
                                Dim ShowProperties As Boolean = False
                                ' PropertyToCheck(0) throws on an empty string, which the outer
                                ' Catch turns into a False result.
                                If PropertyToCheck(0) = ">" Then
                                    ShowProperties = True
                                    ' TrimStart removes every leading '>', so ">>Visible" reads
                                    ' the Visible property.
                                    PropertyToCheck = PropertyToCheck.TrimStart(">"c)
                                End If

                                For CurrentControlIndex As Integer = 0 To ControlsList.Count - 1
                                    If ControlsList(CurrentControlIndex)(0) = "-" Then
                                        ControlsList(CurrentControlIndex) = GetFormReportControlNameFromBottom(aApp, TempFormReportName, ControlsList(CurrentControlIndex), fr)
                                    End If
                                    ' Values are kept as returned, quotes included, because they
                                    ' are only compared with each other.
                                    AccessControlPropertyValues(CurrentControlIndex) = GetFormReportControlProperty(aApp, TempFormReportName, ControlsList(CurrentControlIndex), PropertyToCheck, fr, FormReportAreas.AllAreas)
                                    Message = Message & ControlsList(CurrentControlIndex) & " = " & AccessControlPropertyValues(CurrentControlIndex) & vbCrLf
                                Next
                                If ShowProperties Then
                                    FormTools.MsgBoxEditable("Form/Report Controls Properties", Message, Nothing)
                                Else
                                    ConditionCheck = True
                                    For iControl As Integer = 0 To AccessControlPropertyValues.Count - 1
                                        ' Each value is compared with the first by plain string
                                        ' inequality. For example, values 5, 5, 6 fail at index 2,
                                        ' while a single control always passes.
                                        If AccessControlPropertyValues(iControl) <> AccessControlPropertyValues(0) Then
                                            ConditionCheck = False
                                            Exit For
                                        End If
                                    Next

                                End If
                            End If
                        End If

                        If ConditionCheck Then
                            Result = True
                        End If
                        Finally
                        If Not InitiallyClosed Then
                            If fr = FormReport.Form Then
                                .DoCmd.Close(2, TempFormReportName, 2)
                            ElseIf fr = FormReport.Report Then
                                .DoCmd.Close(3, TempFormReportName, 2)
                            End If
                        End If
                        End Try
                    End If
                End With
                ' Result is True only when every value matched; otherwise, and when aApp is
                ' Nothing, the default False is returned.
                CheckAccessFormReportControlsPropertySame = Result
            End If
        Catch ex As Exception
            MsgBox("CheckAccessFormReportControlsPropertySame : " & ex.Message)
        End Try
    End Function

End Module
