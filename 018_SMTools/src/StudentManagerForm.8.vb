' Builds per-student login instruction documents for the students selected in the grid. When both
' user settings for the new method are on and the centre's parameters load, it downloads a Word
' template (a centre-specific one if the centre's custom GUI is still valid, otherwise the generic
' one), asks for a save folder and an open-after-export choice, and drives a hidden Word instance
' through late binding. Each selected student then gets their placeholders filled in and is
' exported as a PDF. If the template cannot be obtained, or the new method is off, each student's
' web instructions page opens in the default browser instead.
Imports System.Drawing.Text
Imports MySql.Data.MySqlClient
Imports sTools.Tools
Imports sTools.ExcelTools
Imports System.Text.RegularExpressions
Imports System.IO
Imports Microsoft
Imports Microsoft.Office.Interop
Imports System.Net.Mail

Imports uTools
Imports sTools
Imports sessionTools
Imports cTools
Imports frmTools
Imports galtaNix
Imports dbOnlineControls
Imports OrdTools
Imports FileDownload
Imports selleZo

Partial Public Class StudentManagerForm
    Inherits Form

#Region "Declarations"

#End Region

#Region "Student Instructions PDF"
    ''' <summary>
    ''' The outcome for every student is decided once, before the loop, through NoOpen: True means
    ''' PDFs are exported through Word, False means a browser page is opened per student.
    ''' </summary>
    Private Sub StudentInstructionsPDF_Click(sender As Object, e As System.EventArgs) Handles StudentInstructionsPDF.Click

        ' The wait cursor is set back to the default at the end of the handler, on both the
        ' selected and the nothing-selected paths.
        Me.Cursor = Cursors.WaitCursor
        Dim iVar As Integer

        ' With nothing selected, no download or Word work happens and only a message is shown.
        If StudentsGrid.SelectedRows.Count > 0 Then
            Dim path As String = ""
            Dim NoOpen As Boolean = False
            Dim customPathOK As Boolean
            Dim saveFolder As String
            Dim openPDF As Boolean

            Dim NewMEthodDownloader As New HttpDownloader
            Dim edDoc As Object = Nothing

            Dim InstructionsDoc As String

            'Μέθοδος αντιγραφής instructions doc

            If myApp.UserLoggedIn.UserAppDS.Tables("tblGMUser_SM_Params")(0)("StudentInstrutionsNewMethodEnabled") AndAlso myApp.UserLoggedIn.UserAppDS.Tables("tblGMUser_SM_Params")(0)("StudentInstructionsNewMethodEnabledByUser") Then
                '-------------Νέα μέθοδος------------

                Dim onlineDateTime As New onlineDateTime

                Dim returnString As String = ""
                ' Fetches the centre's general parameter row for cboClientID. The code reads
                ' Rows(0) afterwards, so it relies on at least one row coming back whenever
                ' returnString stays empty.
                Dim searchQuery As String = "SELECT * FROM `garnero_athina`.`tblGPApp_CenterParams_General` WHERE `cboKodikosKentrouID` = " & cboClientID
                Dim CenterParams As DataTable = myS.GetDataTable(searchQuery, Nothing, returnString, False, -1, False, Nothing, Nothing)

                ' An empty returnString means the query succeeded. Any other value skips the new
                ' method, so NoOpen stays False and the browser fallback runs.
                If returnString = "" Then

                    ' The local file name always has the "<cc>" marker removed, so the
                    ' centre-specific and generic downloads both land under the same name and
                    ' path.
                    InstructionsDoc = myApp.AppDS.Tables("tblGMAPP_Params")(0)("InstructionsDocumentName").ToString.Replace("<cc>", "")

                    Dim tmpPath As String

                    ' The centre-specific remote name, with "<cc>" replaced by the client id, is
                    ' tried only while custom GUI is enabled and its end date is not earlier than
                    ' the online date and time.
                    If CenterParams.Rows(0)("customGUIEnabled") AndAlso CenterParams.Rows(0)("customGUIEnabledUntilDT") >= onlineDateTime.GetOnlineDateTime(True, True, 2, False) Then
                        tmpPath = myApp.AppDS.Tables("tblGMAPP_Params")(0)("InstructionsDocumentName").ToString.Replace("<cc>", cboClientID)
                        customPathOK = True
                    Else
                        tmpPath = InstructionsDoc
                        customPathOK = False
                    End If
                    ' path is where Word later opens the template, so it must match the local name
                    ' given to the downloads below.
                    path = myApp.EssentialsPath & "\" & InstructionsDoc

                    Dim CustomFileOK As Boolean = False

                    ' The first download tries tmpPath, which may be the centre-specific name.
                    ' Success also requires the file to actually exist afterwards.
                    If NewMEthodDownloader.SimpleHttpDownloadFile(tmpPath, myApp.AppDS.Tables("tblGMAPP_Params")(0)("InstructionsDocumentRemotePath"), InstructionsDoc, myApp.EssentialsPath, False) = True Then
                        If My.Computer.FileSystem.FileExists(myApp.EssentialsPath & "\" & InstructionsDoc) Then
                            CustomFileOK = True
                        End If
                    Else

                        ' The generic template is retried only if the first attempt was for the
                        ' centre-specific file. If the generic download failed, there is nothing
                        ' else to try.
                        If customPathOK Then

                            tmpPath = InstructionsDoc
                            If NewMEthodDownloader.SimpleHttpDownloadFile(tmpPath, myApp.AppDS.Tables("tblGMAPP_Params")(0)("InstructionsDocumentRemotePath"), InstructionsDoc, myApp.EssentialsPath, False) = True Then
                                If My.Computer.FileSystem.FileExists(myApp.EssentialsPath & "\" & InstructionsDoc) Then
                                    If customPathOK Then
                                        CustomFileOK = True
                                    End If
                                End If
                            End If
                        End If

                    End If

                    If CustomFileOK Then

                        ' Setting NoOpen switches the loop below to PDF export.
                        NoOpen = True

                        ' The dialog is pre-filled from the user's stored defaults, and whatever
                        ' is left in it after it closes is used for every student in this run.
                        Dim fDlg As New StudentInstructionsNewMethodOptionsForm
                        fDlg.StudentInstructionsOpenPDF.Checked = GMAppObjs.GMApplication.myApp.UserLoggedIn.UserAppDS.Tables("tblGMUser_SM_Params").Rows(0)("StudentInstructionsDefaultOpenPDF")
                        fDlg.StudentInstructionsSaveFolder.Text = GMAppObjs.GMApplication.myApp.UserLoggedIn.UserAppDS.Tables("tblGMUser_SM_Params").Rows(0)("StudentInstructionDefaultSaveFolder")
                        fDlg.ShowDialog()

                        openPDF = fDlg.StudentInstructionsOpenPDF.Checked
                        saveFolder = fDlg.StudentInstructionsSaveFolder.Text

                        ' A single hidden Word instance is shared by all loop iterations and quit
                        ' once after the loop.
                        edDoc = CreateObject("Word.Application")
                        edDoc.Visible = False

                    Else
                        'No custom file ok
                    End If
                Else
                    ' A failed parameter query is reported only in debug mode. Otherwise the
                    ' handler silently uses the browser fallback.
                    If myApp.DebugMode Then
                        MsgBox("StudentInstructionsPDF_Click. Σφάλμα στην ανάκτηση των στοιχείων του κέντρου : " & returnString, MsgBoxStyle.Exclamation)
                    End If
                End If
            End If

            ' The progress maximum equals the number of selected rows, and the bar is advanced
            ' once per student.
            Dim studentsProgress As New frmTools.ProgressForm("Παραγωγή εγγράφων οδηγιών", "Παραγωγή εγγράφων οδηγιών", StudentsGrid.SelectedRows.Count, False, "", 100, 0, True)
            studentsProgress.Show()
            For iVar = 0 To StudentsGrid.SelectedRows.Count - 1
                studentsProgress.IncMainProgressBar(1)

                If NoOpen = False Then

                    Dim ur As String
                    ' Builds the instructions page address from uiURL with the student's UserName
                    ' as the username query value, then opens it with the system's default
                    ' handler.
                    ur = myApp.AppDS.Tables("tblGMAPP_Params")(0)("uiURL") & "?username=" & StudentsGrid.SelectedRows.Item(iVar).Cells("UserName").Value
                    Process.Start(ur)

                Else

                    'Ανοίγει με ασφάλεια το doc document, κάνει τα replaces των στοιχείων των μαθητών, το αποθηκεύει ως pdf στο path που ορίστηκε, κάνει clean-up και προχωράει στον επόμενο μαθητή
                    Dim url As String

                    Try

                        url = myApp.AppDS.Tables("tblGMAPP_Params")(0)("HTTPHost") & "/OnlineDrive/EssentialsUpdates/GlobalManager/InstructionsDocument.docx"


                        Console.WriteLine("1")
                        Console.WriteLine("2")

                        ' The template is reopened from disk for every student. Because it is
                        ' closed without saving, the placeholders are present again each time.
                        edDoc.Documents.Open(path)



                        Console.WriteLine("3")

                        'Πρώτο replace στο doc. Το φτιάχνουμε στο normal τρόπο
                        edDoc.Documents(1).Range.Find.Execute("<<Name>>", False, , , , , True, False, , StudentsGrid.SelectedRows(iVar).Cells("Name").Value, True)
                        ' Each Find.Execute call runs over the whole document range,
                        ' case-insensitively, and replaces one placeholder with the matching grid
                        ' cell of the current row.
                        edDoc.Documents(1).Range.Find.Execute("<<SurName>>", False, , , , , True, False, , StudentsGrid.SelectedRows(iVar).Cells("SurName").Value, True)
                        edDoc.Documents(1).Range.Find.Execute("<<UserName>>", False, , , , , True, False, , StudentsGrid.SelectedRows(iVar).Cells("UserName").Value, True)
                        edDoc.Documents(1).Range.Find.Execute("<<Password>>", False, , , , , True, False, , StudentsGrid.SelectedRows(iVar).Cells("Password").Value, True)
                        edDoc.Documents(1).Range.Find.Execute("<<OtherInfo>>", False, , , , , True, False, , StudentsGrid.SelectedRows(iVar).Cells("OtherInfo").Value, True)
                        edDoc.Documents(1).Range.Find.Execute("<<ExpireDate>>", False, , , , , True, False, , StudentsGrid.SelectedRows(iVar).Cells("ExpireDate").Value, True)
                        edDoc.Documents(1).Range.Find.Execute("<<MaxHours>>", False, , , , , True, False, , StudentsGrid.SelectedRows(iVar).Cells("MaxHours").Value, True)
                        Console.WriteLine("4")


                        'Δημιουργία του αρχείου pdf
                        Dim strName, strSurName, strUName, filePDF As String

                        ' Removes whitespace, digits and punctuation (including Greek accent
                        ' marks) from the name, so it can be used safely in a file name. For
                        ' example, "Maria-Anna 2" becomes "MariaAnna".
                        strName = Regex.Replace(StudentsGrid.SelectedRows(iVar).Cells("Name").Value, "[" & vbTab & vbLf & vbCr & " `1234567890\-=~!@#$%^&*()_+{}|\\\[\]΄¨΅';:"",./<>?]", "")
                        strSurName = Regex.Replace(StudentsGrid.SelectedRows(iVar).Cells("SurName").Value, "[" & vbTab & vbLf & vbCr & " `1234567890\-=~!@#$%^&*()_+{}|\\\[\]΄¨΅';:"",./<>?]", "")
                        ' The user name keeps its digits but loses the same punctuation. For
                        ' example, "m.p_01" becomes "mp01".
                        strUName = Regex.Replace(StudentsGrid.SelectedRows(iVar).Cells("UserName").Value, "[" & vbTab & vbLf & vbCr & " `\-=~!@#$%^&*()_+{}|\\\[\]΄¨΅';:"",./<>?]", "")

                        ' Combines the pieces into "SurName Name - UserName.pdf" inside the chosen
                        ' folder. For example: "Papas MariaAnna - mp01.pdf".
                        filePDF = saveFolder & "\" & strSurName & " " & strName & " - " & strUName & ".pdf"

                        ' These replacements act on the whole path, so they also strip tabs and
                        ' line breaks from the save folder text.
                        filePDF = filePDF.Replace(vbTab, "")
                        filePDF = filePDF.Replace(vbLf, "")
                        filePDF = filePDF.Replace(vbCr, "")

                        Try
                            ' Any earlier PDF with the same name is deleted first, so each run
                            ' overwrites it.
                            If My.Computer.FileSystem.FileExists(filePDF) Then
                                My.Computer.FileSystem.DeleteFile(filePDF)
                            End If
                            Console.WriteLine("5")
                            ' The third argument is Word's open-after-export flag, taken from the
                            ' dialog choice.
                            edDoc.Documents(1).ExportAsFixedFormat(filePDF, Word.WdExportFormat.wdExportFormatPDF, openPDF)
                            Console.WriteLine("6")
                        Catch exex As Exception
                            ' An export failure is reported with the student's user name, and
                            ' processing continues with the next student.
                            MsgBox("StudentInstructionsPDF_Click: Σφάλμα στην δημιουργία του pdf (" & StudentsGrid.SelectedRows.Item(iVar).Cells("UserName").Value & ") > " & exex.Message, MsgBoxStyle.Exclamation)
                        End Try

                        'Καθαρισμός
                        edDoc.Documents(1).Close(0)

                        Console.WriteLine("7")

                        Console.WriteLine("8")
                    Catch ex As Exception

                        ' Any other failure for this student is shown, and the loop still moves on
                        ' to the next selected row.
                        MsgBox("StudentInstructionsPDF_Click (error) : " & ex.Message, MsgBoxStyle.Exclamation)

                    Finally
                        Try
                            ' Closes the template without saving if an error left it open. Close
                            ' errors are ignored, so the next iteration can still run.
                            If edDoc.Documents.Count > 0 Then
                                edDoc.Documents(1).Close(0)
                            End If
                        Catch exClose As Exception
                        End Try

                    End Try

                End If

            Next

            studentsProgress.Close()

            ' edDoc exists only when the PDF path was chosen. Quit(0) ends Word without saving.
            If edDoc IsNot Nothing Then
                Try
                    edDoc.Quit(0)
                Catch exQuit As Exception
                End Try
            End If

        Else
            ' Shown when no grid row is selected.
            MsgBox("Δεν επιλέξατε κανένα μαθητή")
        End If

        Me.Cursor = Cursors.Default

    End Sub

#End Region

End Class
