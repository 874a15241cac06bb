Imports MySql.Data.MySqlClient
Imports sTools
Imports sTools.mysConnectionsTools
Imports cTools
Imports cTools.CollectionTools
Imports frmTools
Imports GlobalManager.GMAppObjs.GMApplication
Imports GlobalManager.GMAppObjs.CGPApp


Partial Public Class CenterControlPanelForm
    Inherits frmTools.BaseResizerForm

    Private Sub CenterControlPanelForm_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        AthinaServer = Nothing
        CenterParamsDS = Nothing
        CentersSelect.DataSource = myApp.UserLoggedIn.UserAppDS.Tables("tblGMUser_CentersAdmin")
        CentersSelect.DisplayMember = "cboCenterCode"
        ' Display and value use the same column, so the list shows the raw centre code.
        CentersSelect.ValueMember = "cboCenterCode"
        If CentersSelect.Items.Count > 0 Then
            CentersSelect.SelectedIndex = 0
            ' The code is taken before the two SQL strings below, because they concatenate
            ' curCenterCode into their WHERE clauses.
            curCenterCode = CInt(CentersSelect.SelectedValue)
            ' With a single centre there is nothing to choose, so the selector and its label are
            ' hidden.
            If CentersSelect.Items.Count = 1 Then
                CentersSelect.Visible = False
                CenterSelect_Label.Visible = False
            End If
        Else
            ' -1 marks "no centre linked". SetVisibleControls tests for it, and the queries are
            ' still built with -1.
            curCenterCode = -1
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

        LoadControlsValues()

        SetVisibleControls()

        FormIsLoading = False
    End Sub

    Private Sub SetVisibleControls()

        If curCenterCode <> -1 Then
            Dim visibleControls As Boolean = False

            ' Exactly one parameters row is required. Zero or several rows hide the tab and the
            ' save button and show NoEditLabel instead.
            If myApp.UserLoggedIn.UserAppDS.Tables("tblGMUser_CCP_Params").Rows.Count = 1 Then
                ForceEduPlan.Visible = CBool(myApp.UserLoggedIn.UserAppDS.Tables("tblGMUser_CCP_Params").Rows(0).Item("EduPlanUsageVisible"))
                EduPlanFixedOptions.Visible = CBool(myApp.UserLoggedIn.UserAppDS.Tables("tblGMUser_CCP_Params").Rows(0).Item("EduPlanFixedOptionsVisible"))
                DisablePublishSessionScore.Visible = CBool(myApp.UserLoggedIn.UserAppDS.Tables("tblGMUser_CCP_Params").Rows(0).Item("PublishScoreUsageAllowVisible"))
                SchoolUsersStrictModeDisabled.Visible = CBool(myApp.UserLoggedIn.UserAppDS.Tables("tblGMUser_CCP_Params").Rows(0).Item("SchoolUsageAllowVisible"))
                ' The help link is shown only when its checkbox is.
                WhatIsSchoolStudentsLinkLabel.Visible = SchoolUsersStrictModeDisabled.Visible
                ' Reads CenterParamsDS, which Load sets to Nothing, so it must hold
                ' tblGPApp_CenterParams_General with at least one row before this runs. The
                ' checkbox stays visible but greyed out when SchoolUsersEnabled is false for the
                ' centre.
                SchoolUsersStrictModeDisabled.Enabled = CBool(CenterParamsDS.Tables("tblGPApp_CenterParams_General").Rows(0).Item("SchoolUsersEnabled"))
                visibleControls = True
                CenterControlsTab.TabPages("GeneralControlsTab").Show()
            Else
                CenterControlsTab.TabPages("GeneralControlsTab").Hide()
            End If

            CenterControlsTab.Visible = visibleControls
            SaveChanges.Visible = visibleControls
            NoEditLabel.Visible = Not visibleControls
        Else
            ' With no centre, every editing control and the selector are hidden, leaving only the
            ' message.
            CenterControlsTab.Visible = False
            SaveChanges.Visible = False
            NoEditLabel.Text = "Κανένα κέντρο δεν είναι συνδεδεμένο μ' αυτόν τον χρήστη."
            NoEditLabel.Visible = True
            CentersSelect.Visible = False
            CenterSelect_Label.Visible = False
        End If
    End Sub


End Class
