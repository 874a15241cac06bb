' Sets up the menu form's resizer and its starting totals, and shuts down background work when the
' form closes. The resizer is built before the designer's controls and loads them afterwards;
' ResizerInit turns true only then. Closing hides the form, stops the data loader's thread if one
' exists, sets StopBeacon and disposes the logged-in user.
#Region "Imports"
Imports dbOnlineControls
Imports GMAppObjs
Imports sTools.DB_Aditional_Tools
Imports sTools
Imports frmTools
Imports galtaNix
Imports OrdTools
Imports sTools.ConfigTools
Imports SMTools
Imports cTools.SharedFunctions
Imports sTools.dgJoinTable
Imports sessionTools
#End Region

Partial Public Class MenuForm
    Inherits System.Windows.Forms.Form

#Region "Events"

#End Region

#Region "Utils"

    ''' <summary>
    ''' Stays False until the constructor has finished LoadControls, so it shows whether the resizer
    ''' holds the form's controls.
    ''' </summary>
    Protected Friend ResizerInit As Boolean = False

#End Region

#Region "Vars"

#End Region

#Region "Properties"
    ''' <summary>
    ''' Declared WithEvents so this class can handle the loader's events; it may be Nothing when the
    ''' form closes.
    ''' </summary>
    Private WithEvents PanelDSDataLoadeder As mySQLDataLoader
#End Region
    Public Sub New()


        ' Made before InitializeComponent, so that it reads the designer's scale of the form.
        myResizer = New frmTools.FormResizer(Me, False, 50, False)

        ' This call is required by the designer.
        InitializeComponent()

        myResizer.SetBackgroundImage(myResizer.CreateBlankBackground(Brushes.Gray))

        myResizer.LoadControls()
        ResizerInit = True

        ProductCodesExpiredListLoaded = False

        ' Both not-paid order totals start at zero for a new form.
        NotPaidOrdersAllSum = 0
        NotPaidOrdersSelectedSum = 0

        ' Add any initialization after the InitializeComponent() call.


    End Sub


    Private Sub MenuForm_Activated(sender As Object, e As EventArgs) Handles Me.Activated
        ' A ShouldClose request takes effect the next time the form becomes active.
        If ShouldClose Then
            Me.Close()
        End If
    End Sub
    Private Sub MenuForm_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing

        ' Hides the form first, so it disappears before the loader thread is stopped.
        Me.Hide()

        If PanelDSDataLoadeder IsNot Nothing Then
            PanelDSDataLoadeder.StopDataLoadThread()
        End If
        StopBeacon = True
        ' Checks both the application object and its user for Nothing before disposing the user.
        If GMApplication.myApp IsNot Nothing AndAlso GMApplication.myApp.UserLoggedIn IsNot Nothing Then GMApplication.myApp.UserLoggedIn.Dispose()


    End Sub


End Class
