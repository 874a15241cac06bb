Imports sTools.mySQLDb
Imports sTools

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class MenuForm
    Inherits System.Windows.Forms.Form

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Friend WithEvents HowToUseGlobalManagerToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents HelpSearchToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ΣυχνέςΕρωτήσειςToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ΑγοράΣυνδρομητικούΚωδικούToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ΑνανέωσηΣυνδρομητικούΚωδικούToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ΑγοράΝέουΛογαριασμούΜαθητήToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ΑνανέωσηΛογαριασμούΜαθητήToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ΠωςΕκτυπώνωΤοέγγραφοΟδηγιώνΕνόςΜαθητήToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents gmNewsFeed As galtaNix.NewsFeed
    ''' <summary>
    ''' DoWork runs off the UI thread. Form controls should be touched only from ProgressChanged or
    ''' RunWorkerCompleted, which return to the UI thread when the worker is started from it.
    ''' </summary>
    Friend WithEvents BeaconWorker As System.ComponentModel.BackgroundWorker
    Friend WithEvents m_NewsManagement As System.Windows.Forms.ToolStripButton
    Friend WithEvents PriceListToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents NotPaidOrdersSumsLabel As System.Windows.Forms.Label
    Friend WithEvents SelectAllNotPaidOrders As System.Windows.Forms.CheckBox
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents ΜαθητέςToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents OrderSingleStudentRenew As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents OrderSingleStudentsNew As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ΣυνδρομητικοίΚωδικοίToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents OrderSubscriptionCodeNew As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents OrderSubscriptionCodeReNew As System.Windows.Forms.ToolStripMenuItem

    ''' <summary>
    ''' Shared, so every MenuForm instance and any other form read and write this one value; closing
    ''' or disposing a form does not reset it.
    ''' </summary>
    Public Shared cboClientID As Integer  'κατά την διάρκεια main δεν φεύγει ποτέ από εδώ ούτε αν σβηστεί ο πελάτης

    ''' <summary>
    ''' RaiseEvent does nothing when no handler is attached, so the form works whether or not
    ''' anything subscribes.
    ''' </summary>
    Public Event ReLoadNewsFeed As ReLoadNewsFeedEventHandler
    Protected Friend myResizer As frmTools.FormResizer
    Private ShouldClose As Boolean  'ώστε να μην κλείσει το πρόγραμμακατα την επιλογή "backup & exit"
    Private ProductCodesExpiredListLoaded As Boolean
    Private StudentsExpiredListLoaded As Boolean
    Private PanelDS As DataSet
    Private MaintainanceForm As dbMaintainance.MaintainanceMenu
    Private StopBeacon As Boolean
    Private NewsFeedDT As DataTable

    ''' <summary>
    ''' Both sums are Double, so totals built from many amounts can carry small rounding
    ''' differences. Round them before showing or comparing them.
    ''' </summary>
    Private NotPaidOrdersSelectedSum As [Double] 'Will hold the total sum of user selected (checked) orders in customer Not Paid Orders List
    Private NotPaidOrdersAllSum As [Double] 'Will hold the total sum of all orders in customer Not Paid Orders List

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' The Finally makes sure the base form releases its handle and controls even when
        ' disposing the component container throws.
        Try
            ' When disposing is False the call comes from the finalizer, and other managed objects
            ' must not be touched then. The container stays Nothing when the designer added no
            ' component that needs one.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub
End Class
