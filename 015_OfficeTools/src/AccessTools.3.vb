' Looks up Access queries, forms and reports by name pattern and answers questions about their
' open state and controls, taking the Access application as a late-bound Object. Name lookups go
' through CheckersLS.StringCheckers.CheckStrings and keep only the first match. IsFormReportOpen
' calls FormReportExists, and the control helpers call IsFormReportOpen before they touch a form
' or report. Most methods show exceptions in a message box and return their preset default
' (Nothing, False or -1), while IsFormReportOpen and the inner lookups of FormReportControlExists
' swallow them silently.
Partial Public Module AccessTools
#Region "Access UIControls"

#End Region
#Region "GetAccessReportAttributes"

#End Region
#Region "Custom field manipulation"

#End Region
#Region "GetDataFromTable"

#End Region
#Region "GetDataFromQuery"

#End Region
#Region "GetDataToTable"

#End Region
#Region "GetDataToQuery"

#End Region
#Region "Access Table Optimization"


#End Region
#Region "Access Forms/Reports Objects"
    ''' <summary>
    ''' Scans CurrentData.AllQueries in index order and returns the first entry whose name passes
    ''' CheckStrings against the pattern, or Nothing when none does or an error is shown.
    ''' </summary>
    Public Function GetQueryWithNameLike(ByVal aApp As Object, ByVal TableNameLike As String) As Object
        GetQueryWithNameLike = Nothing
        Try
            For i As Integer = 0 To aApp.CurrentData.AllQueries.Count - 1
                Dim Tbl As Object = aApp.CurrentData.AllQueries(i)
                If CheckersLS.StringCheckers.CheckStrings(Tbl.Name, TableNameLike, False, False, False, True, "|", "&") = True Then
                    GetQueryWithNameLike = aApp.CurrentData.AllQueries(i)
                    Exit For
                End If
            Next
        Catch ex As Exception
            MsgBox("GetQueryWithNameLike : " & ex.Message, MsgBoxStyle.Exclamation)
        End Try
    End Function
    ''' <summary>
    ''' The same first-match scan over CurrentProject.AllForms, which lists forms whether or not
    ''' they are open.
    ''' </summary>
    Public Function GetFormWithNameLike(ByVal aApp As Object, ByVal TableNameLike As String) As Object
        GetFormWithNameLike = Nothing
        Try
            For i As Integer = 0 To aApp.CurrentProject.AllForms.Count - 1
                Dim Tbl As Object = aApp.CurrentProject.AllForms(i)
                If CheckersLS.StringCheckers.CheckStrings(Tbl.Name, TableNameLike, False, False, False, True, "|", "&") = True Then
                    GetFormWithNameLike = aApp.CurrentProject.AllForms(i)
                    Exit For
                End If
            Next
        Catch ex As Exception
            MsgBox("GetFormWithNameLike : " & ex.Message, MsgBoxStyle.Exclamation)
        End Try
    End Function
    ''' <summary>
    ''' The same first-match scan over CurrentProject.AllReports.
    ''' </summary>
    Public Function GetReportWithNameLike(ByVal aApp As Object, ByVal TableNameLike As String) As Object
        GetReportWithNameLike = Nothing
        Try
            For i As Integer = 0 To aApp.CurrentProject.AllReports.Count - 1
                Dim Tbl As Object = aApp.CurrentProject.AllReports(i)
                If CheckersLS.StringCheckers.CheckStrings(Tbl.Name, TableNameLike, False, False, False, True, "|", "&") = True Then
                    GetReportWithNameLike = aApp.CurrentProject.AllReports(i)
                    Exit For
                End If
            Next
        Catch ex As Exception
            MsgBox("GetReportWithNameLike : " & ex.Message, MsgBoxStyle.Exclamation)
        End Try
    End Function
    ''' <summary>
    ''' A Nothing or unloaded object returns False without reading CurrentView. -1 accepts a loaded
    ''' object in any view; -2 first shows CurrentView in a message box and then, like any other
    ''' value, is compared with CurrentView.
    ''' </summary>
    Public Function IsAccessObjectOpenInView(ByVal AccObj As Object, ByVal ViewToCheck As Int32) As Boolean
        IsAccessObjectOpenInView = False
        Try
            If AccObj IsNot Nothing AndAlso AccObj.IsLoaded Then
                If ViewToCheck = -2 Then MsgBox("Προβολή του αντικειμένου : " & AccObj.CurrentView, MsgBoxStyle.Information)
                If ViewToCheck = -1 OrElse AccObj.CurrentView = ViewToCheck Then IsAccessObjectOpenInView = True
            End If
        Catch ex As Exception
            MsgBox("IsAccessObjectOpenInView : " & ex.Message, MsgBoxStyle.Exclamation)
        End Try
    End Function
    ''' <summary>
    ''' Points an sTools.accServer at the file behind aApp.CurrentProject.FullName, sets the
    ''' Access2010 version, then runs SqlStr through GetLocalDataTable, which fills SourceTable.
    ''' There is no Try here, so exceptions reach the caller; a False result shows the SQL with the
    ''' server's error message and returns Nothing.
    ''' </summary>
    Public Function GetDataTableFromOpenAccessDatabase(ByVal aApp As Object, ByVal SqlStr As String) As DataTable
        Dim No As New sTools.accServer : Dim SourceTable As DataTable = Nothing
        No.SetLocalDatabaseFullPath(aApp.CurrentProject.FullName, "")
        No.SetdbVersion(sTools.accServer.dbVersions.Access2010)
        If No.GetLocalDataTable(SqlStr, SourceTable) = True Then
            Return SourceTable
        Else
            MsgBox("GetDataTableFromOpenAccessDatabase (SqlStr = " & SqlStr & " ) : " & No.GetErrorMessage, MsgBoxStyle.Exclamation)
            Return Nothing
        End If
    End Function
    ''' <summary>
    ''' Checks whether a relation's Attributes value fits the requested integrity and update/delete
    ''' settings, each passed as -1, 0 or 1. RelationIntegrity -1 accepts any Attributes, 0 accepts
    ''' only 2, and any other value uses the SuccessiveUpdate/SuccessiveDelete table below; a pair
    ''' outside -1, 0 and 1 leaves False.
    ''' </summary>
    Public Function CheckRelationAttributes(ByVal Attributes As Integer, ByVal RelationIntegrity As Integer, ByVal SuccessiveUpdate As Integer, ByVal SuccessiveDelete As Integer) As Boolean
        CheckRelationAttributes = False
        ' The following ElseIf compares the Integer with False, which VB converts to 0, so that
        ' branch is taken for RelationIntegrity = 0.
        If RelationIntegrity = -1 Then
            '-----------------------------------------------Relation Integrity True
            CheckRelationAttributes = True
        ElseIf RelationIntegrity = False Then
            '------------------------------------------------Relation Integrity False
            If Attributes = 2 Then CheckRelationAttributes = True
        Else
            '------------------------------------------------Relation Integrity Undefined
            If SuccessiveUpdate = -1 And SuccessiveDelete = -1 Then
                '----------------------------------------------Successive Update True
                If Attributes <> 2 And Attributes <> 3 Then CheckRelationAttributes = True
            ElseIf SuccessiveUpdate = -1 And SuccessiveDelete = 0 Then
                '----------------------------------------------Successive Update True
                If Attributes = 0 Or Attributes = 256 Or Attributes = 1 Or Attributes = 257 Then CheckRelationAttributes = True
            ElseIf SuccessiveUpdate = -1 And SuccessiveDelete = 1 Then
                '----------------------------------------------Successive Update True
                If Attributes = 4096 Or Attributes = 4352 Or Attributes = 4097 Or Attributes = 4353 Then CheckRelationAttributes = True

            ElseIf SuccessiveUpdate = 0 And SuccessiveDelete = -1 Then
                ' In each row with one -1, the accepted set is the union of the rows with 0 and
                ' with 1 in that place; for example this row joins the (0,0) set {0,1} with the
                ' (0,1) set {4096,4097}. Both -1 accepts everything except 2 and 3.
                If Attributes = 0 Or Attributes = 4096 Or Attributes = 1 Or Attributes = 4097 Then CheckRelationAttributes = True
            ElseIf SuccessiveUpdate = 0 And SuccessiveDelete = 0 Then
                If Attributes = 0 Or Attributes = 1 Then CheckRelationAttributes = True
            ElseIf SuccessiveUpdate = 0 And SuccessiveDelete = 1 Then
                If Attributes = 4096 Or Attributes = 4097 Then CheckRelationAttributes = True

            ElseIf SuccessiveUpdate = 1 And SuccessiveDelete = -1 Then
                ' Example: SuccessiveUpdate 1, SuccessiveDelete -1 and Attributes 257 return True,
                ' while Attributes 1 fails here and passes with the pair (0,0).
                If Attributes = 256 Or Attributes = 4352 Or Attributes = 257 Or Attributes = 4353 Then CheckRelationAttributes = True
            ElseIf SuccessiveUpdate = 1 And SuccessiveDelete = 0 Then
                If Attributes = 256 Or Attributes = 257 Then CheckRelationAttributes = True
            ElseIf SuccessiveUpdate = 1 And SuccessiveDelete = 1 Then
                If Attributes = 4352 Or Attributes = 4353 Then CheckRelationAttributes = True
            End If
        End If
    End Function
