' Reads and displays the properties and control names of Access forms and reports through a
' late-bound Access application object passed in as aApp. Each routine first checks that the form
' or report is open, or that the control exists. It then picks the Forms or Reports collection
' from the fr argument and can narrow the work to one section through InArea before reading
' Properties or Controls. The getters return values as strings and fall back to an empty string on
' failure, while the display routines build one text block and hand it to MsgBoxEditable. Errors
' are reported in message boxes rather than rethrown.
Imports System.Data.OleDb


Imports Microsoft.Office.Interop
Imports System.Runtime.InteropServices
Imports System.Runtime.InteropServices.Marshal

Imports Microsoft.Office.Interop.Excel
Imports Microsoft.Office.Interop.Word
Imports System.Drawing.Printing
Imports WindowsTools.ProcessesTools
Imports frmTools.FormTools
Imports WindowsTools
Imports OfficeTools.AccessTools.FormReportVisible
Imports OfficeTools.frmMain.FileTypes
Imports OfficeTools.frmMain.SelectDirType
Imports OfficeTools.frmMain.msg_response
Imports System.Windows.Forms.Button

''' <summary>
'''   Office Related Tools module
''' </summary>
Partial Public Module AccessTools

#Region "Forms/Reports Related"

    ''' <summary>
    ''' Gets the Form/Report Property
    ''' </summary>
    ''' <param name="FormReportName">The Form/Report name</param>
    ''' <param name="PropertyName">The property name</param>
    ''' <returns>The corresponding property value</returns>
    Public Function GetFormReportProperty(aApp As Object, FormReportName As String,
                                          PropertyName As String,
                                          InArea As FormReportAreas,
                                          fr As FormReport) As String
        ' Stays empty unless every step succeeds, so a form or report that is not open, an
        ' unrecognised fr value, a missing section or a runtime error all produce an empty string.
        Dim sFormReportProperty As String = ""
        Try
            If IsFormReportOpen(aApp, FormReportName, fr) Then
                Dim oForms As Object = Nothing

                ' Only Form and Report select a collection; any other fr value leaves oForms as
                ' Nothing, and the function falls through to return the empty default.
                If fr = AccessTools.FormReport.Form Then
                    oForms = aApp.Forms
                ElseIf fr = AccessTools.FormReport.Report Then
                    oForms = aApp.Reports
                End If

                If oForms IsNot Nothing Then
                    Dim oFormReport As Object = Nothing
                    ' AllAreas reads the property from the form or report object itself; any other
                    ' value is passed to Section as its index, so the property is read from that
                    ' section instead.
                    If InArea = FormReportAreas.AllAreas Then
                        oFormReport = oForms(FormReportName)
                    Else
                        oFormReport = oForms(FormReportName).Section(InArea)
                    End If
                    If oFormReport IsNot Nothing Then
                        ' The property is looked up by name at runtime through late binding, so an
                        ' unknown PropertyName raises an error that lands in the Catch below.
                        Dim MyProp As Object = oFormReport.Properties(PropertyName)
                        ' CStr turns the property's variant value into text, e.g. a numeric value
                        ' of 1440 comes back as "1440".
                        sFormReportProperty = CStr(MyProp.Value)
                    End If
                End If
            End If
        Catch ex As Exception
            ' The failure is shown to the user and swallowed, so the caller still receives the
            ' empty default.
            MsgBox("GetFormReportProperty : " & ex.Message, vbExclamation)
        End Try
        Return sFormReportProperty
    End Function

    ''' <summary>
    ''' Gets a property of a Form/Report control
    ''' </summary>
    ''' <param name="FormReportName">The Form/Report name</param>
    ''' <param name="ControlName">The control for which we want to get the property</param>
    ''' <param name="ControlPropertyName">The property we want to get</param>
    ''' <param name="InArea">An optional parameter to indicate in which area is the control being searched (Header,Footer, PageHeader, PageDetail, GroupHeader, GroupFooter, Detail are the currently supported areas)</param>
    ''' <returns>The value of the property as requested.</returns>
    Public Function GetFormReportControlProperty(aApp As Object, FormReportName As String, ControlName As String,
                                                 ControlPropertyName As String, fr As FormReport,
                                                 Optional InArea As FormReportAreas = FormReportAreas.AllAreas) As String
        Dim sFormReportControlProperty As String = ""
        Try
            ' InArea only limits this existence check; the lookup below indexes the whole form or
            ' report's Controls collection, not a single section.
            If FormReportControlExists(aApp, FormReportName, ControlName, fr, InArea) Then
                Dim oForms As Object = Nothing
                If fr = AccessTools.FormReport.Form Then
                    oForms = aApp.Forms
                ElseIf fr = AccessTools.FormReport.Report Then
                    oForms = aApp.Reports
                End If

                If oForms IsNot Nothing Then
                    ' Controls is indexed by ControlName at runtime, and Properties is then
                    ' indexed by ControlPropertyName in the same late-bound way.
                    Dim oFormReport = oForms(FormReportName).Controls(ControlName)

                    Dim MyProp As Object = oFormReport.Properties(ControlPropertyName)
                    sFormReportControlProperty = CStr(MyProp.Value)
                End If
            End If
        Catch ex As COMException
            ' COM errors carrying this one error code are skipped silently and the empty string is
            ' returned; other COM errors and all other exceptions are shown in a message box.
            If ex.ErrorCode <> -2146825833 Then
                MsgBox("GetFormReportControlProperty : " & ex.Message, vbInformation)
            End If
        Catch ex As Exception
            MsgBox("GetFormReportControlProperty : " & ex.Message, vbInformation)
        End Try

        Return sFormReportControlProperty
    End Function

    ''' <summary>
    ''' Prints all the properties of a Form/Report
    ''' </summary>
    Public Sub ShowAllFormReportProperties(aApp As Object, FormReportName As String, InArea As FormReportAreas, fr As FormReport)
        Try
            If IsFormReportOpen(aApp, FormReportName, fr) Then
                Dim sp As String = ""
                ' j sets how many properties go on one output line, and k tracks the position
                ' within the current line.
                Dim j = 5 ' columns number
                Dim k = 1
                Dim oForms As Object = Nothing
                If fr = AccessTools.FormReport.Form Then
                    oForms = aApp.Forms
                    ' The heading line names the object kind and FormReportName; the properties
                    ' are appended after it.
                    sp = "Ιδιότητες φόρμας " & FormReportName & vbCrLf
                ElseIf fr = AccessTools.FormReport.Report Then
                    oForms = aApp.Reports
                    sp = "Ιδιότητες έκθεσης " & FormReportName & vbCrLf
                End If

                If oForms IsNot Nothing Then
                    Dim oFormReport As Object = Nothing
                    If InArea = FormReportAreas.AllAreas Then
                        oFormReport = oForms(FormReportName)
                    Else
                        oFormReport = oForms(FormReportName).Section(InArea)
                    End If
                    If oFormReport IsNot Nothing Then
                        ' Properties are walked by zero-based index, so Count - 1 is the last one;
                        ' an empty collection adds nothing after the heading.
                        For i As Integer = 0 To oFormReport.Properties.Count - 1
                            Try
                                ' Values of up to 40 characters are printed whole, while longer
                                ' ones are cut to their first 40 characters followed by {...}. For
                                ' example, a 55-character value shows 40 characters and then
                                ' {...}.
                                If oFormReport.Properties(i).Value.ToString().Length <= 40 Then
                                    sp = sp & "|" & oFormReport.Properties(i).Name & " = " & oFormReport.Properties(i).Value & "| "
                                Else
                                    sp = sp & "|" & oFormReport.Properties(i).Name & " = " & oFormReport.Properties(i).Value.ToString().Substring(0, 40) & "{...}| "
                                End If
                            Catch ex As Exception
                                ' A value that cannot be read or turned into text, such as a
                                ' Nothing value whose ToString fails, is shown as ??? so one bad
                                ' property does not abort the whole listing.
                                sp = sp & "|" & oFormReport.Properties(i).Name & " = " & "???| "
                            End Try
                            ' With j = 5, k runs from 1 to 5 and a line break follows the 5th,
                            ' 10th, 15th property and so on. After each break, k becomes 6 and
                            ' wraps back to 1.
                            If k = j Then
                                sp = sp & vbCrLf
                            End If
                            k += 1
                            If k > j Then k = 1
                        Next
                        ' The text is shown only once, after every property has been collected.
                        MsgBoxEditable("Form/Report Properties", sp, Nothing)
                    End If
                End If
            End If
        Catch ex As Exception
            ' Errors outside the per-property Try, such as a failed Section lookup, end the
            ' routine here without showing any listing.
            MsgBox("ShowAllFormReportProperties : " & ex.Message, vbExclamation)
        End Try
    End Sub

    ''' <summary>
    ''' Prints all the controls of a Form/Report
    ''' </summary>
    ''' <param name="FormReportName">The Form/Report name</param>
    ''' <param name="InArea">An optional parameter to indicate in which area is the control being searched (Header,Footer, PageHeader, PageDetail, GroupHeader, GroupFooter, Detail are the currently supported areas)</param>
    Public Sub ShowAllFormReportControlsNames(aApp As Object, FormReportName As String,
                                              fr As FormReport,
                                              Optional InArea As FormReportAreas = FormReportAreas.AllAreas)
        Try
            If IsFormReportOpen(aApp, FormReportName, fr) Then
                Dim sp As String = ""
                Dim oForms As Object = Nothing
                If fr = AccessTools.FormReport.Form Then
                    oForms = aApp.Forms
                    ' The heading names the object kind and FormReportName; a line naming the area
                    ' and then the control names follow.
                    sp = "Φόρμα " & FormReportName & vbCrLf
                ElseIf fr = AccessTools.FormReport.Report Then
                    oForms = aApp.Reports
                    sp = "Έκθεση " & FormReportName & vbCrLf
                End If

                If oForms IsNot Nothing Then
                    Dim oFormReport As Object = Nothing
                    If InArea = FormReportAreas.AllAreas Then
                        oFormReport = oForms(FormReportName)
                    Else
                        oFormReport = oForms(FormReportName).Section(InArea)
                    End If
                    ' Adds a second heading line naming the chosen area; an area value missing
                    ' from this chain adds no line, but the listing still goes ahead.
                    If InArea = FormReportAreas.AllAreas Then
                        sp = sp & " > Όλα τα controls" & vbCrLf
                    ElseIf InArea = FormReportAreas.Details Then
                        sp = sp & " > Όλα τα controls στην περιοχή της λεπτομέρειας" & vbCrLf
                    ElseIf InArea = FormReportAreas.Header Then
                        sp = sp & " > Όλα τα controls στην περιοχή της κεφαλίδας" & vbCrLf
                    ElseIf InArea = FormReportAreas.Footer Then
                        sp = sp & " > Όλα τα controls στην περιοχή του υποσέλιδου" & vbCrLf
                    ElseIf InArea = FormReportAreas.PageHeader Then
                        sp = sp & " > Όλα τα controls στην περιοχή της κεφαλίδας σελίδας" & vbCrLf
                    ElseIf InArea = FormReportAreas.PageFooter Then
                        sp = sp & " > Όλα τα controls στην περιοχή του υποσέλιδου σελίδας" & vbCrLf
                    ElseIf InArea = FormReportAreas.ReportGroup1Header Then
                        sp = sp & " > Όλα τα controls στην περιοχή της κεφαλίδας της πρώτης ομάδας" & vbCrLf
                    ElseIf InArea = FormReportAreas.ReportGroup1Footer Then
                        sp = sp & " > Όλα τα controls στην περιοχή του υποσέλιδου της πρώτης ομάδας" & vbCrLf
                    ElseIf InArea = FormReportAreas.ReportGroup2Header Then
                        sp = sp & " > Όλα τα controls στην περιοχή της κεφαλίδας της 2ης ομάδας" & vbCrLf
                    ElseIf InArea = FormReportAreas.ReportGroup2Footer Then
                        sp = sp & " > Όλα τα controls στην περιοχή του υποσέλιδου της 2ης ομάδας" & vbCrLf
                    ElseIf InArea = FormReportAreas.ReportGroup3Header Then
                        sp = sp & " > Όλα τα controls στην περιοχή της κεφαλίδας της 3ης ομάδας" & vbCrLf
                    ElseIf InArea = FormReportAreas.ReportGroup3Footer Then
                        sp = sp & " > Όλα τα controls στην περιοχή του υποσέλιδου της 3ης ομάδας" & vbCrLf
                    End If
                    ' A Nothing result from the Section lookup skips the listing and the message
                    ' box entirely.
                    If oFormReport IsNot Nothing Then
                        ' Control names are appended one per line; for a section, only that
                        ' section's Controls collection is walked.
                        For i = 0 To oFormReport.Controls.Count - 1
                            sp = sp & oFormReport.Controls(i).Name & vbCrLf
                        Next
                        MsgBoxEditable("Controls Names", sp, Nothing)
                    End If
                End If
            End If
        Catch ex As Exception
            ' Any failure is reported here, and no partial listing is shown.
            MsgBox("ShowAllFormControlsNames : " & ex.Message, vbExclamation)
        End Try
    End Sub

#End Region

End Module
