Imports ADODB
Imports System.ComponentModel
Partial Public Class CenterControlPanelForm
    Inherits frmTools.BaseResizerForm

    ''' <summary>
    ''' These fields hold name strings, not controls. The values are kept as given;
    ''' ProductVisibleCheckBox holds "ProductVisible", without the "CheckBox" suffix.
    ''' </summary>
    Private ProductVisibleCheckBox As String = "ProductVisible"
    Private ProductTitleTextBox As String = "ProductTitleTextBox"
    Private ProductSeeMoreLinkTextBox As String = "ProductSeeMoreLinkTextBox"
    Private ProductSeeMoreTitleTextBox As String = "ProductSeeMoreTitleTextBox"
    Private SubscriptionTitleTextBox As String = "SubscriptionTitleTextBox"

    ''' <summary>
    ''' Designer constructor. It leaves mySQLServerHost, mySQLUsers, mySQLUsersPasswords and
    ''' mylesson_ldbName unassigned.
    ''' </summary>
    Public Sub New()

        ' This call is required by the designer.
        MyBase.New(50, False, False)
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        myResizer.SetBackgroundImage(myResizer.CreateBlankBackground(Nothing))
        ' The resizer loads the controls only after InitializeComponent has created them and the
        ' blank background is set.
        myResizer.LoadControls()


        ' The flag is set only after all controls are created and loaded, so events raised inside
        ' InitializeComponent still see its earlier value.
        FormIsLoading = True

    End Sub
    ''' <summary>
    ''' Same setup as the designer constructor, then it stores the MySQL connection settings. The
    ''' arguments are stored as passed, with no check for Nothing or empty strings.
    ''' </summary>
    Public Sub New(mySQLServerHost As String, mySQLUsers As String, mySQLUsersPasswords As String, mylesson_ldbName As String)

        '' This call is required by the designer.
        MyBase.New(50, False, False)
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        myResizer.SetBackgroundImage(myResizer.CreateBlankBackground(Nothing))
        myResizer.LoadControls()


        FormIsLoading = True
        ' Me. is required because each parameter has the same name as the field. Without it, the
        ' line would assign the parameter to itself and leave the field unset.
        Me.mySQLServerHost = mySQLServerHost
        Me.mySQLUsers = mySQLUsers
        Me.mySQLUsersPasswords = mySQLUsersPasswords
        Me.mylesson_ldbName = mylesson_ldbName

    End Sub

End Class
