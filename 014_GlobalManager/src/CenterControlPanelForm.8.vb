Partial Public Class CenterControlPanelForm
    Inherits frmTools.BaseResizerForm

    ''' <summary>
    ''' Loads the selected centre's settings from the tables that SaveChanges writes
    ''' (tblGPApp_CenterParams_General, _CustomGUI, _CustomGUI_ProductsTitles,
    ''' _CustomGUI_SubscriptionsTitles, _HelpVideos and the user's tblGMUser_SM_Params row) and shows
    ''' them in the controls. Runs from Load and again when another centre is selected; with no
    ''' centre (-1) there is nothing to load.
    ''' </summary>
    Private Sub LoadControlsValues()
        If curCenterCode = -1 Then Exit Sub
        Dim ErrMsg As String = ""
        Try
            ' Same server and usage password as the other order and platform forms; the unqualified
            ' tables that SaveChanges writes are in garnero_athina.
            If AthinaServer Is Nothing Then
                AthinaServer = New sTools.mySQLServer(mySQLServerHost, mySQLUsers, mySQLUsersPasswords, "00105105400100104<5<:04Z4<51049", sTools.mySQLServer.mySQLServers.AthinaServer, False)
            End If

            ' Dynamic Products Query
            DynamicProductsSqlStr = "SELECT `av`.`ID` as `avprID`, `cpt`.`ID` as `cavprID`, `av`.*, `cpt`.* FROM `garnero_athina`.`tblAvailableProducts` as `av` " & _
                                    "LEFT JOIN (SELECT * FROM `garnero_athina`.`tblGPApp_CenterParams_CustomGUI_ProductsTitles` as `cp` " & _
                                    "WHERE `cp`.`cboKodikosKentrouID` = " & curCenterCode & ") as `cpt` ON `av`.`ID` = `cpt`.`cboAvailableProductsID` " & _
                                    "WHERE `av`.`DynamicSelector` = 1 ORDER BY `av`.`ViewOrder` ASC"

            ' Subscriptions Query
            SubscriptionsDTSqlStr = "SELECT `avsb`.`ID` as `avsbID`, `cavsb`.`ID` as `cavsbID`, `avsb`.*, `cavsb`.* FROM `garnero_athina`.`tblAvailableSubscriptions` as `avsb` " & _
                                    "LEFT JOIN (SELECT * FROM `garnero_athina`.`tblGPApp_CenterParams_CustomGUI_SubscriptionsTitles` WHERE cboKodikosKentrouID = " & curCenterCode & ") as `cavsb` " & _
                                    "ON `avsb`.`ID` = `cavsb`.`cboAvailableSubscriptionsID` WHERE `avsb`.`customNameAllowed` = 1 ORDER BY `avsb`.`customViewOrder` ASC"

            ' SaveChanges only ever updates the help-video row, so a centre without one gets it
            ' here with the table's defaults.
            Dim CenterParam As ArrayList = AthinaServer.GetParamArrayList("@cboKodikosKentrouID", curCenterCode)
            If AthinaServer.GetDataTable("SELECT `ID` FROM `tblGPApp_CenterParams_HelpVideos` WHERE `cboKodikosKentrouID` = @cboKodikosKentrouID", CenterParam, ErrMsg).Rows.Count = 0 Then
                AthinaServer.ExecuteSqlCommand("INSERT INTO `tblGPApp_CenterParams_HelpVideos` (`cboKodikosKentrouID`) VALUES (@cboKodikosKentrouID)", CenterParam, ErrMsg)
            End If

            ' Table names and queries are paired by index.
            Dim TableNames As String() = {"tblGPApp_CenterParams_General", "tblGPApp_CenterParams_CustomGUI", "tblGPApp_CenterParams_HelpVideos", "tblGPApp_CustomGUI", "tblDynamicProducts", "tblSubscriptionsDT", "tblCerts", "tblStudentLevels", "tblStudentTargets"}
            Dim TableSQLs As String() = {"SELECT * FROM `tblGPApp_CenterParams_General` WHERE `cboKodikosKentrouID` = @cboKodikosKentrouID",
                                         "SELECT * FROM `tblGPApp_CenterParams_CustomGUI` WHERE `cboKodikosKentrouID` = @cboKodikosKentrouID",
                                         "SELECT * FROM `tblGPApp_CenterParams_HelpVideos` WHERE `cboKodikosKentrouID` = @cboKodikosKentrouID",
                                         "SELECT * FROM `tblGPApp_CustomGUI` LIMIT 1",
                                         DynamicProductsSqlStr, SubscriptionsDTSqlStr,
                                         GMAppObjs.EduPlanTools.GetAllCertsSQL(mylesson_ldbName),
                                         GMAppObjs.EduPlanTools.GetAllStudentLevelsSQL(mylesson_ldbName),
                                         GMAppObjs.EduPlanTools.GetAllStudentTargetsSQL(mylesson_ldbName)}
            CenterParamsDS = New DataSet
            For t As Integer = 0 To TableNames.Length - 1
                Dim LoadedDT As DataTable = AthinaServer.GetDataTable(TableSQLs(t), CenterParam, ErrMsg)
                If LoadedDT Is Nothing Then
                    MsgBox("Σφάλμα κατά την φόρτωση των ρυθμίσεων του κέντρου (" & TableNames(t) & ") : " & ErrMsg, MsgBoxStyle.Exclamation)
                    Exit Sub
                End If
                LoadedDT.TableName = TableNames(t)
                CenterParamsDS.Tables.Add(LoadedDT)
            Next
            tblGPApp_CustomGUI = CenterParamsDS.Tables("tblGPApp_CustomGUI")
            tblDynamicProducts = CenterParamsDS.Tables("tblDynamicProducts")
            tblSubscriptionsDT = CenterParamsDS.Tables("tblSubscriptionsDT")

            ' A centre without a general row yet is shown with empty settings; SaveChanges inserts
            ' the row. SetVisibleControls reads SchoolUsersEnabled from row 0.
            Dim GeneralDT As DataTable = CenterParamsDS.Tables("tblGPApp_CenterParams_General")
            CenterParams_GeneralRecordExists = GeneralDT.Rows.Count > 0
            If Not CenterParams_GeneralRecordExists Then
                GeneralDT.Rows.Add(GeneralDT.NewRow())
                GeneralDT.Rows(0)("SchoolUsersEnabled") = False
            End If
            CenterParams_CustomGUIRecordExists = CenterParamsDS.Tables("tblGPApp_CenterParams_CustomGUI").Rows.Count > 0
            Dim General As DataRow = GeneralDT.Rows(0)

            '# General
            ForceEduPlan.Checked = CBool(sTools.gDBTools.GetFieldValueIfNotDBNull(General, "ForceEduPlan", True))
            DisablePublishSessionScore.Checked = CBool(sTools.gDBTools.GetFieldValueIfNotDBNull(General, "DisablePublishSessionScore", True))
            ' Stored inverted from their check boxes, as SaveChanges writes them.
            SchoolUsersStrictModeDisabled.Checked = Not CBool(sTools.gDBTools.GetFieldValueIfNotDBNull(General, "SchoolUsersStrictModeEnabled", True))
            customGUIEnabledByCenterNOT.Checked = Not CBool(sTools.gDBTools.GetFieldValueIfNotDBNull(General, "customGUIEnabledByCenter", True))
            ' DynamicSelector is 1 when enabled and 2 when not.
            DynamicSelectorCheckBox.Checked = (CInt(sTools.gDBTools.GetFieldValueIfNotDBNull(General, "DynamicSelector", True)) = 1)

            ' The lists hold the IDs that SaveChanges stores; -1 or 0 is "free", as in
            ' AthinaExtraOptionsForm. Binding a list fires its handler, which unchecks the Free box.
            SetEduPlanOption(EduPlanCert, FreeCert, CenterParamsDS.Tables("tblCerts"), "CertName", CInt(sTools.gDBTools.GetFieldValueIfNotDBNull(General, "CertOption", True)))
            SetEduPlanOption(EduPlanLevel, FreeLevel, CenterParamsDS.Tables("tblStudentLevels"), "StudentLevelName", CInt(sTools.gDBTools.GetFieldValueIfNotDBNull(General, "LevelOption", True)))
            SetEduPlanOption(EduPlanTarget, FreeTarget, CenterParamsDS.Tables("tblStudentTargets"), "StudentTargetName", CInt(sTools.gDBTools.GetFieldValueIfNotDBNull(General, "TargetOption", True)))

            '# Custom GUI: open for editing while the centre's service is paid up, by the same test
            '# the student manager uses for the centre's own instructions template.
            customGUIServiceEnabled = CBool(sTools.gDBTools.GetFieldValueIfNotDBNull(General, "customGUIEnabled", True)) AndAlso Not IsDBNull(General("customGUIEnabledUntilDT")) AndAlso
                                      CDate(General("customGUIEnabledUntilDT")) >= (New sTools.onlineDateTime).GetOnlineDateTime(True, True, 2, False)
            customGUIPanel.Enabled = customGUIServiceEnabled
            If customGUIServiceEnabled Then
                customGUIServiceInfoLabel.Text = "Η υπηρεσία Προσαρμοσμένης Εμφάνισης είναι ενεργή μέχρι " & CDate(General("customGUIEnabledUntilDT")).ToShortDateString
            Else
                customGUIServiceInfoLabel.Text = "Η υπηρεσία Προσαρμοσμένης Εμφάνισης δεν είναι ενεργή για αυτό το κέντρο. Μπορείτε να την αγοράσετε από τις Παραγγελίες."
            End If

            If CenterParams_CustomGUIRecordExists Then
                Dim CustomGUI As DataRow = CenterParamsDS.Tables("tblGPApp_CenterParams_CustomGUI").Rows(0)
                ' Four colours are stored as "R; G; B" and the two title colours as Win32 integers.
                plBackColorLabel.BackColor = SavedRGBColor(CustomGUI("plBackColor"), plBackColorLabel.BackColor)
                plTransparencyKeyColorLabel.BackColor = SavedRGBColor(CustomGUI("plTransparencyKeyColor"), plTransparencyKeyColorLabel.BackColor)
                plHighlightForeColorLabel.BackColor = SavedRGBColor(CustomGUI("plHighlightForeColor"), plHighlightForeColorLabel.BackColor)
                plHighlightTransparencyColorLabel.BackColor = SavedRGBColor(CustomGUI("plHighlightTransparencyColor"), plHighlightTransparencyColorLabel.BackColor)
                plHighlightTransparencyPercentage.Value = CDec(sTools.gDBTools.GetFieldValueIfNotDBNull(CustomGUI, "plHighlightTransparencyPercentage", True))
                If sTools.gDBTools.GetFieldValueIfNotDBNull(CustomGUI, "plInsideTitlesColorNormal") <> "" Then plInsideTitlesColorNormal.BackColor = Drawing.ColorTranslator.FromWin32(CInt(CustomGUI("plInsideTitlesColorNormal")))
                If sTools.gDBTools.GetFieldValueIfNotDBNull(CustomGUI, "plInsideTitlesColorAlert") <> "" Then plInsideTitlesColorAlert.BackColor = Drawing.ColorTranslator.FromWin32(CInt(CustomGUI("plInsideTitlesColorAlert")))
            End If

            ' Online file names of the centre's images, from the masks that the platform reads them
            ' by ("<kID>" is the centre code, "<prID>" the product ID).
            Dim ProductImagesMask As String = ""
            If tblGPApp_CustomGUI.Rows.Count > 0 Then
                DynamicSelectorFormBackgroundImage = tblGPApp_CustomGUI.Rows(0)("customGUIDSBgkImageMaskFileName").ToString.Replace("<kID>", CStr(curCenterCode))
                LauncherBackgroundImage = tblGPApp_CustomGUI.Rows(0)("customGUIPLBgkImageMaskFileName").ToString.Replace("<kID>", CStr(curCenterCode))
                InsideBackgroundImage = tblGPApp_CustomGUI.Rows(0)("customGUIPLInsideImageMaskFileName").ToString.Replace("<kID>", CStr(curCenterCode))
                ProductImagesMask = tblGPApp_CustomGUI.Rows(0)("customGUIDSProductImagesMaskFileName").ToString.Replace("<kID>", CStr(curCenterCode))
            End If

            ' One block per dynamic-selector product, laid out like the hidden designer sample in
            ' DynamicProductsPanel. SaveChanges finds the check box and text boxes by these names.
            For i As Integer = 0 To tblDynamicProducts.Rows.Count - 1
                Dim Product As DataRow = tblDynamicProducts.Rows(i)
                Dim ID As String = CStr(Product("avprID"))
                If Not DynamicProductsPanel.Controls.ContainsKey(ProductTitleTextBox & ID) Then
                    Dim RowTop As Integer = i * 270
                    myResizer.CreateLabel("ProductHeaderLabel" & ID, Product("ProductName").ToString, RowTop + 22, 5, 812, 23, ContentAlignment.MiddleLeft, Color.SteelBlue, Color.White, "Calibri", 12, FontStyle.Regular, DynamicProductsPanel, Nothing, True)
                    myResizer.CreateLabel("ProductTitleLabel" & ID, "Τίτλος προϊόντος", RowTop + 81, 12, 160, 19, ContentAlignment.MiddleLeft, Color.Transparent, Color.Black, "Calibri", 12, FontStyle.Regular, DynamicProductsPanel, Nothing, True)
                    myResizer.CreateCheckBox(ProductVisibleCheckBox & ID, "Να είναι ορατό", RowTop + 81, 180, 125, 23, Color.Transparent, Color.Black, "Calibri", 12, FontStyle.Regular, DynamicProductsPanel, True)
                    myResizer.CreateTextBox(ProductTitleTextBox & ID, "", RowTop + 103, 9, 296, 27, HorizontalAlignment.Left, False, Color.White, Color.Black, "Calibri", 12, FontStyle.Regular, DynamicProductsPanel, True)
                    myResizer.CreateLabel("ProductSeeMoreLinkLabel" & ID, "link για περισσότερες πληροφορίες", RowTop + 133, 12, 296, 19, ContentAlignment.MiddleLeft, Color.Transparent, Color.Black, "Calibri", 12, FontStyle.Regular, DynamicProductsPanel, Nothing, True)
                    myResizer.CreateTextBox(ProductSeeMoreLinkTextBox & ID, "", RowTop + 155, 9, 296, 27, HorizontalAlignment.Left, False, Color.White, Color.Black, "Calibri", 12, FontStyle.Regular, DynamicProductsPanel, True)
                    myResizer.CreateLabel("ProductSeeMoreTitleLabel" & ID, "προτροπή link για περισσότερες πληροφορίες", RowTop + 189, 12, 307, 19, ContentAlignment.MiddleLeft, Color.Transparent, Color.Black, "Calibri", 12, FontStyle.Regular, DynamicProductsPanel, Nothing, True)
                    myResizer.CreateTextBox(ProductSeeMoreTitleTextBox & ID, "", RowTop + 211, 9, 296, 27, HorizontalAlignment.Left, False, Color.White, Color.Black, "Calibri", 12, FontStyle.Regular, DynamicProductsPanel, True)
                    ' The image and its mouse-over ("ovr") image, each with its upload button;
                    ' UploadProductImage reads "online file name|preview name" from the button's Tag.
                    For Each ImageSuffix As String In {"", "ovr"}
                        Dim ImageLeft As Integer = If(ImageSuffix = "", 390, 616)
                        myResizer.CreatePictureBox("ProductImage" & ImageSuffix & ID, Nothing, 205, 170, ImageLeft, RowTop + 48, Color.White, DynamicProductsPanel)
                        Dim UploadButton As New Button With {.Name = "UploadProductImage" & ImageSuffix & ID, .Text = If(ImageSuffix = "", "Ανέβασμα εικόνας", "Ανέβασμα εικόνας εναλλαγής"), .Bounds = New Rectangle(ImageLeft, RowTop + 230, 205, 25)}
                        AddHandler UploadButton.Click, AddressOf UploadProductImage
                        DynamicProductsPanel.Controls.Add(UploadButton)
                    Next
                End If
                ' The centre's own values; with no row of its own the product is visible and the
                ' texts are empty.
                CType(DynamicProductsPanel.Controls(ProductVisibleCheckBox & ID), CheckBox).Checked = IsDBNull(Product("cIsProductVisible")) OrElse CBool(Product("cIsProductVisible"))
                DynamicProductsPanel.Controls(ProductTitleTextBox & ID).Text = sTools.gDBTools.GetFieldValueIfNotDBNull(Product, "cProductVisibleTitle")
                DynamicProductsPanel.Controls(ProductSeeMoreLinkTextBox & ID).Text = sTools.gDBTools.GetFieldValueIfNotDBNull(Product, "cProductSeeMoreLink")
                DynamicProductsPanel.Controls(ProductSeeMoreTitleTextBox & ID).Text = sTools.gDBTools.GetFieldValueIfNotDBNull(Product, "cProductSeeMoreTitle")
                For Each ImageSuffix As String In {"", "ovr"}
                    DynamicProductsPanel.Controls("UploadProductImage" & ImageSuffix & ID).Tag = ProductImagesMask.Replace("<prID>", ID & ImageSuffix) & "|ProductImage" & ImageSuffix & ID
                Next
            Next

            ' One name per subscription that allows a custom name, laid out like the hidden sample
            ' in SubscriptionsNamesPanel.
            For i As Integer = 0 To tblSubscriptionsDT.Rows.Count - 1
                Dim Subscription As DataRow = tblSubscriptionsDT.Rows(i)
                Dim ID As String = CStr(Subscription("avsbID"))
                If Not SubscriptionsNamesPanel.Controls.ContainsKey(SubscriptionTitleTextBox & ID) Then
                    myResizer.CreateLabel("SubscriptionHeaderLabel" & ID, Subscription("SubscriptionName").ToString, i * 65 + 20, 5, 812, 23, ContentAlignment.MiddleLeft, Color.DarkOliveGreen, Color.White, "Calibri", 12, FontStyle.Regular, SubscriptionsNamesPanel, Nothing, True)
                    myResizer.CreateTextBox(SubscriptionTitleTextBox & ID, "", i * 65 + 46, 9, 531, 27, HorizontalAlignment.Left, False, Color.White, Color.Black, "Calibri", 12, FontStyle.Regular, SubscriptionsNamesPanel, True)
                End If
                SubscriptionsNamesPanel.Controls(SubscriptionTitleTextBox & ID).Text = sTools.gDBTools.GetFieldValueIfNotDBNull(Subscription, "cSubscriptionNameForStudent")
            Next

            '# Help videos, as AthinaExtraOptionsForm shows a student's.
            Dim HelpVideos As DataRow = CenterParamsDS.Tables("tblGPApp_CenterParams_HelpVideos").Rows(0)
            Dim HelpVideosBehaviors As DataTable = GMAppObjs.GMApplication.myApp.AppDS.Tables("tblGMApp_HelpVideosBehaviors")
            For Each Behavior As dbOnlineControls.ComboBoxValueLockable In {FirstTimesProductHelpVideoBehaviorComboBox, FirstTimesPracticeTestHelpVideoBehaviorComboBox, FirstTimesExamTestHelpVideoBehaviorComboBox}
                Behavior.OwnedToFormResizer = myResizer
                Behavior.SetComboItems(HelpVideosBehaviors, "Value", "Text")
            Next
            ProductHelpVideoCheckBox.OwnedToFormResizer = myResizer
            ProductHelpVideoCheckBox.SetValue(CInt(HelpVideos("ProductHelpVideoVisible")))
            FirstTimesProductHelpVideoBehaviorComboBox.SetValue(CInt(HelpVideos("FirstTimesProductHelpVideoBehavior")))
            FirstTimesProductHelpVideoCountNumericUpDown.OwnedToFormResizer = myResizer
            FirstTimesProductHelpVideoCountNumericUpDown.SetValue(CInt(HelpVideos("FirstTimesProductHelpVideoCount")))
            PracticeTestHelpVideoCheckBox.OwnedToFormResizer = myResizer
            PracticeTestHelpVideoCheckBox.SetValue(CInt(HelpVideos("PracticeTestHelpVideoVisible")))
            FirstTimesPracticeTestHelpVideoBehaviorComboBox.SetValue(CInt(HelpVideos("FirstTimesPracticeTestHelpVideoBehavior")))
            FirstTimesPracticeTestHelpVideoCountNumericUpDown.OwnedToFormResizer = myResizer
            FirstTimesPracticeTestHelpVideoCountNumericUpDown.SetValue(CInt(HelpVideos("FirstTimesPracticeTestHelpVideoCount")))
            ExamTestHelpVideoCheckBox.OwnedToFormResizer = myResizer
            ExamTestHelpVideoCheckBox.SetValue(CInt(HelpVideos("ExamTestHelpVideoVisible")))
            FirstTimesExamTestHelpVideoBehaviorComboBox.SetValue(CInt(HelpVideos("FirstTimesExamTestHelpVideoBehavior")))
            FirstTimesExamTestHelpVideoCountNumericUpDown.OwnedToFormResizer = myResizer
            FirstTimesExamTestHelpVideoCountNumericUpDown.SetValue(CInt(HelpVideos("FirstTimesExamTestHelpVideoCount")))

            '# The user's student-instruction options; the group is open only to users granted the
            '# new method, as in the student manager.
            Dim SMParams As DataRow = GMAppObjs.GMApplication.myApp.UserLoggedIn.UserAppDS.Tables("tblGMUser_SM_Params")(0)
            StudentInstructionsNewMethodOptionsGroupBox.Enabled = CBool(SMParams("StudentInstrutionsNewMethodEnabled"))
            StudentInstructionsNewMethodEnabledByUser.Checked = CBool(SMParams("StudentInstructionsNewMethodEnabledByUser"))
            StudentInstructionDefaultSaveFolder.Text = sTools.gDBTools.GetFieldValueIfNotDBNull(SMParams, "StudentInstructionDefaultSaveFolder")
            StudentInstructionsDefaultOpenPDF.Checked = CBool(SMParams("StudentInstructionsDefaultOpenPDF"))

        Catch ex As Exception
            MsgBox("LoadControlsValues : " & ex.Message, MsgBoxStyle.Exclamation)
        End Try
    End Sub

    ''' <summary>
    ''' Binds a plan list to its table and selects the stored ID, or checks its Free box for -1 or 0.
    ''' </summary>
    Private Sub SetEduPlanOption(OptionList As ComboBox, FreeOption As CheckBox, OptionsDT As DataTable, NameColumn As String, StoredID As Integer)
        OptionList.DataSource = OptionsDT
        OptionList.DisplayMember = NameColumn
        OptionList.ValueMember = "ID"
        If StoredID <= 0 Then
            ' Cleared first: the list's handler unchecks the Free box, and checking it again
            ' leaves the list empty.
            OptionList.SelectedIndex = -1
            FreeOption.Checked = True
        Else
            OptionList.SelectedValue = StoredID
        End If
    End Sub

    ''' <summary>
    ''' A colour stored as "R; G; B" (SaveChanges); an empty or other value keeps CurrentColor.
    ''' </summary>
    Private Function SavedRGBColor(SavedValue As Object, CurrentColor As Color) As Color
        Dim ColorParts() As String = If(IsDBNull(SavedValue), "", CStr(SavedValue)).Split(";"c)
        If ColorParts.Length <> 3 Then Return CurrentColor
        Return Color.FromArgb(CInt(ColorParts(0)), CInt(ColorParts(1)), CInt(ColorParts(2)))
    End Function

End Class
