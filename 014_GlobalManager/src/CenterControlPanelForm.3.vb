' Sets up the centre-administration panel on load by binding the centre selector to the logged-in
' user's admin-centres table and picking the first centre as curCenterCode. Load calls
' LoadControlsValues before SetVisibleControls and clears FormIsLoading only after both have run.
' SetVisibleControls reads CenterParamsDS, which Load sets to Nothing, so that dataset must hold
' tblGPApp_CenterParams_General by the time it runs.
Imports MySql.Data.MySqlClient
Imports sTools
Imports sTools.mysConnectionsTools
Imports cTools
Imports cTools.CollectionTools
Imports frmTools
Imports GMAppObjs.GMApplication
Imports GlobalManager.GMAppObjs.CGPApp


Partial Public Class CenterControlPanelForm
    Inherits frmTools.BaseResizerForm

    Private Sub CenterControlPanelForm_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        AthinaServer = Nothing
        CenterParamsDS = Nothing
        CentersSelect.DataSource = myApp.UserLoggedIn.UserAppDS.Tables("tblGMUser_CentersAdmin")
        CentersSelect.DisplayMember = "cboCenterCode"
        CentersSelect.ValueMember = "cboCenterCode"
        If CentersSelect.Items.Count > 0 Then
            CentersSelect.SelectedIndex = 0
            curCenterCode = CInt(CentersSelect.SelectedValue)
            ' With a single centre there is nothing to choose, so the selector and its label are
            ' hidden.
            If CentersSelect.Items.Count = 1 Then
                CentersSelect.Visible = False
                CenterSelect_Label.Visible = False
            End If
        Else
            ' -1 marks "no centre linked". SetVisibleControls and LoadControlsValues test for it.
            curCenterCode = -1
        End If

        LoadControlsValues()

        SetVisibleControls()

        FormIsLoading = False
    End Sub

    Private Sub SetVisibleControls()

        If curCenterCode <> -1 Then
            Dim visibleControls As Boolean = False

            ' The tab, Save button and editing are allowed only when exactly one params row
            ' exists; zero or two rows both hide the tab and show NoEditLabel instead.
            If myApp.UserLoggedIn.UserAppDS.Tables("tblGMUser_CCP_Params").Rows.Count = 1 Then
                ForceEduPlan.Visible = CBool(myApp.UserLoggedIn.UserAppDS.Tables("tblGMUser_CCP_Params").Rows(0).Item("EduPlanUsageVisible"))
                EduPlanFixedOptions.Visible = CBool(myApp.UserLoggedIn.UserAppDS.Tables("tblGMUser_CCP_Params").Rows(0).Item("EduPlanFixedOptionsVisible"))
                DisablePublishSessionScore.Visible = CBool(myApp.UserLoggedIn.UserAppDS.Tables("tblGMUser_CCP_Params").Rows(0).Item("PublishScoreUsageAllowVisible"))
                SchoolUsersStrictModeDisabled.Visible = CBool(myApp.UserLoggedIn.UserAppDS.Tables("tblGMUser_CCP_Params").Rows(0).Item("SchoolUsageAllowVisible"))
                ' The explanatory link is shown or hidden together with the school-users checkbox.
                WhatIsSchoolStudentsLinkLabel.Visible = SchoolUsersStrictModeDisabled.Visible
                ' Visibility comes from the user's params but Enabled comes from the centre's
                ' SchoolUsersEnabled, so the box can be visible yet greyed out.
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
            CenterControlsTab.Visible = False
            SaveChanges.Visible = False
            NoEditLabel.Text = "Κανένα κέντρο δεν είναι συνδεδεμένο μ' αυτόν τον χρήστη."
            NoEditLabel.Visible = True
            ' With no centre there is nothing to pick, so the selector and its label are hidden
            ' too.
            CentersSelect.Visible = False
            CenterSelect_Label.Visible = False
        End If
    End Sub


End Class
