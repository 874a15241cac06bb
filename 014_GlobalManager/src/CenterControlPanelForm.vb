' The designer-generated part of a center control panel form built on BaseResizerForm: it declares
' the WithEvents controls, the private fields that hold form state, and a Dispose override.
' Dispose first releases the components container and then hands cleanup to the base form.
Imports frmTools
Imports sTools
Imports cTools
Imports System.Drawing.Imaging
Imports dbMaintainance
Imports GMAppObjs

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class CenterControlPanelForm
    Inherits BaseResizerForm

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' Declaring these controls WithEvents lets Handles clauses attach to them, and assigning a new
    ''' instance to one of these fields moves those handlers to the new control.
    ''' </summary>
    Friend WithEvents HowToSetupHelpVideosLinkLabel As LinkLabel
    Friend WithEvents ProductHelpVideoCheckBox As dbOnlineControls.CheckBoxValueLockable
    Friend WithEvents FirstTimesProductHelpVideoBehaviorComboBox As dbOnlineControls.ComboBoxValueLockable
    Friend WithEvents Label11 As Label
    Friend WithEvents PracticeTestHelpVideoCheckBox As dbOnlineControls.CheckBoxValueLockable
    Friend WithEvents FirstTimesPracticeTestHelpVideoBehaviorComboBox As dbOnlineControls.ComboBoxValueLockable
    Friend WithEvents FirstTimesExamTestHelpVideoBehaviorComboBox As dbOnlineControls.ComboBoxValueLockable
    Friend WithEvents ExamTestHelpVideoCheckBox As dbOnlineControls.CheckBoxValueLockable
    Friend WithEvents CheckBox1 As CheckBox
    Friend WithEvents CheckBox2 As CheckBox
    Friend WithEvents CheckBox3 As CheckBox
    Friend WithEvents FirstTimesProductHelpVideoCountNumericUpDown As dbOnlineControls.NumericValueLockable
    Friend WithEvents FirstTimesPracticeTestHelpVideoCountNumericUpDown As dbOnlineControls.NumericValueLockable
    Friend WithEvents FirstTimesExamTestHelpVideoCountNumericUpDown As dbOnlineControls.NumericValueLockable
    Friend WithEvents UploadImageForDynamicSelectorFormButton As Button
    Friend WithEvents Label13 As Label
    Friend WithEvents DynamicSelectorFormImagePreview As PictureBox
    Friend WithEvents Label14 As Label
    Friend WithEvents Label12 As Label
    Friend WithEvents DynamicProductsPanel As Panel
    Friend WithEvents Button1 As Button
    Friend WithEvents PictureBox1 As PictureBox
    Friend WithEvents Label18 As Label
    Friend WithEvents TextBox3 As TextBox
    Friend WithEvents Label17 As Label
    Friend WithEvents TextBox2 As TextBox
    Friend WithEvents CheckBox4 As CheckBox
    Friend WithEvents Label15 As Label
    Friend WithEvents TextBox1 As TextBox
    Friend WithEvents Label20 As Label
    Friend WithEvents PictureBox3 As PictureBox
    Friend WithEvents Label21 As Label
    Friend WithEvents Button3 As Button
    Friend WithEvents Label22 As Label
    Friend WithEvents Label28 As Label
    Friend WithEvents SubscriptionsNamesPanel As Panel
    Friend WithEvents Label24 As Label
    Friend WithEvents TextBox6 As TextBox
    Friend WithEvents DynamicSelectionWhatIsLinkLabel As LinkLabel
    Friend WithEvents DynamicSelectorCheckBox As CheckBox
    Friend WithEvents DynamicSelectionHowToSetupLinkLabel As LinkLabel
    Friend WithEvents StudentInstructionsDocumentUploadButton As Button
    Friend WithEvents StudentInstructionsDocumentEditButton As Button
    Friend WithEvents StudentInstructionsNewMethodOptionsGroupBox As GroupBox
    Friend WithEvents StudentInstructionDefaultSaveFolderChooseButton As Button
    Friend WithEvents Label23 As Label
    Friend WithEvents StudentInstructionDefaultSaveFolder As TextBox
    Friend WithEvents StudentInstructionsDefaultOpenPDF As CheckBox
    Friend WithEvents StudentInstructionsNewMethodEnabledByUser As CheckBox
    Friend WithEvents FolderBrowserDialogCustomGUI As FolderBrowserDialog
    Friend WithEvents LinkLabel1 As LinkLabel
    Friend WithEvents FreeTarget As CheckBox
    Friend WithEvents FreeLevel As CheckBox
    Friend WithEvents FreeCert As CheckBox

    ''' <summary>
    ''' None of these fields has an initializer, so the Integer starts at 0, the Booleans start
    ''' False and the object references start as Nothing. Both record-exists flags therefore read
    ''' False until they are set.
    ''' </summary>
    Private curCenterCode As Integer
    Private AthinaServer As sTools.mySQLServer
    Private CenterParamsDS As DataSet
    Private FormIsLoading As Boolean
    Private CenterParams_GeneralRecordExists As Boolean
    Private CenterParams_CustomGUIRecordExists As Boolean

    Private customGUIServiceEnabled As Boolean 'enabled for selection

    ''' <summary>
    ''' The DataTables and strings also start as Nothing, so code that reads them before they are
    ''' assigned must allow for that.
    ''' </summary>
    Private tblGPApp_CustomGUI As DataTable
    Private tblDynamicProducts As DataTable
    Private tblSubscriptionsDT As DataTable
    Private InsideBackgroundImage As String
    Private LauncherBackgroundImage As String
    Private DynamicSelectorFormBackgroundImage As String
    Private DynamicProductsSqlStr As String
    Private SubscriptionsDTSqlStr As String
    Private mySQLServerHost As String
    Private mySQLUsers As String
    Private mySQLUsersPasswords As String
    Private mylesson_ldbName As String

    ''' <summary>
    ''' These six flags pair up by name with the selection-changed and check-changed events of the
    ''' certificate, level and target choices, and all of them start False.
    ''' </summary>
    Private DisableEduPlanCertSelectedValueChanged As Boolean
    Private DisableFreeCertCheckChanged As Boolean
    Private DisableEduPlanLevelSelectedValueChanged As Boolean
    Private DisableFreeLevelCheckChanged As Boolean
    Private DisableEduPlanTargetSelectedValueChanged As Boolean
    Private DisableFreeTargetCheckChanged As Boolean

    ''' <summary>
    ''' This attribute makes the debugger treat Dispose as non-user code and step over it.
    ''' </summary>
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' The components container is disposed only when disposing is True, meaning an explicit
        ' Dispose call rather than finalization. AndAlso skips the call when the container was
        ' never created.
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        ' The base Dispose runs on every path, whether disposing is True or False and whether or
        ' not components exists, so BaseResizerForm always gets to release its own resources.
        MyBase.Dispose(disposing)
    End Sub

End Class
