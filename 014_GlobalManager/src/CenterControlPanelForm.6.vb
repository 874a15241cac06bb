' Lets a center owner customise the application's look and help content from this form. Images and
' documents are picked locally, checked against size and dimension limits, and uploaded over FTP
' using credentials from the first row of tblGPApp_CustomGUI. The color buttons store each chosen
' color in a label's BackColor, and the link labels open members-area pages whose addresses come
' from the first row of tblGMApp_HelpParams. A return-hours report lists this center's orders in a
' grid, and double-clicking a row drills down to the sessions charged to that order.
Imports sTools
Imports System.Drawing.Imaging
Imports System.Drawing
Imports System.IO
Imports cTools
Imports GMAppObjs
Imports sTools.StringsTools

Partial Public Class CenterControlPanelForm
    Inherits frmTools.BaseResizerForm

    ''' <summary>
    ''' Shared by every image upload button. It runs a fixed sequence: pick a file, check its
    ''' extension, check its byte size, decode it, check its width and height, upload it over FTP,
    ''' save a local copy, and refresh the preview. Range arguments are passed unparsed to
    ''' isNumberInArea with "~" and "|" as separators, for example "0~1048576" or "1400~2000".
    ''' Callers also pass single values such as "950". Passing "-1" as WidthRange or HeightRange
    ''' skips that dimension check. Any failure shows a message box and leaves the preview
    ''' unchanged.
    ''' </summary>
    Private Sub UploadImageGeneral(ImageType As String, ImageFileFilter As String, WidthRange As String, HeightRange As String, SizeRangeBytes As String, ImageControlToUse As PictureBox, OnlineFolderPath As String, OnlineFileName As String, ImageControlBelongsToContainer As Control)
        Dim FileInfo As System.IO.FileInfo
        Dim FTPUploader As FileDownload.FtpFileDownloader
        Dim FTPFileDownloadedOK As Boolean
        Dim CurImage As Image
        Dim DimensionsOK As Boolean

        ' The filter string uses the dialog's "description|pattern" form. The extension test below
        ' still runs, because the user can type any name into the dialog.
        customGUIOpenFileDialog.Filter = ImageFileFilter
        If customGUIOpenFileDialog.ShowDialog() = Windows.Forms.DialogResult.OK Then
            Console.WriteLine(customGUIOpenFileDialog.FileName)
            ' The comparison ignores case, so "PHOTO.PNG" passes when ImageType is ".png".
            If customGUIOpenFileDialog.FileName.EndsWith(ImageType, StringComparison.OrdinalIgnoreCase) Then
                FileInfo = My.Computer.FileSystem.GetFileInfo(customGUIOpenFileDialog.FileName)
                Try
                    ' If the size is outside SizeRangeBytes, the Else branch rejects the file.
                    ' With "0~1048576", a file of 1,048,577 bytes (1 MiB plus one) is refused.
                    If (CheckersLS.NumberCheckers.isNumberInArea(FileInfo.Length, SizeRangeBytes, True, 2, "~"c, "|"c)) Then
                        'Open the file, and add it into the images
                        Dim fs As New FileStream(customGUIOpenFileDialog.FileName, FileMode.Open, FileAccess.Read)
                        Try
                            ' Image.FromStream needs its stream to stay open for the image's
                            ' lifetime. Copying it into a new Bitmap frees CurImage from the
                            ' stream, so the Finally block can close the file while CurImage stays
                            ' usable for the preview. A file that is not a valid image throws here
                            ' and is reported by the handler at the end of this Try.
                            Using LoadedImage As Image = Image.FromStream(fs)
                                CurImage = New Bitmap(LoadedImage)
                            End Using
                        Finally
                            fs.Close()
                        End Try
                        'Check the dimensions of the file and notify the usre
                        DimensionsOK = True
                        ' For the product launcher image, WidthRange "950" and HeightRange "490"
                        ' mean a 950x490 PNG passes silently. Any other size leads to the
                        ' confirmation prompt.
                        If WidthRange <> "-1" Then 'If width is set to "-1" we do not check the dimensions
                            If (CheckersLS.NumberCheckers.isNumberInArea(CurImage.Size.Width, WidthRange, True, 2, "~"c, "|"c)) = False Then
                                DimensionsOK = False
                            End If
                        End If
                        If (HeightRange <> "-1") Then
                            If (CheckersLS.NumberCheckers.isNumberInArea(CurImage.Size.Height, HeightRange, True, 2, "~"c, "|"c)) = False Then
                                DimensionsOK = False
                            End If
                        End If
                        ' AndAlso means the Yes/No prompt appears only when a dimension check
                        ' failed. Answering Yes accepts the off-size image anyway, and answering
                        ' No cancels the upload.
                        If (DimensionsOK = False) AndAlso (MsgBox("Οι διαστάσεις της εικόνας που επιλέξατε δεν είναι ακριβώς αυτές που θα έπρεπε. Αν χρησιμοποιήσετε αυτή την εικόνα το οπτικό αποτέλεσμα ενδέχεται να είναι διαφορετικό από αυτό που θέλετε. Πατήστε Ναι για να ανεβάσετε αυτή την εικόνα. Πατήστε Όχι για μην την ανεβάσετε.", MsgBoxStyle.YesNo) = MsgBoxResult.Yes) Then
                            DimensionsOK = True
                        End If
                        If DimensionsOK Then
                            'Upload the file on the FTP server
                            FTPUploader = New FileDownload.FtpFileDownloader
                            ' The FTP host, user, password and file-name encoding all come from
                            ' row 0 of this table. Without that row, nothing is uploaded and the
                            ' user is asked to retry.
                            If (tblGPApp_CustomGUI IsNot Nothing) AndAlso (tblGPApp_CustomGUI.Rows.Count > 0) Then
                                Dim ItemRow As DataRow = tblGPApp_CustomGUI.Rows(0)
                                Dim ImageUploadedOK As Boolean = False

                                Dim FTPHost As String = ItemRow.Item("customGUIFTPHost")
                                Dim FTPUsername As String = ItemRow.Item("customGUIFTPUsername")
                                Dim FTPPassword As String = ItemRow.Item("customGUIFTPPassword")
                                Dim filePath As String = OnlineFolderPath

                                FTPUploader.SetHostLoginInfo(FTPHost, FTPUsername, FTPPassword, "", 65001)
                                FTPUploader.SetFileNamesEncoding(ItemRow.Item("customGUIFTPEncoding"))
                                ' SetURI must run before GetCurrentURIFolder is read on the next
                                ' line, because that folder is passed as the upload target.
                                FTPUploader.SetURI(filePath, OnlineFileName)
                                ' The local file is addressed by name and directory separately,
                                ' and is stored remotely as OnlineFileName. The return value alone
                                ' decides between the success and failure branches below.
                                ' ImageUploadedOK is passed in but never read afterwards.
                                FTPFileDownloadedOK = FTPUploader.FTPUploadFile(OnlineFileName, FTPUploader.GetCurrentURIFolder, FileInfo.Name, FileInfo.DirectoryName, FileDownload.FtpFileDownloader.UploadMethods.File, True, ImageUploadedOK, False, True, True)

                                If FTPFileDownloadedOK Then
                                    ' After a successful upload, the original file is also copied
                                    ' into EssentialsPath under the online name, overwriting any
                                    ' earlier copy, so the local and server names match. Only then
                                    ' is the preview swapped, through myResizer, to the bitmap
                                    ' decoded above.
                                    My.Computer.FileSystem.CopyFile(FileInfo.FullName, GMAppObjs.GMApplication.myApp.EssentialsPath & "\" & OnlineFileName, True)
                                    'Update the image preview
                                    myResizer.ChangePictureBoxImage(ImageControlToUse.Name, CurImage, ImageControlBelongsToContainer)
                                Else
                                    MsgBox("Δεν ήταν δυνατό να ανεβεί το αρχείο στον server. Σφάλμα : " & FTPUploader.ErrorMessage, MsgBoxStyle.Exclamation)
                                End If
                            Else
                                MsgBox("Δεν ήταν δυνατό να βρεθούν τα στοιχεία σύνδεσης στον server για το ανέβασμα του αρχείου. Δοκιμάστε ξανά.", MsgBoxStyle.Exclamation)
                            End If
                        End If
                    Else
                        MsgBox("Το αρχείο που επιλέξατε είναι μεγαλύτερο από " & SizeRangeBytes & " bytes. Δεν μπορείτε να ανεβάσετε αρχεία μεγαλύτερα από αυτό το μέγεθος.", MsgBoxStyle.Exclamation)
                    End If
                Catch ex As Exception
                    ' This handler covers everything inside the outer Try, including the FTP and
                    ' copy steps, and always shows the invalid-image wording with the exception
                    ' text.
                    MsgBox("Το αρχείο που επιλέξατε δεν περιέχει μια έγκυρη εικόνα. Σφάλμα : " & ex.Message, MsgBoxStyle.Exclamation)
                End Try
            Else
                MsgBox("Μπορείτε να ανεβάσετε μόνο εικόνες μορφής " & ImageType, MsgBoxStyle.Exclamation)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Uploads a non-image file the same way as UploadImageGeneral, but without decoding it,
    ''' checking dimensions, saving a local copy or updating a preview. SizeRangeBytes is a single
    ''' upper limit here, not a range.
    ''' </summary>
    Private Sub UploadFileOfType(FileType As String, FileTypeFilter As String, InitialDirectory As String, SizeRangeBytes As String, OnlineFolderPath As String, OnlineFileName As String)
        customGUIOpenFileDialog.Filter = FileTypeFilter
        customGUIOpenFileDialog.InitialDirectory = InitialDirectory
        If customGUIOpenFileDialog.ShowDialog() = Windows.Forms.DialogResult.OK Then
            Console.WriteLine(customGUIOpenFileDialog.FileName)
            ' Unlike the image path, this EndsWith is case-sensitive, so "Guide.DOCX" fails a
            ' ".docx" check and gets the format message.
            If customGUIOpenFileDialog.FileName.EndsWith(FileType) Then
                Dim FileInfo As System.IO.FileInfo = My.Computer.FileSystem.GetFileInfo(customGUIOpenFileDialog.FileName)
                Try
                    ' The check allows sizes up to and including the limit. With "2000000", a
                    ' 2,000,000-byte file uploads and a 2,000,001-byte file is refused. A
                    ' non-numeric limit makes CInt throw, which lands in the Catch below.
                    If (FileInfo.Length <= CInt(SizeRangeBytes)) Then
                        'Upload the file on the FTP server
                        Dim FTPUploader As FileDownload.FtpFileDownloader = New FileDownload.FtpFileDownloader

                        If (tblGPApp_CustomGUI IsNot Nothing) AndAlso (tblGPApp_CustomGUI.Rows.Count > 0) Then
                            Dim ItemRow As DataRow = tblGPApp_CustomGUI.Rows(0)
                            Dim ImageUploadedOK As Boolean = False

                            Dim FTPHost As String = ItemRow.Item("customGUIFTPHost")
                            Dim FTPUsername As String = ItemRow.Item("customGUIFTPUsername")
                            Dim FTPPassword As String = ItemRow.Item("customGUIFTPPassword")
                            Dim filePath As String = OnlineFolderPath

                            FTPUploader.SetHostLoginInfo(FTPHost, FTPUsername, FTPPassword, "", 65001)
                            FTPUploader.SetFileNamesEncoding(ItemRow.Item("customGUIFTPEncoding"))
                            FTPUploader.SetURI(filePath, OnlineFileName)
                            ' Success is silent. Only a False return from FTPUploadFile produces a
                            ' message.
                            If (FTPUploader.FTPUploadFile(OnlineFileName, FTPUploader.GetCurrentURIFolder, FileInfo.Name, FileInfo.DirectoryName, FileDownload.FtpFileDownloader.UploadMethods.File, True, ImageUploadedOK, False, True, True) = False) Then
                                MsgBox("Δεν ήταν δυνατό να ανεβεί το αρχείο στον server. Σφάλμα : " & FTPUploader.ErrorMessage, MsgBoxStyle.Exclamation)
                            End If
                        Else
                            MsgBox("Δεν ήταν δυνατό να βρεθούν τα στοιχεία σύνδεσης στον server για το ανέβασμα του αρχείου. Δοκιμάστε ξανά.", MsgBoxStyle.Exclamation)
                        End If
                    Else
                        MsgBox("Το αρχείο που επιλέξατε είναι μεγαλύτερο από " & SizeRangeBytes & " bytes. Δεν μπορείτε να ανεβάσετε αρχεία μεγαλύτερα από αυτό το μέγεθος.", MsgBoxStyle.Exclamation)
                    End If
                Catch ex As Exception
                    MsgBox("Σφάλμα κατά το ανέβασμα του αρχείου : " & ex.Message, MsgBoxStyle.Exclamation)
                End Try
            Else
                MsgBox("Μπορείτε να ανεβάσετε μόνο αρχεία της μορφής " & FileType, MsgBoxStyle.Exclamation)
            End If
        End If
    End Sub

    Private Sub UploadImage_Click(sender As Object, e As EventArgs) Handles UploadImageForProductLauncherFormButton.Click
        ' Product launcher background: a PNG, 950 wide and 490 high, at most 1048576 bytes. It
        ' goes to the folder in customGUIOnlineFolder under the name held in
        ' LauncherBackgroundImage.
        UploadImageGeneral(".png", "Εικόνες png|*.png", "950", "490", "0~1048576", ProductLauncherFormImagePreview, tblGPApp_CustomGUI.Rows(0).Item("customGUIOnlineFolder"), LauncherBackgroundImage, customGUIPanel)
    End Sub

    Private Sub plBackColorButton_Click(sender As Object, e As EventArgs) Handles plBackColorButton.Click
        ' Seeding the dialog with the label's current color means Cancel leaves the stored color
        ' as it was. The label's BackColor is where the chosen color is kept.
        myColorDialog.Color = plBackColorLabel.BackColor 'Set the color which currently is selected to it displays
        If (myColorDialog.ShowDialog() = DialogResult.OK) Then
            plBackColorLabel.BackColor = myColorDialog.Color
        End If
    End Sub

    ''' <summary>
    ''' Same pattern as the back color button: the label's BackColor holds the transparency key
    ''' color, and it changes only on OK.
    ''' </summary>
    Private Sub plTransparencyKeyColorButton_Click(sender As Object, e As EventArgs) Handles plTransparencyKeyColorButton.Click
        myColorDialog.Color = plTransparencyKeyColorLabel.BackColor 'Set the color which currently is selected to it displays
        If (myColorDialog.ShowDialog() = DialogResult.OK) Then
            plTransparencyKeyColorLabel.BackColor = myColorDialog.Color
        End If
    End Sub

    ''' <summary>
    ''' Same pattern; the highlight fore color lives in its label's BackColor.
    ''' </summary>
    Private Sub plHighlightForeColorButton_Click(sender As Object, e As EventArgs) Handles plHighlightForeColorButton.Click
        myColorDialog.Color = plHighlightForeColorLabel.BackColor 'Set the color which currently is selected to it displays
        If (myColorDialog.ShowDialog() = DialogResult.OK) Then
            plHighlightForeColorLabel.BackColor = myColorDialog.Color
        End If
    End Sub

    ''' <summary>
    ''' Same pattern for the highlight transparency color.
    ''' </summary>
    Private Sub plHighlightTransparencyColorButton_Click(sender As Object, e As EventArgs) Handles plHighlightTransparencyColorButton.Click
        myColorDialog.Color = plHighlightTransparencyColorLabel.BackColor 'Set the color which currently is selected to it displays
        If (myColorDialog.ShowDialog() = DialogResult.OK) Then
            plHighlightTransparencyColorLabel.BackColor = myColorDialog.Color
        End If
    End Sub

    ''' <summary>
    ''' Same pattern; plInsideTitlesColorNormal is itself the swatch that holds the color.
    ''' </summary>
    Private Sub plInsideTitlesColorNormalButton_Click(sender As Object, e As EventArgs) Handles plInsideTitlesColorNormalButton.Click
        myColorDialog.Color = plInsideTitlesColorNormal.BackColor 'Set the color which currently is selected to it displays
        If (myColorDialog.ShowDialog() = DialogResult.OK) Then
            plInsideTitlesColorNormal.BackColor = myColorDialog.Color
        End If
    End Sub

    ''' <summary>
    ''' Same pattern for the alert title color swatch.
    ''' </summary>
    Private Sub plInsideTitlesColorAlertButton_Click(sender As Object, e As EventArgs) Handles plInsideTitlesColorAlertButton.Click
        myColorDialog.Color = plInsideTitlesColorAlert.BackColor 'Set the color which currently is selected to it displays
        If (myColorDialog.ShowDialog() = DialogResult.OK) Then
            plInsideTitlesColorAlert.BackColor = myColorDialog.Color
        End If
    End Sub

    Private Sub UploadInsideImage_Click(sender As Object, e As EventArgs) Handles UploadInsideImageButton.Click
        ' Inside background: a JPG between 1400 and 2000 pixels wide and between 900 and 1800
        ' pixels high, at most 1048576 bytes. It is saved online as InsideBackgroundImage.
        UploadImageGeneral(".jpg", "Εικόνες jpg|*.jpg", "1400~2000", "900~1800", "0~1048576", InsideImagePreview, tblGPApp_CustomGUI.Rows(0).Item("customGUIOnlineFolder"), InsideBackgroundImage, customGUIPanel)
    End Sub

    Private Sub EduPlanHelpLink_LinkClicked(sender As Object, e As LinkLabelLinkClickedEventArgs) Handles EduPlanHelpLink.LinkClicked
        ' Each help link reads one URL column from the first row of tblGMApp_HelpParams.
        ' ElementAtOrDefault(0) gives Nothing when the table has no rows, and the .Item call then
        ' raises an exception out of the handler.
        GMApplication.OpenGartaNixPageInMembersArea(GMAppObjs.GMApplication.myApp.AppDS.Tables("tblGMApp_HelpParams").AsEnumerable.ElementAtOrDefault(0).Item("EduPlanHowToUseUrl"))
    End Sub

    Private Sub customGUILinkLabel_LinkClicked(sender As Object, e As LinkLabelLinkClickedEventArgs) Handles customGUIWhatLinkLabel.LinkClicked
        ' Same lookup as the other help links, reading the CustomGUIWhatItIsUseUrl column.
        GMApplication.OpenGartaNixPageInMembersArea(GMAppObjs.GMApplication.myApp.AppDS.Tables("tblGMApp_HelpParams").AsEnumerable.ElementAtOrDefault(0).Item("CustomGUIWhatItIsUseUrl"))
    End Sub

    Private Sub customGUΙHowToSetupLinkLabel_LinkClicked(sender As Object, e As LinkLabelLinkClickedEventArgs) Handles customGUΙHowToSetupLinkLabel.LinkClicked
        ' The control and column names contain a Greek capital iota in "GUΙ". The column string
        ' must match the table exactly as written.
        GMApplication.OpenGartaNixPageInMembersArea(GMAppObjs.GMApplication.myApp.AppDS.Tables("tblGMApp_HelpParams").AsEnumerable.ElementAtOrDefault(0).Item("customGUΙHowToSetupUrl"))
    End Sub

    Private Sub WhatIsSchoolStudentsLinkLabel_LinkClicked(sender As Object, e As LinkLabelLinkClickedEventArgs) Handles WhatIsSchoolStudentsLinkLabel.LinkClicked
        ' Same help-link lookup, reading the WhatIsSchoolStudentsUrl column.
        GMApplication.OpenGartaNixPageInMembersArea(GMAppObjs.GMApplication.myApp.AppDS.Tables("tblGMApp_HelpParams").AsEnumerable.ElementAtOrDefault(0).Item("WhatIsSchoolStudentsUrl"))
    End Sub

    Private Sub ShowReturnHoursButton_Click(sender As Object, e As EventArgs) Handles ShowReturnHoursButton.Click
        Dim SelectSQL As String
        Dim ReturnHoursDT As DataTable
        Dim ErrMsg As String = ""

        ' Lists this center's orders whose product returns unused hours after expiry and whose
        ' hours have already been calculated, newest activation first. The LEFT JOIN keeps orders
        ' with no matching user, so "Κωδικός Μαθητή" can be NULL. The Greek aliases are the grid's
        ' column names, and the double-click handler reads three of them by name, so renaming an
        ' alias breaks that drill-down.
        SelectSQL = "SELECT `os`.`ID` as `# Παραγγελία`, `os`.`HoursToReturn` as `Ώρες για επιστροφή`, `os`.`HoursReturnedToPacket` as `Έγινε η επιστροφή;`, `os`.`HoursBought` as `Ώρες που αγοράστηκαν`, `os`.`HoursReturnedDT` as `Πότε έγινε η επιστροφή`, `os`.`RealHoursCalculated` as `Ώρες που αξιοποιήθηκαν`, concat(`SurName`,' ',`Name`,' (', `UserName`, ')') as `Μαθητής`, `os`.`DurationBought` as `Διάρκεια που αγοράστηκε (ημέρες)`, `o`.`OrderActivatedDT` as `Έναρξη παραγγελίας`, `os`.`ExpireDTCalculatedForOrder` as `Τέλος παραγγελίας`, `u`.`RealID` as `Κωδικός Μαθητή`, `o`.`cboClientID` as `Κωδικός Κέντρου`, `os`.`cboClientsStudentPrepaidPacketsID` as `Κωδικός home πακέτου` FROM `garnero_sales`.`tblOrders` as `o` INNER JOIN `garnero_sales`.`tblOrdersStudents` as `os` ON `o`.`ID` = `os`.`cboOrdersID` INNER JOIN `garnero_sales`.`tblStudentProducts` as `sp` ON `sp`.`ID` = `os`.`cboStudentProductsID` LEFT JOIN `garnero_athina`.`tblUsers` as `u` ON `u`.`RealID` = `os`.`cboUserRealID` WHERE `sp`.`ReturnHoursLeftAfterExpire` = 1 AND `os`.`HoursCalculated` = 1 AND `o`.`cboClientID` = " & CStr(curCenterCode) & " ORDER BY `Έναρξη παραγγελίας` DESC"
        ReturnHoursDT = AthinaServer.GetDataTable(SelectSQL, Nothing, ErrMsg)

        ' GetDataTable reports failure through ErrMsg rather than by throwing; a non-empty ErrMsg
        ' after the call counts as an error.
        If (ErrMsg = "") Then
            If (ReturnHoursDT.Rows.Count > 0) Then
                ' The grid is only rebound when rows exist. An empty result leaves whatever the
                ' grid showed before.
                ReturnHoursReportGrid.DataSource = ReturnHoursDT
            Else
                'Check if there is a HOME Package
                Dim PacketsDT As DataTable

                ' With no returned hours yet, this query decides which message to show. An
                ' unfinished prepaid packet with return-hours enabled means returns are still
                ' pending. No such packet means this feature does not apply to the center.
                SelectSQL = "SELECT * FROM `garnero_sales`.`tblClientsStudentPrepaidPackets` as `cp` INNER JOIN `garnero_sales`.`tblStudentProducts` as `sp` ON `cp`.`cboStudentProductsID` = `sp`.`ID` WHERE `cboClientID` = " & CStr(curCenterCode) & " AND `PacketDone` = 0 AND `ReturnHoursLeftAfterExpire` = 1"
                PacketsDT = AthinaServer.GetDataTable(SelectSQL, Nothing, ErrMsg)
                If (ErrMsg = "") Then
                    If (PacketsDT.Rows.Count > 0) Then
                        MsgBox("Δεν έχουν γίνει ακόμα επιστροφές στο πακέτο σας. Επιστρέψτε εδώ τις επόμενες μέρες και πατώντας αυτό το κουμπί θα αρχίσετε να βλέπετε τις επιστροφές.", MsgBoxStyle.Information)
                    Else
                        MsgBox("Η λειτουργία αυτή αφορά μόνο συνεργάτες που έχουν αγοράσει πακέτο με δυνατότητα επιστροφής ωρών όπως το Home Reseller. Δεν βρέθηκε τέτοιο πακέτο που να είναι ενεργό συνδεδεμένο με το δικό σας κέντρο.", MsgBoxStyle.Information)
                    End If
                Else
                    MsgBox("Σφάλμα κατά την αναζήτηση πακέτου με δυνατότητα επιστροφής ωρών : " & ErrMsg, MsgBoxStyle.Exclamation)
                End If
            End If
        Else
            MsgBox("Σφάλμα κατά την αναζήτηση των ωρών επιστροφής : " & ErrMsg, MsgBoxStyle.Exclamation)
        End If
    End Sub

    ''' <summary>
    ''' Drill-down for one report row: it fetches the visits of that student whose start falls
    ''' between the order's start and end, inclusive at both ends. The sum of their hours is the
    ''' "hours used" figure shown in the report.
    ''' </summary>
    Private Sub ReturnHoursReportGrid_MouseDoubleClick(sender As Object, e As MouseEventArgs) Handles ReturnHoursReportGrid.MouseDoubleClick
        Dim ErrMsg As String = ""
        Dim SelectSQL As String
        Dim RealUserID As Integer
        Dim OrderStartDT As Date
        Dim OrderEndDT As Date
        Dim OrderVisitsDT As DataTable

        ' The handler requires exactly one selected row, then reads CurrentRow for the values.
        If (ReturnHoursReportGrid.SelectedRows.Count = 1) Then
            ' This catches rows where the LEFT JOIN found no user, so no visit query is made
            ' without a student code.
            If IsDBNull(ReturnHoursReportGrid.CurrentRow.Cells.Item("Κωδικός Μαθητή").Value) Then
                MsgBox("Δεν βρέθηκε μαθητής που να αντιστοιχεί σε αυτή την παραγγελία.", MsgBoxStyle.Information)
                Exit Sub
            End If
            RealUserID = ReturnHoursReportGrid.CurrentRow.Cells.Item("Κωδικός Μαθητή").Value
            OrderStartDT = ReturnHoursReportGrid.CurrentRow.Cells.Item("Έναρξη παραγγελίας").Value
            OrderEndDT = ReturnHoursReportGrid.CurrentRow.Cells.Item("Τέλος παραγγελίας").Value
            SelectSQL = "SELECT `VisitStart` as `Έναρξη Session`, `VisitEnd` as `Λήξη session`, `TotalHours` as `Ώρες που καταναλώθηκαν` FROM `garnero_athina`.`tblVisits` WHERE `cboStudentRealID` = @StudentRealID AND `VisitStart` >= @OrderStartDT AND `VisitStart` <= @OrderEndDT"
            ' All three values are bound as parameters. The dates go through
            ' ConvertDateTimeToMySQLNullable and are then turned into strings for
            ' GetParamArrayList.
            OrderVisitsDT = AthinaServer.GetDataTable(SelectSQL, AthinaServer.GetParamArrayList("@StudentRealID", CStr(RealUserID), "@OrderStartDT", CStr(mySQLServer.ConvertDateTimeToMySQLNullable(OrderStartDT)), "@OrderEndDT", CStr(mySQLServer.ConvertDateTimeToMySQLNullable(OrderEndDT))), ErrMsg)
            If (ErrMsg = "") Then
                If (OrderVisitsDT.Rows.Count > 0) Then
                    Dim NewQueryPresenterForm As dbOnlineControls.QueryPresenterForm

                    ' The results open in a separate, non-modal window, so several orders can be
                    ' inspected side by side.
                    NewQueryPresenterForm = New dbOnlineControls.QueryPresenterForm(AthinaServer, "Sessions που χρεώθηκαν στην συγκεκριμένη παραγγελία (το σύνολο αυτών των επιμέρους ωρών είναι οι ώρες που αξιοποιήθηκαν από τον μαθητή)", OrderVisitsDT, False, False, True)
                    NewQueryPresenterForm.Show()
                Else
                    MsgBox("Δεν έχουν καταγραφεί sessions που να αντιστοιχούν σε αυτή την παραγγελία. Ο μαθητής δεν χρησιμοποίησε καμία από τις ώρες που είχε αγοράσει.", MsgBoxStyle.Information)
                End If
            Else
                MsgBox("Σφάλμα κατά την εύρεση των sessions που έγιναν με βάση αυτή την παραγγελία : " & ErrMsg, MsgBoxStyle.Exclamation)
            End If
        End If
    End Sub

    Private Sub HowToSetupHelpVideosLinkLabel_LinkClicked(sender As Object, e As LinkLabelLinkClickedEventArgs) Handles HowToSetupHelpVideosLinkLabel.LinkClicked
        ' Same help-link lookup, reading the HelpVideosHowToSetupUrl column.
        GMApplication.OpenGartaNixPageInMembersArea(GMApplication.myApp.AppDS.Tables("tblGMApp_HelpParams").AsEnumerable.ElementAtOrDefault(0).Item("HelpVideosHowToSetupUrl"))
    End Sub

    Private Sub UploadImageForDynamicSelectorFormButton_Click(sender As Object, e As EventArgs) Handles UploadImageForDynamicSelectorFormButton.Click
        Try
            ' Dynamic selector background: a 1000x700 PNG of up to 2,000,000 bytes, uploaded to
            ' customGUIDSOnlineFolder. The outer Try catches exceptions raised before
            ' UploadImageGeneral runs, such as a missing row 0, and prefixes the handler name to
            ' the message.
            UploadImageGeneral(".png", "Εικόνες png|*.png", "1000", "700", "0~2000000", DynamicSelectorFormImagePreview, tblGPApp_CustomGUI.Rows(0).Item("customGUIDSOnlineFolder"), DynamicSelectorFormBackgroundImage, customGUIPanel)
        Catch ex As Exception
            MsgBox("UploadImageForDynamicSelectorFormButton_Click: " & ex.Message, MsgBoxStyle.Exclamation)
        End Try
    End Sub

    Private Sub DynamicSelectionWhatIsLinkLabel_LinkClicked(sender As Object, e As LinkLabelLinkClickedEventArgs) Handles DynamicSelectionWhatIsLinkLabel.LinkClicked
        ' Same help-link lookup, reading the DynamicSelectionWhatIs column.
        GMApplication.OpenGartaNixPageInMembersArea(GMApplication.myApp.AppDS.Tables("tblGMApp_HelpParams").AsEnumerable.ElementAtOrDefault(0).Item("DynamicSelectionWhatIs"))
    End Sub


    Private Sub DynamicSelectionHowToSetupLinkLabel_LinkClicked(sender As Object, e As LinkLabelLinkClickedEventArgs) Handles DynamicSelectionHowToSetupLinkLabel.LinkClicked
        ' Same help-link lookup, reading the DynamicSelectionHowToSetup column.
        GMApplication.OpenGartaNixPageInMembersArea(GMApplication.myApp.AppDS.Tables("tblGMApp_HelpParams").AsEnumerable.ElementAtOrDefault(0).Item("DynamicSelectionHowToSetup"))
    End Sub


    Private Sub StudentInstructionsDocumentUploadButton_Click(sender As Object, e As EventArgs) Handles StudentInstructionsDocumentUploadButton.Click
        Try
            ' The remote name comes from the InstructionsDocumentName template in tblGMAPP_Params,
            ' with "<cc>" replaced by the center code. A template of "Instr_<cc>.docx" and center
            ' 42 give "Instr_42.docx". The picker starts in EssentialsPath, and the size limit is
            ' 2,000,000 bytes.
            UploadFileOfType(".docx", "Έγγραφα docx|*.docx", GMAppObjs.GMApplication.myApp.EssentialsPath, "2000000", tblGPApp_CustomGUI.Rows(0).Item("customGUIOnlineFolder"), GMAppObjs.GMApplication.myApp.AppDS.Tables("tblGMAPP_Params").AsEnumerable.ElementAtOrDefault(0).Item("InstructionsDocumentName").ToString.Replace("<cc>", CStr(curCenterCode)))
        Catch ex As Exception
            MsgBox("StudentInstructionsDocumentUploadButton_Click: " & ex.Message, MsgBoxStyle.Exclamation)
        End Try
    End Sub

End Class