#Region "Access Forms Reports"
    ''' <summary>
    ''' Returns False when fr is neither Form nor Report, when no name matches, or on any error,
    ''' which the empty Catch swallows.
    ''' </summary>
    Public Function IsFormReportOpen(ByVal aApp As Object, ByVal FormReportName As String, ByVal fr As FormReport) As Boolean
        IsFormReportOpen = False
        Try
            Dim col As Object = Nothing
            If fr = FormReport.Form Then
                col = aApp.CurrentProject.AllForms
            ElseIf fr = FormReport.Report Then
                col = aApp.CurrentProject.AllReports
            End If
            If col IsNot Nothing Then
                ' FormReportExists runs with its loose default matching, so a pattern that matches
                ' only loosely makes col(FormReportName) throw, and the result stays False.
                If FormReportExists(aApp, FormReportName, "", fr) AndAlso col(FormReportName).IsLoaded Then
                    IsFormReportOpen = True
                End If
            End If
        Catch ex As Exception
        End Try
    End Function
    ''' <summary>
    ''' Walks AllForms or AllReports and stops at the first name CheckStrings accepts, returning it
    ''' through FormReportNameFound, which is cleared first so a miss leaves it empty.
    ''' </summary>
    Public Function FormReportExists(ByVal aApp As Object, ByVal FormReportNameLike As String, ByRef FormReportNameFound As String, ByVal fr As FormReport, Optional ByVal MatchExact As Boolean = False) As Boolean
        FormReportExists = False
        Try
            FormReportNameFound = ""
            Dim col As Object = Nothing
            Dim fn As String = ""
            If fr = FormReport.Form Then
                col = aApp.CurrentProject.AllForms : fn = "Φόρμες" & vbCrLf
            ElseIf fr = FormReport.Report Then
                col = aApp.CurrentProject.AllReports : fn = "Εκθέσεις" & vbCrLf
            End If
            If col IsNot Nothing Then
                For i As Integer = 0 To col.Count - 1
                    fn &= col(i).Name & vbCrLf
                    ' MatchExact is passed as the fourth argument and its negation as the sixth,
                    ' so the default False gives the same call as the *WithNameLike functions.
                    If CheckersLS.StringCheckers.CheckStrings(col(i).Name, FormReportNameLike, False, MatchExact, False, Not MatchExact, "|", "&") Then
                        FormReportNameFound = col(i).Name : FormReportExists = True : Exit For
                    End If
                Next
                ' Passing "-2" as the name shows the names collected so far under a heading;
                ' because the loop stops at a match, the list is complete only when nothing
                ' matched.
                If FormReportNameLike = "-2" Then Call frmTools.FormTools.MsgBoxEditable("Form/Report Exists", fn, Nothing)
            End If
        Catch ex As Exception
            MsgBox("FormReportExists : " & ex.Message, MsgBoxStyle.Exclamation)
        End Try
    End Function
    ''' <summary>
    ''' Returns -1 when fr is neither value, the object is not open, or an error occurs; otherwise
    ''' it returns the control count of the whole object or of one section.
    ''' </summary>
    Public Function GetFormReportControlsCount(ByVal aApp As Object, ByVal FormReportName As String, ByVal fr As FormReport, Optional ByVal InArea As FormReportAreas = FormReportAreas.AllAreas) As Integer
        GetFormReportControlsCount = -1
        Try
            Dim col As Object = Nothing
            If fr = FormReport.Form Then
                ' The Forms and Reports collections used here hold open objects only, which is why
                ' IsFormReportOpen is checked before indexing them.
                col = aApp.Forms
            ElseIf fr = FormReport.Report Then
                col = aApp.Reports
            End If
            If col IsNot Nothing Then
                If IsFormReportOpen(aApp, FormReportName, fr) = True Then
                    Dim FrmRtp As Object = Nothing
                    If InArea = FormReportAreas.AllAreas Then
                        FrmRtp = col(FormReportName)
                    Else
                        ' A section number the object lacks throws, and the outer Catch shows it
                        ' and leaves -1.
                        FrmRtp = col(FormReportName).Section(InArea)
                    End If
                    If FrmRtp IsNot Nothing Then
                        GetFormReportControlsCount = FrmRtp.Controls.Count
                    End If
                End If
            End If
        Catch ex As Exception
            MsgBox("GetFormReportControlsCount : " & ex.Message, MsgBoxStyle.Exclamation)
        End Try
    End Function
    ''' <summary>
    ''' Returns True only when the named object is open and the control name resolves within the
    ''' whole object or the chosen section; every failure below that check yields False with no
    ''' message.
    ''' </summary>
    Public Function FormReportControlExists(ByVal aApp As Object, ByVal FormReportName As String, ByVal ControlName As String, ByVal fr As FormReport, Optional ByVal InArea As FormReportAreas = FormReportAreas.AllAreas) As Boolean
        FormReportControlExists = False
        Try
            Dim col As Object = Nothing
            If fr = FormReport.Form Then
                col = aApp.Forms
            ElseIf fr = FormReport.Report Then
                col = aApp.Reports
            End If
            If col IsNot Nothing Then
                If IsFormReportOpen(aApp, FormReportName, fr) = True Then
                    Dim FrmRtp As Object = Nothing
                    If InArea = FormReportAreas.AllAreas Then
                        FrmRtp = col(FormReportName)
                    Else
                        ' A missing section is caught locally and turns into False rather than a
                        ' message box.
                        Try
                            FrmRtp = col(FormReportName).Section(InArea)
                        Catch ex As Exception
                            FrmRtp = Nothing
                        End Try
                    End If
                    If FrmRtp IsNot Nothing Then
                        Try
                            ' A name starting with "-" is replaced by the result of
                            ' GetFormReportControlNameFromBottom before the lookup; an empty name
                            ' throws here and is caught below as False.
                            If ControlName(0) = "-" Then
                                ControlName = GetFormReportControlNameFromBottom(aApp, FormReportName, ControlName, fr)
                            End If
                            ' Reading the name serves only as a probe: if the Controls indexer
                            ' throws, the empty Catch leaves False.
                            Dim ctrlname As String = FrmRtp.Controls(ControlName).Name
                            FormReportControlExists = True
                        Catch ex As Exception

                        End Try
                    End If
                End If
            End If
        Catch ex As Exception
            MsgBox("FormReportControlExists : " & ex.Message, MsgBoxStyle.Exclamation)
        End Try
    End Function

#End Region

#End Region

End Module
