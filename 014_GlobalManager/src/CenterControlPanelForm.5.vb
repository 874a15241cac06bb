' Saves a training centre's settings from this form to MySQL in one transaction, and undoes
' in-memory changes if the save fails. The click handler writes the stages in a fixed order:
' general parameters, then the optional custom GUI colours with per-product and per-subscription
' titles, then help-video options, then the logged-in user's student-instruction options. Each
' stage runs only when the one before it succeeded, and the transaction is committed only when
' every stage has succeeded. Rows that got new database IDs during the attempt are collected in
' lists. On any failure, RollbackSave rolls back the transaction and clears those IDs again, so
' the in-memory tables still match the database.
Imports System.Collections.Generic
Imports System.Data.Common
Imports GMAppObjs
Imports MySql.Data.MySqlClient

Partial Public Class CenterControlPanelForm
    Inherits frmTools.BaseResizerForm

    Private Sub SaveChanges_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SaveChanges.Click
        ' The button is disabled and turned red for the whole save so it cannot be clicked again
        ' while statements are running. The code after the Try/Catch restores it on every path,
        ' including exceptions.
        SaveChanges.Enabled = False
        SaveChanges.ForeColor = Drawing.Color.Red
        ' One string is reused for every statement, so each stage builds its full SQL text right
        ' before it runs.
        Dim sqlStr As String
        Dim curError As String = ""
        ' -1 is the value stored when the matching "Free" checkbox is ticked. Otherwise the combo
        ' box's selected value is converted to an integer, so a plan selection of 7 is stored as
        ' 7.
        Dim curCertID As Integer = -1
        Dim curLevelID As Integer = -1
        Dim curTargetID As Integer = -1
        ' TransactionStart sets this connection and transaction, and they are passed to every
        ' statement below. All writes, including the one to the user table in another schema,
        ' therefore commit or roll back together.
        Dim curConn As MySqlConnection = Nothing
        Dim curTrans As MySqlTransaction = Nothing
        ' These lists collect the DataRows whose customisation ID was filled in by an INSERT
        ' during this attempt. RollbackSave uses them to put those IDs back to DBNull if the
        ' transaction does not commit.
        Dim newProductRows As New List(Of DataRow)
        Dim newSubscriptionRows As New List(Of DataRow)
        Try
            ' Each of the three plan options is read from its combo box only when its "Free" box
            ' is unchecked, and CInt converts the bound SelectedValue to an integer.
            If FreeCert.Checked = False Then
                curCertID = CInt(EduPlanCert.SelectedValue)
            End If
            '#
            If FreeLevel.Checked = False Then
                curLevelID = CInt(EduPlanLevel.SelectedValue)
            End If
            '#
            If FreeTarget.Checked = False Then
                curTargetID = CInt(EduPlanTarget.SelectedValue)
            End If
            '#
            If AthinaServer.TransactionStart(curConn, curTrans, curError) = True Then
                '#
                '# Αποθήκευση CenterParams_General...
                If CenterParams_GeneralRecordExists = False Then
                    '# Εισαγωγή
                    sqlStr = "INSERT INTO `tblGPApp_CenterParams_General` " & _
                             "(`cboKodikosKentrouID`, `ForceEduPlan`, `CertOption`, `LevelOption`, `TargetOption`, `DisablePublishSessionScore`, `SchoolUsersStrictModeEnabled`, `customGUIEnabledByCenter`, `DynamicSelector`) " & _
                             "VALUES (@cboKodikosKentrouID, @ForceEduPlan, @CertOption, @LevelOption, @TargetOption, @DisablePublishSessionScore, @SchoolUsersStrictModeEnabled, @customGUIEnabledByCenter, @DynamicSelector)"
                Else
                    '# Ενημέρωση
                    sqlStr = "UPDATE `tblGPApp_CenterParams_General` " & _
                             "SET `ForceEduPlan`=@ForceEduPlan, " & _
                             "`CertOption` = @CertOption, " & _
                             "`LevelOption` = @LevelOption, " & _
                             "`TargetOption` = @TargetOption, " & _
                             "`DisablePublishSessionScore`=@DisablePublishSessionScore, " & _
                             "`SchoolUsersStrictModeEnabled`=@SchoolUsersStrictModeEnabled, " & _
                             "`customGUIEnabledByCenter`=@customGUIEnabledByCenter, " & _
                             "`DynamicSelector` = @DynamicSelector " & _
                             "WHERE `cboKodikosKentrouID`= " & curCenterCode
                End If
                ' 1 means the dynamic selector is on and 2 means it is off. The column does not
                ' use the 1/0 boolean conversion used by the other flags, so a checked box saves 1
                ' and an unchecked box saves 2.
                Dim curDynSelectorEnabled As Integer
                If DynamicSelectorCheckBox.Checked = True Then
                    curDynSelectorEnabled = 1
                Else
                    curDynSelectorEnabled = 2
                End If
                ' Exactly one affected row counts as success. Anything else stops every later
                ' step, so nothing further is written and the transaction is rolled back. Two
                ' settings are stored inverted from their checkboxes: SchoolUsersStrictModeEnabled
                ' is true when the "Disabled" box is unchecked, and customGUIEnabledByCenter is
                ' true when the "NOT" box is unchecked.
                If AthinaServer.ExecuteSqlCommand(sqlStr, AthinaServer.GetParamArrayList("@cboKodikosKentrouID", curCenterCode, _
                                                                            "@ForceEduPlan", sTools.mySQLServer.ConvertBooleanToMySqlValue((ForceEduPlan.Checked), 1), _
                                                                            "@CertOption", curCertID, _
                                                                            "@LevelOption", curLevelID, _
                                                                            "@TargetOption", curTargetID, _
                                                                            "@DisablePublishSessionScore", sTools.mySQLServer.ConvertBooleanToMySqlValue((DisablePublishSessionScore.Checked), 1), _
                                                                            "@SchoolUsersStrictModeEnabled", sTools.mySQLServer.ConvertBooleanToMySqlValue((SchoolUsersStrictModeDisabled.Checked = False), 1), _
                                                                            "@customGUIEnabledByCenter", sTools.mySQLServer.ConvertBooleanToMySqlValue((customGUIEnabledByCenterNOT.Checked = False), 1), _
                                                                            "@DynamicSelector", curDynSelectorEnabled), curError, False, curConn, curTrans) <> 1 Then
                    '# Σφάλμα
                    RollbackSave(curConn, curTrans, newProductRows, newSubscriptionRows)
                    ' When this first stage fails, the rollback has already run. In debug mode a
                    ' second box shows the raw error text from the server call.
                    MsgBox("Σφάλμα κατά την αποθήκευση των αλλαγών. Δοκιμάστε ξανά.", MsgBoxStyle.Exclamation)
                    If GMApplication.myApp.DebugMode = True Then
                        MsgBox("Σφάλμα : " & curError, MsgBoxStyle.OkOnly)
                    End If
                Else
                    '# Επιτυχία - Συνέχεια
                    '#
                    '# Αποθήκευση CenterParams_CustomGUI...
                    Dim CustomGUISaveOK As Boolean = False
                    ' The colours and the product and subscription titles are written only when
                    ' the centre has the custom GUI service. When it does not, this stage counts
                    ' as success and is skipped.
                    If customGUIServiceEnabled = True Then
                        ' The existence flag chooses INSERT or UPDATE. After a successful commit
                        ' it is set to True, so every later save from this form updates the same
                        ' row.
                        If CenterParams_CustomGUIRecordExists = False Then
                            '# Εισαγωγή
                            sqlStr = "INSERT INTO `tblGPApp_CenterParams_CustomGUI` " & _
                                     "(`cboKodikosKentrouID`, `plBackColor`, `plTransparencyKeyColor`, `plHighlightForeColor`, `plHighlightTransparencyPercentage`, `plHighlightTransparencyColor`, `plInsideTitlesColorNormal`, `plInsideTitlesColorAlert`) " & _
                                     "VALUES (@cboKodikosKentrouID, @plBackColor, @plTransparencyKeyColor, @plHighlightForeColor, @plHighlightTransparencyPercentage, @plHighlightTransparencyColor, @plInsideTitlesColorNormal, @plInsideTitlesColorAlert)"
                        Else
                            '# Ενημέρωση
                            sqlStr = "UPDATE `tblGPApp_CenterParams_CustomGUI` " & _
                                     "SET `plBackColor`=@plBackColor, " & _
                                     "`plTransparencyKeyColor` = @plTransparencyKeyColor, " & _
                                     "`plHighlightForeColor` = @plHighlightForeColor, " & _
                                     "`plHighlightTransparencyPercentage` = @plHighlightTransparencyPercentage, " & _
                                     "`plHighlightTransparencyColor`=@plHighlightTransparencyColor, " & _
                                     "`plInsideTitlesColorNormal` = @plInsideTitlesColorNormal, " & _
                                     "`plInsideTitlesColorAlert` = @plInsideTitlesColorAlert " & _
                                     "WHERE `cboKodikosKentrouID`= " & curCenterCode
                        End If
                        '# Color Transparent Formatting, ( Format : R; G; B | GREEN (NOT USED) )
                        Dim plBackColorSave As String = plBackColorLabel.BackColor.R & "; " & plBackColorLabel.BackColor.G & "; " & plBackColorLabel.BackColor.B
                        ' Each colour is stored as its red, green and blue components separated by
                        ' "; ". For example, an orange of (255, 128, 0) is saved as "255; 128; 0".
                        ' The alpha channel is dropped.
                        Dim plTransparencyKeyColorSave As String = plTransparencyKeyColorLabel.BackColor.R & "; " & plTransparencyKeyColorLabel.BackColor.G & "; " & plTransparencyKeyColorLabel.BackColor.B
                        Dim plHighlightForeColorSave As String = plHighlightForeColorLabel.BackColor.R & "; " & plHighlightForeColorLabel.BackColor.G & "; " & plHighlightForeColorLabel.BackColor.B
                        Dim plHighlightTransparencyColorSave As String = plHighlightTransparencyColorLabel.BackColor.R & "; " & plHighlightTransparencyColorLabel.BackColor.G & "; " & plHighlightTransparencyColorLabel.BackColor.B
                        ' The two title colours use a different format. ColorTranslator.ToWin32
                        ' packs the colour as an integer in 0x00BBGGRR order, which is then stored
                        ' as text. Pure red gives "255" and pure blue gives "16711680".
                        Dim plInsideTitlesColorNormalSave As String = Drawing.ColorTranslator.ToWin32(plInsideTitlesColorNormal.BackColor)
                        Dim plInsideTitlesColorAlertSave As String = Drawing.ColorTranslator.ToWin32(plInsideTitlesColorAlert.BackColor)
                        '#
                        If AthinaServer.ExecuteSqlCommand(sqlStr, AthinaServer.GetParamArrayList("@cboKodikosKentrouID", curCenterCode, _
                                                                               "@plBackColor", plBackColorSave, _
                                                                               "@plTransparencyKeyColor", plTransparencyKeyColorSave, _
                                                                               "@plHighlightForeColor", plHighlightForeColorSave, _
                                                                               "@plHighlightTransparencyPercentage", sTools.mySQLServer.ConvertDoubleToMySqlString(plHighlightTransparencyPercentage.Value), _
                                                                               "@plHighlightTransparencyColor", plHighlightTransparencyColorSave, _
                                                                               "@plInsideTitlesColorNormal", plInsideTitlesColorNormalSave, _
                                                                               "@plInsideTitlesColorAlert", plInsideTitlesColorAlertSave), curError, False, curConn, curTrans) <> 1 Then
                            '# Σφάλμα
                            MsgBox("Σφάλμα κατά την αποθήκευση των αλλαγών (customGUI). Δοκιμάστε ξανά.", MsgBoxStyle.Exclamation)
                            ' A failure here does not roll back at once. CustomGUISaveOK stays
                            ' False, which skips the later stages, and the rollback happens in the
                            ' final SaveOK check.
                            If GMApplication.myApp.DebugMode = True Then
                                MsgBox("Σφάλμα : " & curError, MsgBoxStyle.OkOnly)
                            End If
                        Else
                            '# Επιτυχία - Συνέχεια
                            CustomGUISaveOK = True
                            '#
                            '# Αποθήκευση tblGPApp_CenterParams_CustomGUI_ProductsTitles...
                            Dim curSaveProductTitlesProducts_noerr As Boolean = True
                            ' Each product row holds both the catalogue data (avprID) and, when
                            ' the centre already customised it, the ID of its customisation row
                            ' (cavprID).
                            Dim curAvPrDT As DataRow
                            ' The per-product controls were created with names made from a fixed
                            ' prefix plus the product's avprID, so each row finds its own checkbox
                            ' and text boxes by name. If a control with that name is missing,
                            ' Controls.Item returns Nothing. Reading its value then throws, and
                            ' the Catch block rolls everything back.
                            For av_i As Integer = 0 To tblDynamicProducts.Rows.Count - 1
                                curAvPrDT = tblDynamicProducts.Rows(av_i)
                                '#
                                Dim ProductVisible As Boolean = DirectCast(DynamicProductsPanel.Controls.Item(ProductVisibleCheckBox & curAvPrDT("avprID")), CheckBox).Checked
                                Dim ProductTitle As String = DirectCast(DynamicProductsPanel.Controls.Item(ProductTitleTextBox & curAvPrDT("avprID")), TextBox).Text
                                Dim ProductSeeMoreLink As String = DirectCast(DynamicProductsPanel.Controls.Item(ProductSeeMoreLinkTextBox & curAvPrDT("avprID")), TextBox).Text
                                Dim ProductSeeMoreTitle As String = DirectCast(DynamicProductsPanel.Controls.Item(ProductSeeMoreTitleTextBox & curAvPrDT("avprID")), TextBox).Text
                                ' A DBNull customisation ID means the centre has no title row for
                                ' this product yet, so a new one is inserted. Otherwise the
                                ' existing row is updated by its ID.
                                If IsDBNull(curAvPrDT("cavprID")) = True Then
                                    '# Insert new record
                                    sqlStr = "INSERT INTO `garnero_athina`.`tblGPApp_CenterParams_CustomGUI_ProductsTitles` (`cboKodikosKentrouID`, `cboAvailableProductsID`, `cIsProductVisible`, `cProductVisibleTitle`, `cProductSeeMoreLink`, `cProductSeeMoreTitle`) " & _
                                             "VALUES (" & curCenterCode & ", " & curAvPrDT("avprID") & ", '" & sTools.mySQLServer.ConvertBooleanToMySqlValue(ProductVisible, 1) & "', @cProductVisibleTitle, @cProductSeeMoreLink, @cProductSeeMoreTitle)"
                                    '# Execution...
                                    curError = ""
                                    ' The fourth argument here is True, and the code treats the
                                    ' result as the new row's generated ID. Any value above zero
                                    ' counts as success, and zero or less counts as failure.
                                    Dim newAvPrID As Integer = AthinaServer.ExecuteSqlCommand(sqlStr, AthinaServer.GetParamArrayList("@cProductVisibleTitle", ProductTitle, _
                                                                                                                          "@cProductSeeMoreLink", ProductSeeMoreLink, _
                                                                                                                          "@cProductSeeMoreTitle", ProductSeeMoreTitle), curError, True, curConn, curTrans)
                                    ' The row is added to the rollback list before its ID is set.
                                    ' That way a later failure anywhere in the transaction can
                                    ' reset cavprID to DBNull, and the next save will insert again
                                    ' instead of updating an ID that was never committed.
                                    If newAvPrID > 0 Then
                                        newProductRows.Add(curAvPrDT)
                                        ' The saved values are copied into the in-memory row, so
                                        ' the table matches the database, and the next save takes
                                        ' the UPDATE branch because cavprID is no longer DBNull.
                                        curAvPrDT("cavprID") = newAvPrID
                                        curAvPrDT("cboKodikosKentrouID") = curCenterCode
                                        curAvPrDT("cboAvailableProductsID") = curAvPrDT("avprID")
                                        curAvPrDT("cIsProductVisible") = ProductVisible
                                        curAvPrDT("cProductVisibleTitle") = ProductTitle
                                        curAvPrDT("cProductSeeMoreLink") = ProductSeeMoreLink
                                        curAvPrDT("cProductSeeMoreTitle") = ProductSeeMoreTitle
                                    Else
                                        '# Σφάλμα
                                        curSaveProductTitlesProducts_noerr = False
                                    End If
                                Else
                                    '# Update existing record
                                    sqlStr = "UPDATE `garnero_athina`.`tblGPApp_CenterParams_CustomGUI_ProductsTitles` " & _
                                             "SET `cIsProductVisible` = '" & sTools.mySQLServer.ConvertBooleanToMySqlValue(ProductVisible, 1) & "', " & _
                                             "`cProductVisibleTitle` = @cProductVisibleTitle, " & _
                                             "`cProductSeeMoreLink` = @cProductSeeMoreLink, " & _
                                             "`cProductSeeMoreTitle` = @cProductSeeMoreTitle " & _
                                             "WHERE `ID` = " & curAvPrDT("cavprID") & " " & _
                                             "LIMIT 1"
                                    '# Execution...
                                    curError = ""
                                    ' The fourth argument is left at its default. Here only a
                                    ' result of exactly 1 counts as success, which matches the
                                    ' single row targeted by the ID and LIMIT 1.
                                    If AthinaServer.ExecuteSqlCommand(sqlStr, AthinaServer.GetParamArrayList("@cProductVisibleTitle", ProductTitle, _
                                                                                                  "@cProductSeeMoreLink", ProductSeeMoreLink, _
                                                                                                  "@cProductSeeMoreTitle", ProductSeeMoreTitle), curError, , curConn, curTrans) = 1 Then
                                        ' The in-memory row is updated only after the database
                                        ' accepts the change, so a failed update leaves the row's
                                        ' old values in place.
                                        curAvPrDT("cIsProductVisible") = ProductVisible
                                        curAvPrDT("cProductVisibleTitle") = ProductTitle
                                        curAvPrDT("cProductSeeMoreLink") = ProductSeeMoreLink
                                        curAvPrDT("cProductSeeMoreTitle") = ProductSeeMoreTitle
                                    Else
                                        '# Σφάλμα
                                        curSaveProductTitlesProducts_noerr = False
                                    End If
                                End If
                                '#
                                If curSaveProductTitlesProducts_noerr = False Then
                                    MsgBox("SaveChanges : " & "Σφάλμα στην δημιουργία ή ενημέρωση των προσαρμοσμένων δεδομένων των προϊόντων " & "> " & curError, MsgBoxStyle.Exclamation)
                                    Exit For
                                End If
                            Next
                            '# Τέλος : Αποθήκευση tblGPApp_CenterParams_CustomGUI_ProductsTitles...
                            '#
                            If curSaveProductTitlesProducts_noerr = True Then
                                '#
                                '# Αποθήκευση tblGPApp_CenterParams_CustomGUI_SubscriptionsTitles...
                                Dim currAvSbDT As DataRow
                                ' Subscription rows follow the same pattern as products: avsbID
                                ' identifies the subscription and cavsbID the centre's title row,
                                ' which is DBNull when none exists yet.
                                For av_i As Integer = 0 To tblSubscriptionsDT.Rows.Count - 1
                                    currAvSbDT = tblSubscriptionsDT.Rows(av_i)
                                    '#
                                    Dim SubscriptionTitle As String = DirectCast(SubscriptionsNamesPanel.Controls.Item(SubscriptionTitleTextBox & currAvSbDT("avsbID")), TextBox).Text
                                    ' A DBNull title ID means an INSERT whose generated ID is
                                    ' kept. Otherwise an UPDATE by ID with LIMIT 1 is run and must
                                    ' affect exactly one row.
                                    If IsDBNull(currAvSbDT("cavsbID")) = True Then
                                        '# Insert new record
                                        sqlStr = "INSERT INTO `garnero_athina`.`tblGPApp_CenterParams_CustomGUI_SubscriptionsTitles` (`cboKodikosKentrouID`, `cboAvailableSubscriptionsID`, `cSubscriptionNameForStudent`) " & _
                                                 "VALUES (" & curCenterCode & ", " & currAvSbDT("avsbID") & ", @cSubscriptionNameForStudent)"
                                        '# Execution...
                                        curError = ""
                                        ' As with products, True asks for the new ID, and a result
                                        ' of zero or less counts as failure.
                                        Dim newAvSbID As Integer = AthinaServer.ExecuteSqlCommand(sqlStr, AthinaServer.GetParamArrayList("@cSubscriptionNameForStudent", SubscriptionTitle), curError, True, curConn, curTrans)
                                        If newAvSbID > 0 Then
                                            ' The row is recorded for RollbackSave before its ID
                                            ' is filled in, so an uncommitted ID never survives a
                                            ' failed save.
                                            newSubscriptionRows.Add(currAvSbDT)
                                            currAvSbDT("cavsbID") = newAvSbID
                                            currAvSbDT("cboKodikosKentrouID") = curCenterCode
                                            currAvSbDT("cboAvailableSubscriptionsID") = currAvSbDT("avsbID")
                                            currAvSbDT("cSubscriptionNameForStudent") = SubscriptionTitle
                                        Else
                                            '# Σφάλμα
                                            curSaveProductTitlesProducts_noerr = False
                                        End If
                                    Else
                                        '# Update existing record
                                        sqlStr = "UPDATE `garnero_athina`.`tblGPApp_CenterParams_CustomGUI_SubscriptionsTitles` " & _
                                                 "SET `cSubscriptionNameForStudent` = @cSubscriptionNameForStudent " & _
                                                 "WHERE `ID` = " & currAvSbDT("cavsbID") & " " & _
                                                 "LIMIT 1"
                                        '# Execution...
                                        curError = ""
                                        ' Only the title column changes on update, so only that
                                        ' column of the in-memory row is refreshed, and only after
                                        ' one affected row is reported.
                                        If AthinaServer.ExecuteSqlCommand(sqlStr, AthinaServer.GetParamArrayList("@cSubscriptionNameForStudent", SubscriptionTitle), curError, , curConn, curTrans) = 1 Then
                                            currAvSbDT("cSubscriptionNameForStudent") = SubscriptionTitle
                                        Else
                                            '# Σφάλμα
                                            curSaveProductTitlesProducts_noerr = False
                                        End If
                                    End If
                                    '#
                                    If curSaveProductTitlesProducts_noerr = False Then
                                        ' The message carries the server error of the failing
                                        ' subscription row, and Exit For leaves the remaining
                                        ' subscriptions unwritten.
                                        MsgBox("SaveChanges : " & "Σφάλμα στην δημιουργία ή ενημέρωση των προσαρμοσμένων ονομάτων συνδρομών " & "> " & curError, MsgBoxStyle.Exclamation)
                                        Exit For
                                    End If
                                Next
                                '# Τέλος : Αποθήκευση tblGPApp_CenterParams_CustomGUI_SubscriptionsTitles...
                                '#
                            End If
                            '#
                            CustomGUISaveOK = curSaveProductTitlesProducts_noerr
                        End If
                        '# Τέλος : Αποθήκευση CenterParams_CustomGUI...
                    Else
                        ' With the custom GUI service off, nothing is written for colours or
                        ' titles, and the chain continues to the help-video stage.
                        CustomGUISaveOK = True
                    End If
                    Dim StudentInstructionsSaveOK As Boolean = False
                    ' Each stage sets its own flag and runs only if the previous flag is True, so
                    ' the first failure skips all later writes and leads to the rollback before
                    ' the commit.
                    If CustomGUISaveOK = True Then
                        '#
                        '# Αποθήκευση CenterParams_HelpVideos...
                        '# Απλή Ενημέρωση αφού οι τιμές έχουν εισαχθεί αυτόματα
                        CenterParamsDS.Tables("tblGPApp_CenterParams_HelpVideos").Rows(0)("ProductHelpVideoVisible") = ProductHelpVideoCheckBox.GetValue
                        CenterParamsDS.Tables("tblGPApp_CenterParams_HelpVideos").Rows(0)("FirstTimesProductHelpVideoBehavior") = FirstTimesProductHelpVideoBehaviorComboBox.GetValue
                        CenterParamsDS.Tables("tblGPApp_CenterParams_HelpVideos").Rows(0)("FirstTimesProductHelpVideoCount") = FirstTimesProductHelpVideoCountNumericUpDown.GetValue
                        CenterParamsDS.Tables("tblGPApp_CenterParams_HelpVideos").Rows(0)("PracticeTestHelpVideoVisible") = PracticeTestHelpVideoCheckBox.GetValue
                        CenterParamsDS.Tables("tblGPApp_CenterParams_HelpVideos").Rows(0)("FirstTimesPracticeTestHelpVideoBehavior") = FirstTimesPracticeTestHelpVideoBehaviorComboBox.GetValue
                        CenterParamsDS.Tables("tblGPApp_CenterParams_HelpVideos").Rows(0)("FirstTimesPracticeTestHelpVideoCount") = FirstTimesPracticeTestHelpVideoCountNumericUpDown.GetValue
                        CenterParamsDS.Tables("tblGPApp_CenterParams_HelpVideos").Rows(0)("ExamTestHelpVideoVisible") = ExamTestHelpVideoCheckBox.GetValue
                        CenterParamsDS.Tables("tblGPApp_CenterParams_HelpVideos").Rows(0)("FirstTimesExamTestHelpVideoBehavior") = FirstTimesExamTestHelpVideoBehaviorComboBox.GetValue
                        CenterParamsDS.Tables("tblGPApp_CenterParams_HelpVideos").Rows(0)("FirstTimesExamTestHelpVideoCount") = FirstTimesExamTestHelpVideoCountNumericUpDown.GetValue
                        '#
                        sqlStr = "UPDATE `tblGPApp_CenterParams_HelpVideos` " & _
                                 "SET `ProductHelpVideoVisible` = @ProductHelpVideoVisible, " & _
                                 "`FirstTimesProductHelpVideoBehavior` = @FirstTimesProductHelpVideoBehavior, " & _
                                 "`FirstTimesProductHelpVideoCount` = @FirstTimesProductHelpVideoCount, " & _
                                 "`PracticeTestHelpVideoVisible` = @PracticeTestHelpVideoVisible, " & _
                                 "`FirstTimesPracticeTestHelpVideoBehavior` = @FirstTimesPracticeTestHelpVideoBehavior, " & _
                                 "`FirstTimesPracticeTestHelpVideoCount` = @FirstTimesPracticeTestHelpVideoCount, " & _
                                 "`ExamTestHelpVideoVisible` = @ExamTestHelpVideoVisible, " & _
                                 "`FirstTimesExamTestHelpVideoBehavior` = @FirstTimesExamTestHelpVideoBehavior, " & _
                                 "`FirstTimesExamTestHelpVideoCount` = @FirstTimesExamTestHelpVideoCount " & _
                                 "WHERE `cboKodikosKentrouID`= " & curCenterCode

                        ' The only path is an UPDATE keyed by the centre code. If no row matches,
                        ' the result is not 1 and the stage fails, which rolls back everything
                        ' written before it.
                        If AthinaServer.ExecuteSqlCommand(sqlStr, AthinaServer.GetParamArrayList("@ProductHelpVideoVisible", CenterParamsDS.Tables("tblGPApp_CenterParams_HelpVideos").Rows(0)("ProductHelpVideoVisible"), _
                                                                                    "@FirstTimesProductHelpVideoBehavior", CenterParamsDS.Tables("tblGPApp_CenterParams_HelpVideos").Rows(0)("FirstTimesProductHelpVideoBehavior"), _
                                                                                    "@FirstTimesProductHelpVideoCount", CenterParamsDS.Tables("tblGPApp_CenterParams_HelpVideos").Rows(0)("FirstTimesProductHelpVideoCount"), _
                                                                                    "@PracticeTestHelpVideoVisible", CenterParamsDS.Tables("tblGPApp_CenterParams_HelpVideos").Rows(0)("PracticeTestHelpVideoVisible"), _
                                                                                    "@FirstTimesPracticeTestHelpVideoBehavior", CenterParamsDS.Tables("tblGPApp_CenterParams_HelpVideos").Rows(0)("FirstTimesPracticeTestHelpVideoBehavior"), _
                                                                                    "@FirstTimesPracticeTestHelpVideoCount", CenterParamsDS.Tables("tblGPApp_CenterParams_HelpVideos").Rows(0)("FirstTimesPracticeTestHelpVideoCount"), _
                                                                                    "@ExamTestHelpVideoVisible", CenterParamsDS.Tables("tblGPApp_CenterParams_HelpVideos").Rows(0)("ExamTestHelpVideoVisible"), _
                                                                                    "@FirstTimesExamTestHelpVideoBehavior", CenterParamsDS.Tables("tblGPApp_CenterParams_HelpVideos").Rows(0)("FirstTimesExamTestHelpVideoBehavior"), _
                                                                                    "@FirstTimesExamTestHelpVideoCount", CenterParamsDS.Tables("tblGPApp_CenterParams_HelpVideos").Rows(0)("FirstTimesExamTestHelpVideoCount")), curError, False, curConn, curTrans) <> 1 Then
                            '# Σφάλμα
                            MsgBox("Σφάλμα κατά την αποθήκευση των αλλαγών (HelpVideoOptions). Δοκιμάστε ξανά.", MsgBoxStyle.Exclamation)
                            ' As with the custom GUI stage, this failure only leaves its flag
                            ' False, and the rollback is done by the final check.
                            If GMApplication.myApp.DebugMode = True Then
                                MsgBox("Σφάλμα : " & curError, MsgBoxStyle.OkOnly)
                            End If
                        Else
                            '# Επιτυχία - Συνέχεια
                            StudentInstructionsSaveOK = True
                        End If
                        '#
                        '# Τέλος : Αποθήκευση CenterParams_HelpVideos...
                    End If
                    ' SaveOK is the last flag in the chain, and only it decides whether the
                    ' transaction is committed.
                    Dim SaveOK As Boolean = False
                    If StudentInstructionsSaveOK = True Then
                        ' The student-instruction options belong to the logged-in user, not to the
                        ' centre. They are written only while their group box is enabled, and when
                        ' it is disabled this stage counts as success with nothing written.
                        If StudentInstructionsNewMethodOptionsGroupBox.Enabled = True Then
                            ' The user's settings DataSet row is changed before the UPDATE, keyed
                            ' by the logged-in user's cboUsersID. The statement uses the same
                            ' connection and transaction, so it commits or rolls back with the
                            ' centre settings.
                            GMApplication.myApp.UserLoggedIn.UserAppDS.Tables("tblGMUser_SM_Params").Rows(0)("StudentInstructionsNewMethodEnabledByUser") = StudentInstructionsNewMethodEnabledByUser.Checked
                            GMApplication.myApp.UserLoggedIn.UserAppDS.Tables("tblGMUser_SM_Params").Rows(0)("StudentInstructionDefaultSaveFolder") = StudentInstructionDefaultSaveFolder.Text
                            GMApplication.myApp.UserLoggedIn.UserAppDS.Tables("tblGMUser_SM_Params").Rows(0)("StudentInstructionsDefaultOpenPDF") = StudentInstructionsDefaultOpenPDF.Checked
                            '#
                            sqlStr = "UPDATE `garnero_applications`.`tblGMUser_SM_Params` " & _
                                     "SET `StudentInstructionsNewMethodEnabledByUser` = @StudentInstructionsNewMethodEnabledByUser, " & _
                                     "`StudentInstructionDefaultSaveFolder` = @StudentInstructionDefaultSaveFolder, " & _
                                     "`StudentInstructionsDefaultOpenPDF` = @StudentInstructionsDefaultOpenPDF " & _
                                     "WHERE `cboUsersID`= " & GMApplication.myApp.UserLoggedIn.UserAppRow("cboUsersID")
                            ' Both checkboxes are converted to the MySQL boolean value, and the
                            ' folder text is passed as is. Exactly one affected row counts as
                            ' success.
                            If AthinaServer.ExecuteSqlCommand(sqlStr, AthinaServer.GetParamArrayList("@StudentInstructionsNewMethodEnabledByUser", sTools.mySQLServer.ConvertBooleanToMySqlValue((StudentInstructionsNewMethodEnabledByUser.Checked), 1), _
                                                                                        "@StudentInstructionDefaultSaveFolder", StudentInstructionDefaultSaveFolder.Text, _
                                                                                        "@StudentInstructionsDefaultOpenPDF", sTools.mySQLServer.ConvertBooleanToMySqlValue((StudentInstructionsDefaultOpenPDF.Checked), 1)), curError, False, curConn, curTrans) <> 1 Then
                                '# Σφάλμα
                                MsgBox("Σφάλμα κατά την αποθήκευση των αλλαγών (StudentInstructionsOptions). Δοκιμάστε ξανά.", MsgBoxStyle.Exclamation)
                                ' A failure here leaves SaveOK False, so the transaction is rolled
                                ' back by the final check.
                                If GMApplication.myApp.DebugMode = True Then
                                    MsgBox("Σφάλμα : " & curError, MsgBoxStyle.OkOnly)
                                End If
                            Else
                                '# Επιτυχία - Συνέχεια
                                SaveOK = True
                            End If
                        Else
                            '# Μέθοδος Προεπιλογής (Παλαιότερη) - Συνέχεια
                            SaveOK = True
                        End If
                    End If
                    ' The transaction is committed only here, after every stage reported success.
                    If SaveOK = True Then
                        ' If the commit fails, the code still calls RollbackSave, so the new IDs
                        ' recorded in the lists are cleared and the next save inserts those rows
                        ' again.
                        If AthinaServer.TransactionEnd(curConn, curTrans, curError) = True Then
                            '# Επιτυχία
                            CenterParams_CustomGUIRecordExists = True
                            CenterParams_GeneralRecordExists = True
                        Else
                            '# Σφάλμα
                            RollbackSave(curConn, curTrans, newProductRows, newSubscriptionRows)
                            MsgBox("Σφάλμα κατά την αποθήκευση των αλλαγών. Δοκιμάστε ξανά.", MsgBoxStyle.Exclamation)
                            If GMApplication.myApp.DebugMode = True Then
                                MsgBox("Σφάλμα : " & curError, MsgBoxStyle.OkOnly)
                            End If
                        End If
                        '# Τέλος : Αποθήκευση CenterParams_General...
                    Else
                        ' Any stage after the first that failed reaches this branch. A failure in
                        ' the first stage was already rolled back and never gets here.
                        RollbackSave(curConn, curTrans, newProductRows, newSubscriptionRows)
                    End If
                End If
            Else
                '# Σφάλμα
                MsgBox("Σφάλμα κατά την αποθήκευση των αλλαγών. Δοκιμάστε ξανά.", MsgBoxStyle.Exclamation)
                ' When TransactionStart fails, nothing has been written and no rows were recorded,
                ' so only the message is shown.
                If GMApplication.myApp.DebugMode = True Then
                    MsgBox("Σφάλμα : " & curError, MsgBoxStyle.OkOnly)
                End If
            End If
        Catch ex As Exception
            ' Any exception from the controls, conversions or database calls ends here. Rows
            ' inserted so far lose their new IDs in memory, and the transaction is rolled back.
            RollbackSave(curConn, curTrans, newProductRows, newSubscriptionRows)
            MsgBox("Σφάλμα κατά την αποθήκευση των αλλαγών. Δοκιμάστε ξανά.", MsgBoxStyle.Exclamation)
            If GMApplication.myApp.DebugMode = True Then
                MsgBox("Σφάλμα : " & ex.Message, MsgBoxStyle.OkOnly)
            End If
        End Try
        ' The button is re-enabled after both the normal path and the Catch block, so a failed
        ' save can be retried at once.
        SaveChanges.ForeColor = Drawing.Color.Black
        SaveChanges.Enabled = True
    End Sub

    ''' <summary>
    ''' Undoes a failed save: the transaction is rolled back through the shared helper, then only
    ''' the customisation IDs of rows inserted in this attempt are reset to DBNull. Other in-memory
    ''' columns that were changed keep their new values, but clearing the IDs makes the next save
    ''' take the INSERT branch for those rows, which were never committed.
    ''' </summary>
    Private Sub RollbackSave(ByVal conn As MySqlConnection, ByVal trans As MySqlTransaction, ByVal newProductRows As List(Of DataRow), ByVal newSubscriptionRows As List(Of DataRow))
        OrdTools.OrdersTools.RollbackTransaction(conn, trans)
        For Each r As DataRow In newProductRows
            r("cavprID") = DBNull.Value
        Next
        For Each r As DataRow In newSubscriptionRows
            r("cavsbID") = DBNull.Value
        Next
    End Sub

End Class
