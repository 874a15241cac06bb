Partial Class MenuForm
    Inherits System.Windows.Forms.Form

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(MenuForm))
        Me.GlobalMenu = New System.Windows.Forms.ToolStrip()
        Me.m_ClientOrders = New System.Windows.Forms.ToolStripSplitButton()
        Me.OrderCredit = New System.Windows.Forms.ToolStripMenuItem()
        Me.OrderStudentPacket = New System.Windows.Forms.ToolStripMenuItem()
        Me.ΜαθητέςToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.OrderSingleStudentsNew = New System.Windows.Forms.ToolStripMenuItem()
        Me.OrderSingleStudentRenew = New System.Windows.Forms.ToolStripMenuItem()
        Me.ΣυνδρομητικοίΚωδικοίToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.OrderSubscriptionCodeNew = New System.Windows.Forms.ToolStripMenuItem()
        Me.OrderSubscriptionCodeReNew = New System.Windows.Forms.ToolStripMenuItem()
        Me.ΥπηρεσίεςToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.SchoolStudentsService = New System.Windows.Forms.ToolStripMenuItem()
        Me.customGUIService = New System.Windows.Forms.ToolStripMenuItem()
        Me.HelpToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ΣυχνέςΕρωτήσειςToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ΑγοράΣυνδρομητικούΚωδικούToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ΑνανέωσηΣυνδρομητικούΚωδικούToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ΑγοράΝέουΛογαριασμούΜαθητήToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ΑνανέωσηΛογαριασμούΜαθητήToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ΠωςΕκτυπώνωΤοέγγραφοΟδηγιώνΕνόςΜαθητήToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.HowToUseGlobalManagerToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.HelpSearchToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.PriceListToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.m_ProductCodeManagement = New System.Windows.Forms.ToolStripButton()
        Me.m_StudentManager = New System.Windows.Forms.ToolStripButton()
        Me.m_ProductSetupParams = New System.Windows.Forms.ToolStripButton()
        Me.m_ProductsStatistics = New System.Windows.Forms.ToolStripButton()
        Me.m_ServerMonitor = New System.Windows.Forms.ToolStripButton()
        Me.m_dbMaintainance_Button = New System.Windows.Forms.ToolStripButton()
        Me.m_UsersManager = New System.Windows.Forms.ToolStripButton()
        Me.m_EduPlansCalc = New System.Windows.Forms.ToolStripButton()
        Me.m_CenterControlPanel = New System.Windows.Forms.ToolStripButton()
        Me.m_SalesPromotionManager = New System.Windows.Forms.ToolStripButton()
        Me.m_SalesDepartment = New System.Windows.Forms.ToolStripButton()
        Me.m_NewsManagement = New System.Windows.Forms.ToolStripButton()
        Me.NotPaidOrdersList = New System.Windows.Forms.CheckedListBox()
        Me.NotPaidOrdersPanel = New System.Windows.Forms.Panel()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.SelectAllNotPaidOrders = New System.Windows.Forms.CheckBox()
        Me.NotPaidOrdersSumsLabel = New System.Windows.Forms.Label()
        Me.BanksURL = New System.Windows.Forms.LinkLabel()
        Me.PayOrdersButton = New System.Windows.Forms.Button()
        Me.RefreshNotPaidOrdersButton = New System.Windows.Forms.Button()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.FuturePaymentsPanel = New System.Windows.Forms.Panel()
        Me.Button1 = New System.Windows.Forms.Button()
        Me.Button2 = New System.Windows.Forms.Button()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.CheckedListBox1 = New System.Windows.Forms.CheckedListBox()
        Me.SubscriptionCodesPanel = New System.Windows.Forms.Panel()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.SubscriptionCodesRefreshButton = New System.Windows.Forms.Button()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.SubscriptionCodesList = New System.Windows.Forms.CheckedListBox()
        Me.RenewSubscriptionCodesButton = New System.Windows.Forms.Button()
        Me.StudentsPanel = New System.Windows.Forms.Panel()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.StudentsRefreshButton = New System.Windows.Forms.Button()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.StudentsList = New System.Windows.Forms.CheckedListBox()
        Me.RenewStudentsButton = New System.Windows.Forms.Button()
        Me.PendingPaymentConfirmationOrdersListPanel = New System.Windows.Forms.Panel()
        Me.Button6 = New System.Windows.Forms.Button()
        Me.RefreshPendingPaymentConfirmationOrdersListButton = New System.Windows.Forms.Button()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.PendingPaymentConfirmationOrdersList = New System.Windows.Forms.CheckedListBox()
        Me.ConfirmedOrdersListPanel = New System.Windows.Forms.Panel()
        Me.Button8 = New System.Windows.Forms.Button()
        Me.RefreshConfirmedOrdersListButton = New System.Windows.Forms.Button()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.ConfirmedOrdersList = New System.Windows.Forms.CheckedListBox()
        Me.BeaconWorker = New System.ComponentModel.BackgroundWorker()
        Me.gmNewsFeed = New galtaNix.NewsFeed()
        Me.GlobalMenu.SuspendLayout()
        Me.NotPaidOrdersPanel.SuspendLayout()
        Me.FuturePaymentsPanel.SuspendLayout()
        Me.SubscriptionCodesPanel.SuspendLayout()
        Me.StudentsPanel.SuspendLayout()
        Me.PendingPaymentConfirmationOrdersListPanel.SuspendLayout()
        Me.ConfirmedOrdersListPanel.SuspendLayout()
        Me.SuspendLayout()
        '
        'GlobalMenu
        '
        Me.GlobalMenu.Font = New System.Drawing.Font("Calibri", 10.0!)
        Me.GlobalMenu.ImageScalingSize = New System.Drawing.Size(48, 48)
        Me.GlobalMenu.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.m_ClientOrders, Me.m_ProductCodeManagement, Me.m_StudentManager, Me.m_ProductSetupParams, Me.m_ProductsStatistics, Me.m_ServerMonitor, Me.m_dbMaintainance_Button, Me.m_UsersManager, Me.m_EduPlansCalc, Me.m_CenterControlPanel, Me.m_SalesPromotionManager, Me.m_SalesDepartment, Me.m_NewsManagement})
        Me.GlobalMenu.LayoutStyle = System.Windows.Forms.ToolStripLayoutStyle.Flow
        Me.GlobalMenu.Location = New System.Drawing.Point(0, 0)
        Me.GlobalMenu.Name = "GlobalMenu"
        Me.GlobalMenu.Padding = New System.Windows.Forms.Padding(0, 0, 4, 0)
        Me.GlobalMenu.Size = New System.Drawing.Size(1004, 76)
        Me.GlobalMenu.TabIndex = 11
        Me.GlobalMenu.Text = "ToolStrip1"
        '
        'm_ClientOrders
        '
        Me.m_ClientOrders.DropDownButtonWidth = 40
        Me.m_ClientOrders.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.OrderCredit, Me.OrderStudentPacket, Me.ΜαθητέςToolStripMenuItem, Me.ΣυνδρομητικοίΚωδικοίToolStripMenuItem, Me.ΥπηρεσίεςToolStripMenuItem, Me.HelpToolStripMenuItem, Me.PriceListToolStripMenuItem})
        Me.m_ClientOrders.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Bold)
        Me.m_ClientOrders.Image = Global.GlobalManager.My.Resources.Resources.ClientOrders
        Me.m_ClientOrders.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.m_ClientOrders.Margin = New System.Windows.Forms.Padding(0, 1, 2, 2)
        Me.m_ClientOrders.Name = "m_ClientOrders"
        Me.m_ClientOrders.Size = New System.Drawing.Size(151, 73)
        Me.m_ClientOrders.Text = "Παραγγελίες"
        Me.m_ClientOrders.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.m_ClientOrders.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        '
        'OrderCredit
        '
        Me.OrderCredit.Image = Global.GlobalManager.My.Resources.Resources.OrderCredit
        Me.OrderCredit.Name = "OrderCredit"
        Me.OrderCredit.Size = New System.Drawing.Size(314, 26)
        Me.OrderCredit.Text = "Αγορά πιστωτικού υπολοίπου"
        '
        'OrderStudentPacket
        '
        Me.OrderStudentPacket.Image = Global.GlobalManager.My.Resources.Resources.OrderStudentPacket
        Me.OrderStudentPacket.Name = "OrderStudentPacket"
        Me.OrderStudentPacket.Size = New System.Drawing.Size(314, 26)
        Me.OrderStudentPacket.Text = "Πακέτα Home μαθητών"
        '
        'ΜαθητέςToolStripMenuItem
        '
        Me.ΜαθητέςToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.OrderSingleStudentsNew, Me.OrderSingleStudentRenew})
        Me.ΜαθητέςToolStripMenuItem.Name = "ΜαθητέςToolStripMenuItem"
        Me.ΜαθητέςToolStripMenuItem.Size = New System.Drawing.Size(314, 26)
        Me.ΜαθητέςToolStripMenuItem.Text = "Μαθητές"
        '
        'OrderSingleStudentsNew
        '
        Me.OrderSingleStudentsNew.Image = Global.GlobalManager.My.Resources.Resources.OrderSingleStudents
        Me.OrderSingleStudentsNew.Name = "OrderSingleStudentsNew"
        Me.OrderSingleStudentsNew.Size = New System.Drawing.Size(314, 26)
        Me.OrderSingleStudentsNew.Text = "Νέος (καινούργιος) μαθητής"
        '
        'OrderSingleStudentRenew
        '
        Me.OrderSingleStudentRenew.Name = "OrderSingleStudentRenew"
        Me.OrderSingleStudentRenew.Size = New System.Drawing.Size(314, 26)
        Me.OrderSingleStudentRenew.Text = "Ανανέωση υπάρχοντα μαθητή"
        '
        'ΣυνδρομητικοίΚωδικοίToolStripMenuItem
        '
        Me.ΣυνδρομητικοίΚωδικοίToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.OrderSubscriptionCodeNew, Me.OrderSubscriptionCodeReNew})
        Me.ΣυνδρομητικοίΚωδικοίToolStripMenuItem.Name = "ΣυνδρομητικοίΚωδικοίToolStripMenuItem"
        Me.ΣυνδρομητικοίΚωδικοίToolStripMenuItem.Size = New System.Drawing.Size(314, 26)
        Me.ΣυνδρομητικοίΚωδικοίToolStripMenuItem.Text = "Συνδρομητικοί κωδικοί"
        '
        'OrderSubscriptionCodeNew
        '
        Me.OrderSubscriptionCodeNew.Image = Global.GlobalManager.My.Resources.Resources.OrderSubscriptionCode
        Me.OrderSubscriptionCodeNew.Name = "OrderSubscriptionCodeNew"
        Me.OrderSubscriptionCodeNew.Size = New System.Drawing.Size(447, 26)
        Me.OrderSubscriptionCodeNew.Text = "Νέος (καινούργιος) συνδρομητικός κωδικός"
        '
        'OrderSubscriptionCodeReNew
        '
        Me.OrderSubscriptionCodeReNew.Name = "OrderSubscriptionCodeReNew"
        Me.OrderSubscriptionCodeReNew.Size = New System.Drawing.Size(447, 26)
        Me.OrderSubscriptionCodeReNew.Text = "Ανανέωση υπάρχοντα συνδρομητικού κωδικού"
        '
        'ΥπηρεσίεςToolStripMenuItem
        '
        Me.ΥπηρεσίεςToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.SchoolStudentsService, Me.customGUIService})
        Me.ΥπηρεσίεςToolStripMenuItem.Name = "ΥπηρεσίεςToolStripMenuItem"
        Me.ΥπηρεσίεςToolStripMenuItem.Size = New System.Drawing.Size(314, 26)
        Me.ΥπηρεσίεςToolStripMenuItem.Text = "Υπηρεσίες"
        '
        'SchoolStudentsService
        '
        Me.SchoolStudentsService.Image = Global.GlobalManager.My.Resources.Resources.SchoolStudent
        Me.SchoolStudentsService.Name = "SchoolStudentsService"
        Me.SchoolStudentsService.Size = New System.Drawing.Size(285, 26)
        Me.SchoolStudentsService.Text = "School Μαθητές"
        '
        'customGUIService
        '
        Me.customGUIService.Image = Global.GlobalManager.My.Resources.Resources.customGUI
        Me.customGUIService.Name = "customGUIService"
        Me.customGUIService.Size = New System.Drawing.Size(285, 26)
        Me.customGUIService.Text = "Προσαρμοσμένη εμφάνιση"
        '
        'HelpToolStripMenuItem
        '
        Me.HelpToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ΣυχνέςΕρωτήσειςToolStripMenuItem, Me.HowToUseGlobalManagerToolStripMenuItem, Me.HelpSearchToolStripMenuItem})
        Me.HelpToolStripMenuItem.Name = "HelpToolStripMenuItem"
        Me.HelpToolStripMenuItem.Size = New System.Drawing.Size(314, 26)
        Me.HelpToolStripMenuItem.Text = "Βοήθεια"
        '
        'ΣυχνέςΕρωτήσειςToolStripMenuItem
        '
        Me.ΣυχνέςΕρωτήσειςToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ΑγοράΣυνδρομητικούΚωδικούToolStripMenuItem, Me.ΑνανέωσηΣυνδρομητικούΚωδικούToolStripMenuItem, Me.ΑγοράΝέουΛογαριασμούΜαθητήToolStripMenuItem, Me.ΑνανέωσηΛογαριασμούΜαθητήToolStripMenuItem, Me.ΠωςΕκτυπώνωΤοέγγραφοΟδηγιώνΕνόςΜαθητήToolStripMenuItem})
        Me.ΣυχνέςΕρωτήσειςToolStripMenuItem.Name = "ΣυχνέςΕρωτήσειςToolStripMenuItem"
        Me.ΣυχνέςΕρωτήσειςToolStripMenuItem.Size = New System.Drawing.Size(361, 26)
        Me.ΣυχνέςΕρωτήσειςToolStripMenuItem.Text = "Συχνές ερωτήσεις"
        '
        'ΑγοράΣυνδρομητικούΚωδικούToolStripMenuItem
        '
        Me.ΑγοράΣυνδρομητικούΚωδικούToolStripMenuItem.Name = "ΑγοράΣυνδρομητικούΚωδικούToolStripMenuItem"
        Me.ΑγοράΣυνδρομητικούΚωδικούToolStripMenuItem.Size = New System.Drawing.Size(479, 26)
        Me.ΑγοράΣυνδρομητικούΚωδικούToolStripMenuItem.Text = "Πως αγοράζω ένα νέο συνδρομητικό κωδικό"
        '
        'ΑνανέωσηΣυνδρομητικούΚωδικούToolStripMenuItem
        '
        Me.ΑνανέωσηΣυνδρομητικούΚωδικούToolStripMenuItem.Name = "ΑνανέωσηΣυνδρομητικούΚωδικούToolStripMenuItem"
        Me.ΑνανέωσηΣυνδρομητικούΚωδικούToolStripMenuItem.Size = New System.Drawing.Size(479, 26)
        Me.ΑνανέωσηΣυνδρομητικούΚωδικούToolStripMenuItem.Text = "Πως ανανεώνω έναν συνδρομητικό κωδικό"
        '
        'ΑγοράΝέουΛογαριασμούΜαθητήToolStripMenuItem
        '
        Me.ΑγοράΝέουΛογαριασμούΜαθητήToolStripMenuItem.Name = "ΑγοράΝέουΛογαριασμούΜαθητήToolStripMenuItem"
        Me.ΑγοράΝέουΛογαριασμούΜαθητήToolStripMenuItem.Size = New System.Drawing.Size(479, 26)
        Me.ΑγοράΝέουΛογαριασμούΜαθητήToolStripMenuItem.Text = "Πως αγοράζω ένα νέο λογαριασμό μαθητή"
        '
        'ΑνανέωσηΛογαριασμούΜαθητήToolStripMenuItem
        '
        Me.ΑνανέωσηΛογαριασμούΜαθητήToolStripMenuItem.Name = "ΑνανέωσηΛογαριασμούΜαθητήToolStripMenuItem"
        Me.ΑνανέωσηΛογαριασμούΜαθητήToolStripMenuItem.Size = New System.Drawing.Size(479, 26)
        Me.ΑνανέωσηΛογαριασμούΜαθητήToolStripMenuItem.Text = "Πως ανανεώνω έναν λογαριασμό μαθητή"
        '
        'ΠωςΕκτυπώνωΤοέγγραφοΟδηγιώνΕνόςΜαθητήToolStripMenuItem
        '
        Me.ΠωςΕκτυπώνωΤοέγγραφοΟδηγιώνΕνόςΜαθητήToolStripMenuItem.Name = "ΠωςΕκτυπώνωΤοέγγραφοΟδηγιώνΕνόςΜαθητήToolStripMenuItem"
        Me.ΠωςΕκτυπώνωΤοέγγραφοΟδηγιώνΕνόςΜαθητήToolStripMenuItem.Size = New System.Drawing.Size(479, 26)
        Me.ΠωςΕκτυπώνωΤοέγγραφοΟδηγιώνΕνόςΜαθητήToolStripMenuItem.Text = "Πως εκτυπώνω το ""έγγραφο οδηγιών"" ενός μαθητή"
        '
        'HowToUseGlobalManagerToolStripMenuItem
        '
        Me.HowToUseGlobalManagerToolStripMenuItem.Name = "HowToUseGlobalManagerToolStripMenuItem"
        Me.HowToUseGlobalManagerToolStripMenuItem.Size = New System.Drawing.Size(361, 26)
        Me.HowToUseGlobalManagerToolStripMenuItem.Text = "Οδηγίες χρήσης του Global Manager"
        '
        'HelpSearchToolStripMenuItem
        '
        Me.HelpSearchToolStripMenuItem.Name = "HelpSearchToolStripMenuItem"
        Me.HelpSearchToolStripMenuItem.Size = New System.Drawing.Size(361, 26)
        Me.HelpSearchToolStripMenuItem.Text = "Αναζήτηση βοήθειας"
        '
        'PriceListToolStripMenuItem
        '
        Me.PriceListToolStripMenuItem.Name = "PriceListToolStripMenuItem"
        Me.PriceListToolStripMenuItem.Size = New System.Drawing.Size(314, 26)
        Me.PriceListToolStripMenuItem.Text = "Τιμοκατάλογος"
        '
        'm_ProductCodeManagement
        '
        Me.m_ProductCodeManagement.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Bold)
        Me.m_ProductCodeManagement.Image = Global.GlobalManager.My.Resources.Resources.binary48
        Me.m_ProductCodeManagement.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.m_ProductCodeManagement.Margin = New System.Windows.Forms.Padding(0, 1, 2, 2)
        Me.m_ProductCodeManagement.Name = "m_ProductCodeManagement"
        Me.m_ProductCodeManagement.Size = New System.Drawing.Size(76, 73)
        Me.m_ProductCodeManagement.Text = "Κωδικοί"
        Me.m_ProductCodeManagement.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.m_ProductCodeManagement.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        '
        'm_StudentManager
        '
        Me.m_StudentManager.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Bold)
        Me.m_StudentManager.Image = Global.GlobalManager.My.Resources.Resources.Student
        Me.m_StudentManager.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.m_StudentManager.Margin = New System.Windows.Forms.Padding(0, 1, 2, 2)
        Me.m_StudentManager.Name = "m_StudentManager"
        Me.m_StudentManager.Size = New System.Drawing.Size(83, 73)
        Me.m_StudentManager.Text = "Μαθητές"
        Me.m_StudentManager.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.m_StudentManager.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        '
        'm_ProductSetupParams
        '
        Me.m_ProductSetupParams.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Bold)
        Me.m_ProductSetupParams.Image = Global.GlobalManager.My.Resources.Resources.gear
        Me.m_ProductSetupParams.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.m_ProductSetupParams.Margin = New System.Windows.Forms.Padding(0, 1, 2, 2)
        Me.m_ProductSetupParams.Name = "m_ProductSetupParams"
        Me.m_ProductSetupParams.Size = New System.Drawing.Size(89, 73)
        Me.m_ProductSetupParams.Text = "Προϊόντα"
        Me.m_ProductSetupParams.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.m_ProductSetupParams.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        Me.m_ProductSetupParams.Visible = False
        '
        'm_ProductsStatistics
        '
        Me.m_ProductsStatistics.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Bold)
        Me.m_ProductsStatistics.Image = Global.GlobalManager.My.Resources.Resources.Stats
        Me.m_ProductsStatistics.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.m_ProductsStatistics.Margin = New System.Windows.Forms.Padding(0, 1, 2, 2)
        Me.m_ProductsStatistics.Name = "m_ProductsStatistics"
        Me.m_ProductsStatistics.Size = New System.Drawing.Size(99, 73)
        Me.m_ProductsStatistics.Text = "Στατιστικά"
        Me.m_ProductsStatistics.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.m_ProductsStatistics.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        Me.m_ProductsStatistics.Visible = False
        '
        'm_ServerMonitor
        '
        Me.m_ServerMonitor.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Bold)
        Me.m_ServerMonitor.Image = Global.GlobalManager.My.Resources.Resources.server_small
        Me.m_ServerMonitor.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.m_ServerMonitor.Margin = New System.Windows.Forms.Padding(0, 1, 2, 2)
        Me.m_ServerMonitor.Name = "m_ServerMonitor"
        Me.m_ServerMonitor.Size = New System.Drawing.Size(129, 73)
        Me.m_ServerMonitor.Text = "Server Monitor"
        Me.m_ServerMonitor.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.m_ServerMonitor.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        Me.m_ServerMonitor.Visible = False
        '
        'm_dbMaintainance_Button
        '
        Me.m_dbMaintainance_Button.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Bold)
        Me.m_dbMaintainance_Button.Image = Global.GlobalManager.My.Resources.Resources.dbRepair
        Me.m_dbMaintainance_Button.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.m_dbMaintainance_Button.Margin = New System.Windows.Forms.Padding(0, 1, 2, 2)
        Me.m_dbMaintainance_Button.Name = "m_dbMaintainance_Button"
        Me.m_dbMaintainance_Button.Size = New System.Drawing.Size(125, 73)
        Me.m_dbMaintainance_Button.Text = "db Συντήρηση"
        Me.m_dbMaintainance_Button.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.m_dbMaintainance_Button.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        Me.m_dbMaintainance_Button.Visible = False
        '
        'm_UsersManager
        '
        Me.m_UsersManager.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Bold)
        Me.m_UsersManager.Image = Global.GlobalManager.My.Resources.Resources.UsersManager
        Me.m_UsersManager.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.m_UsersManager.Margin = New System.Windows.Forms.Padding(0, 1, 2, 2)
        Me.m_UsersManager.Name = "m_UsersManager"
        Me.m_UsersManager.Size = New System.Drawing.Size(78, 73)
        Me.m_UsersManager.Text = "Χρήστες"
        Me.m_UsersManager.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.m_UsersManager.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        Me.m_UsersManager.Visible = False
        '
        'm_EduPlansCalc
        '
        Me.m_EduPlansCalc.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Bold)
        Me.m_EduPlansCalc.Image = Global.GlobalManager.My.Resources.Resources.eduplansmanager
        Me.m_EduPlansCalc.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.m_EduPlansCalc.Margin = New System.Windows.Forms.Padding(0, 1, 2, 2)
        Me.m_EduPlansCalc.Name = "m_EduPlansCalc"
        Me.m_EduPlansCalc.Size = New System.Drawing.Size(130, 73)
        Me.m_EduPlansCalc.Text = "Πλάνο εκπ/σης"
        Me.m_EduPlansCalc.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.m_EduPlansCalc.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        '
        'm_CenterControlPanel
        '
        Me.m_CenterControlPanel.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Bold)
        Me.m_CenterControlPanel.Image = Global.GlobalManager.My.Resources.Resources.control_panel
        Me.m_CenterControlPanel.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.m_CenterControlPanel.Margin = New System.Windows.Forms.Padding(0, 1, 2, 2)
        Me.m_CenterControlPanel.Name = "m_CenterControlPanel"
        Me.m_CenterControlPanel.Size = New System.Drawing.Size(142, 73)
        Me.m_CenterControlPanel.Text = "Πίνακας ελέγχου"
        Me.m_CenterControlPanel.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.m_CenterControlPanel.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        '
        'm_SalesPromotionManager
        '
        Me.m_SalesPromotionManager.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Bold)
        Me.m_SalesPromotionManager.Image = Global.GlobalManager.My.Resources.Resources.SalesPromotion
        Me.m_SalesPromotionManager.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.m_SalesPromotionManager.Margin = New System.Windows.Forms.Padding(0, 1, 2, 2)
        Me.m_SalesPromotionManager.Name = "m_SalesPromotionManager"
        Me.m_SalesPromotionManager.Size = New System.Drawing.Size(185, 73)
        Me.m_SalesPromotionManager.Text = "Προώθηση πωλήσεων"
        Me.m_SalesPromotionManager.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.m_SalesPromotionManager.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        Me.m_SalesPromotionManager.Visible = False
        '
        'm_SalesDepartment
        '
        Me.m_SalesDepartment.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Bold)
        Me.m_SalesDepartment.Image = Global.GlobalManager.My.Resources.Resources.SalesDeparment
        Me.m_SalesDepartment.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.m_SalesDepartment.Margin = New System.Windows.Forms.Padding(0, 1, 2, 2)
        Me.m_SalesDepartment.Name = "m_SalesDepartment"
        Me.m_SalesDepartment.Size = New System.Drawing.Size(148, 73)
        Me.m_SalesDepartment.Text = "Τμήμα πωλήσεων"
        Me.m_SalesDepartment.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.m_SalesDepartment.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        Me.m_SalesDepartment.Visible = False
        '
        'm_NewsManagement
        '
        Me.m_NewsManagement.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Bold)
        Me.m_NewsManagement.Image = CType(resources.GetObject("m_NewsManagement.Image"), System.Drawing.Image)
        Me.m_NewsManagement.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.m_NewsManagement.Margin = New System.Windows.Forms.Padding(0, 1, 2, 2)
        Me.m_NewsManagement.Name = "m_NewsManagement"
        Me.m_NewsManagement.Size = New System.Drawing.Size(138, 73)
        Me.m_NewsManagement.Text = "Διαχείριση νέων"
        Me.m_NewsManagement.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.m_NewsManagement.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        Me.m_NewsManagement.Visible = False
        '
        'NotPaidOrdersList
        '
        Me.NotPaidOrdersList.CheckOnClick = True
        Me.NotPaidOrdersList.Font = New System.Drawing.Font("Calibri", 8.0!)
        Me.NotPaidOrdersList.FormattingEnabled = True
        Me.NotPaidOrdersList.HorizontalScrollbar = True
        Me.NotPaidOrdersList.Location = New System.Drawing.Point(2, 86)
        Me.NotPaidOrdersList.Margin = New System.Windows.Forms.Padding(4)
        Me.NotPaidOrdersList.Name = "NotPaidOrdersList"
        Me.NotPaidOrdersList.Size = New System.Drawing.Size(379, 180)
        Me.NotPaidOrdersList.TabIndex = 12
        '
        'NotPaidOrdersPanel
        '
        Me.NotPaidOrdersPanel.Controls.Add(Me.Label7)
        Me.NotPaidOrdersPanel.Controls.Add(Me.SelectAllNotPaidOrders)
        Me.NotPaidOrdersPanel.Controls.Add(Me.NotPaidOrdersSumsLabel)
        Me.NotPaidOrdersPanel.Controls.Add(Me.BanksURL)
        Me.NotPaidOrdersPanel.Controls.Add(Me.PayOrdersButton)
        Me.NotPaidOrdersPanel.Controls.Add(Me.RefreshNotPaidOrdersButton)
        Me.NotPaidOrdersPanel.Controls.Add(Me.Label1)
        Me.NotPaidOrdersPanel.Controls.Add(Me.NotPaidOrdersList)
        Me.NotPaidOrdersPanel.Location = New System.Drawing.Point(2, 103)
        Me.NotPaidOrdersPanel.Name = "NotPaidOrdersPanel"
        Me.NotPaidOrdersPanel.Size = New System.Drawing.Size(387, 276)
        Me.NotPaidOrdersPanel.TabIndex = 13
        '
        'Label7
        '
        Me.Label7.Font = New System.Drawing.Font("Calibri", 9.0!)
        Me.Label7.Location = New System.Drawing.Point(4, 20)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(152, 42)
        Me.Label7.TabIndex = 20
        Me.Label7.Text = "(δηλώστε την πληρωμή που κάνατε για να προχωρήσετε)"
        '
        'SelectAllNotPaidOrders
        '
        Me.SelectAllNotPaidOrders.AutoSize = True
        Me.SelectAllNotPaidOrders.Font = New System.Drawing.Font("Calibri", 8.0!)
        Me.SelectAllNotPaidOrders.Location = New System.Drawing.Point(7, 65)
        Me.SelectAllNotPaidOrders.Name = "SelectAllNotPaidOrders"
        Me.SelectAllNotPaidOrders.Size = New System.Drawing.Size(88, 17)
        Me.SelectAllNotPaidOrders.TabIndex = 19
        Me.SelectAllNotPaidOrders.Text = "επιλογή όλων"
        Me.SelectAllNotPaidOrders.UseVisualStyleBackColor = True
        '
        'NotPaidOrdersSumsLabel
        '
        Me.NotPaidOrdersSumsLabel.AutoSize = True
        Me.NotPaidOrdersSumsLabel.Font = New System.Drawing.Font("Calibri", 8.0!)
        Me.NotPaidOrdersSumsLabel.Location = New System.Drawing.Point(122, 66)
        Me.NotPaidOrdersSumsLabel.Name = "NotPaidOrdersSumsLabel"
        Me.NotPaidOrdersSumsLabel.Size = New System.Drawing.Size(12, 13)
        Me.NotPaidOrdersSumsLabel.TabIndex = 18
        Me.NotPaidOrdersSumsLabel.Text = "|"
        '
        'BanksURL
        '
        Me.BanksURL.Font = New System.Drawing.Font("Calibri", 8.0!)
        Me.BanksURL.Location = New System.Drawing.Point(206, 26)
        Me.BanksURL.Name = "BanksURL"
        Me.BanksURL.Size = New System.Drawing.Size(66, 30)
        Me.BanksURL.TabIndex = 17
        Me.BanksURL.TabStop = True
        Me.BanksURL.Text = "Τραπεζικοί λογαριασμοί"
        Me.BanksURL.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'PayOrdersButton
        '
        Me.PayOrdersButton.BackColor = System.Drawing.Color.Transparent
        Me.PayOrdersButton.Enabled = False
        Me.PayOrdersButton.FlatAppearance.BorderSize = 0
        Me.PayOrdersButton.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.PayOrdersButton.Font = New System.Drawing.Font("Calibri", 8.0!)
        Me.PayOrdersButton.Image = Global.GlobalManager.My.Resources.Resources.money
        Me.PayOrdersButton.Location = New System.Drawing.Point(274, 3)
        Me.PayOrdersButton.Name = "PayOrdersButton"
        Me.PayOrdersButton.Size = New System.Drawing.Size(66, 76)
        Me.PayOrdersButton.TabIndex = 15
        Me.PayOrdersButton.Text = "δήλωση πληρωμής"
        Me.PayOrdersButton.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        Me.PayOrdersButton.UseVisualStyleBackColor = False
        '
        'RefreshNotPaidOrdersButton
        '
        Me.RefreshNotPaidOrdersButton.BackColor = System.Drawing.Color.Transparent
        Me.RefreshNotPaidOrdersButton.FlatAppearance.BorderSize = 0
        Me.RefreshNotPaidOrdersButton.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.RefreshNotPaidOrdersButton.Image = Global.GlobalManager.My.Resources.Resources.refresh
        Me.RefreshNotPaidOrdersButton.Location = New System.Drawing.Point(344, 22)
        Me.RefreshNotPaidOrdersButton.Name = "RefreshNotPaidOrdersButton"
        Me.RefreshNotPaidOrdersButton.Size = New System.Drawing.Size(37, 34)
        Me.RefreshNotPaidOrdersButton.TabIndex = 14
        Me.RefreshNotPaidOrdersButton.UseVisualStyleBackColor = False
        '
        'Label1
        '
        Me.Label1.Font = New System.Drawing.Font("Calibri", 12.0!, System.Drawing.FontStyle.Bold)
        Me.Label1.Location = New System.Drawing.Point(3, 3)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(181, 22)
        Me.Label1.TabIndex = 13
        Me.Label1.Text = "Καλάθι παραγγελιών"
        '
        'FuturePaymentsPanel
        '
        Me.FuturePaymentsPanel.Controls.Add(Me.Button1)
        Me.FuturePaymentsPanel.Controls.Add(Me.Button2)
        Me.FuturePaymentsPanel.Controls.Add(Me.Label2)
        Me.FuturePaymentsPanel.Controls.Add(Me.CheckedListBox1)
        Me.FuturePaymentsPanel.Location = New System.Drawing.Point(390, 575)
        Me.FuturePaymentsPanel.Name = "FuturePaymentsPanel"
        Me.FuturePaymentsPanel.Size = New System.Drawing.Size(387, 78)
        Me.FuturePaymentsPanel.TabIndex = 14
        Me.FuturePaymentsPanel.Visible = False
        '
        'Button1
        '
        Me.Button1.BackColor = System.Drawing.Color.Transparent
        Me.Button1.FlatAppearance.BorderSize = 0
        Me.Button1.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Button1.Image = Global.GlobalManager.My.Resources.Resources.money
        Me.Button1.Location = New System.Drawing.Point(303, 3)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(37, 34)
        Me.Button1.TabIndex = 15
        Me.Button1.UseVisualStyleBackColor = False
        '
        'Button2
        '
        Me.Button2.BackColor = System.Drawing.Color.Transparent
        Me.Button2.FlatAppearance.BorderSize = 0
        Me.Button2.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Button2.Image = Global.GlobalManager.My.Resources.Resources.refresh
        Me.Button2.Location = New System.Drawing.Point(346, 4)
        Me.Button2.Name = "Button2"
        Me.Button2.Size = New System.Drawing.Size(37, 34)
        Me.Button2.TabIndex = 14
        Me.Button2.UseVisualStyleBackColor = False
        Me.Button2.Visible = False
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(3, 19)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(156, 19)
        Me.Label2.TabIndex = 13
        Me.Label2.Text = "Δόσεις που εκκρεμούν"
        '
        'CheckedListBox1
        '
        Me.CheckedListBox1.CheckOnClick = True
        Me.CheckedListBox1.FormattingEnabled = True
        Me.CheckedListBox1.Location = New System.Drawing.Point(4, 42)
        Me.CheckedListBox1.Margin = New System.Windows.Forms.Padding(4)
        Me.CheckedListBox1.Name = "CheckedListBox1"
        Me.CheckedListBox1.Size = New System.Drawing.Size(379, 26)
        Me.CheckedListBox1.TabIndex = 12
        '
        'SubscriptionCodesPanel
        '
        Me.SubscriptionCodesPanel.Controls.Add(Me.Label8)
        Me.SubscriptionCodesPanel.Controls.Add(Me.SubscriptionCodesRefreshButton)
        Me.SubscriptionCodesPanel.Controls.Add(Me.Label3)
        Me.SubscriptionCodesPanel.Controls.Add(Me.SubscriptionCodesList)
        Me.SubscriptionCodesPanel.Controls.Add(Me.RenewSubscriptionCodesButton)
        Me.SubscriptionCodesPanel.Location = New System.Drawing.Point(390, 103)
        Me.SubscriptionCodesPanel.Name = "SubscriptionCodesPanel"
        Me.SubscriptionCodesPanel.Size = New System.Drawing.Size(387, 231)
        Me.SubscriptionCodesPanel.TabIndex = 16
        '
        'Label8
        '
        Me.Label8.Font = New System.Drawing.Font("Calibri", 9.0!)
        Me.Label8.Location = New System.Drawing.Point(4, 57)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(379, 35)
        Me.Label8.TabIndex = 21
        Me.Label8.Text = "για να ανανεώσετε κωδικούς επιλέξτε τους από κάτω και πατήστε το κουμπί με το καλά" &
    "θι"
        Me.Label8.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'SubscriptionCodesRefreshButton
        '
        Me.SubscriptionCodesRefreshButton.BackColor = System.Drawing.Color.Transparent
        Me.SubscriptionCodesRefreshButton.FlatAppearance.BorderSize = 0
        Me.SubscriptionCodesRefreshButton.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.SubscriptionCodesRefreshButton.Image = Global.GlobalManager.My.Resources.Resources.refresh
        Me.SubscriptionCodesRefreshButton.Location = New System.Drawing.Point(346, 4)
        Me.SubscriptionCodesRefreshButton.Name = "SubscriptionCodesRefreshButton"
        Me.SubscriptionCodesRefreshButton.Size = New System.Drawing.Size(30, 30)
        Me.SubscriptionCodesRefreshButton.TabIndex = 14
        Me.SubscriptionCodesRefreshButton.UseVisualStyleBackColor = False
        '
        'Label3
        '
        Me.Label3.Font = New System.Drawing.Font("Calibri", 10.0!, System.Drawing.FontStyle.Bold)
        Me.Label3.Location = New System.Drawing.Point(3, 3)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(193, 35)
        Me.Label3.TabIndex = 13
        Me.Label3.Text = "Συνδρομητικοί κωδικοί που θα λήξουν σύντομα ή έληξαν ήδη"
        '
        'SubscriptionCodesList
        '
        Me.SubscriptionCodesList.CheckOnClick = True
        Me.SubscriptionCodesList.Font = New System.Drawing.Font("Calibri", 8.0!)
        Me.SubscriptionCodesList.FormattingEnabled = True
        Me.SubscriptionCodesList.HorizontalScrollbar = True
        Me.SubscriptionCodesList.Location = New System.Drawing.Point(4, 93)
        Me.SubscriptionCodesList.Margin = New System.Windows.Forms.Padding(4)
        Me.SubscriptionCodesList.Name = "SubscriptionCodesList"
        Me.SubscriptionCodesList.Size = New System.Drawing.Size(379, 132)
        Me.SubscriptionCodesList.TabIndex = 12
        '
        'RenewSubscriptionCodesButton
        '
        Me.RenewSubscriptionCodesButton.BackColor = System.Drawing.Color.Transparent
        Me.RenewSubscriptionCodesButton.Enabled = False
        Me.RenewSubscriptionCodesButton.FlatAppearance.BorderSize = 0
        Me.RenewSubscriptionCodesButton.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.RenewSubscriptionCodesButton.Image = Global.GlobalManager.My.Resources.Resources.Basket
        Me.RenewSubscriptionCodesButton.Location = New System.Drawing.Point(291, 3)
        Me.RenewSubscriptionCodesButton.Name = "RenewSubscriptionCodesButton"
        Me.RenewSubscriptionCodesButton.Size = New System.Drawing.Size(49, 43)
        Me.RenewSubscriptionCodesButton.TabIndex = 15
        Me.RenewSubscriptionCodesButton.UseVisualStyleBackColor = False
        Me.RenewSubscriptionCodesButton.Visible = False
        '
        'StudentsPanel
        '
        Me.StudentsPanel.Controls.Add(Me.Label9)
        Me.StudentsPanel.Controls.Add(Me.StudentsRefreshButton)
        Me.StudentsPanel.Controls.Add(Me.Label4)
        Me.StudentsPanel.Controls.Add(Me.StudentsList)
        Me.StudentsPanel.Controls.Add(Me.RenewStudentsButton)
        Me.StudentsPanel.Location = New System.Drawing.Point(390, 340)
        Me.StudentsPanel.Name = "StudentsPanel"
        Me.StudentsPanel.Size = New System.Drawing.Size(387, 227)
        Me.StudentsPanel.TabIndex = 18
        '
        'Label9
        '
        Me.Label9.Font = New System.Drawing.Font("Calibri", 9.0!)
        Me.Label9.Location = New System.Drawing.Point(5, 51)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(378, 36)
        Me.Label9.TabIndex = 22
        Me.Label9.Text = "για να ανανεώσετε μαθητές επιλέξτε τους από κάτω και πατήστε το κουμπί με το καλάθ" &
    "ι"
        Me.Label9.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'StudentsRefreshButton
        '
        Me.StudentsRefreshButton.BackColor = System.Drawing.Color.Transparent
        Me.StudentsRefreshButton.FlatAppearance.BorderSize = 0
        Me.StudentsRefreshButton.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.StudentsRefreshButton.Image = Global.GlobalManager.My.Resources.Resources.refresh
        Me.StudentsRefreshButton.Location = New System.Drawing.Point(346, 4)
        Me.StudentsRefreshButton.Name = "StudentsRefreshButton"
        Me.StudentsRefreshButton.Size = New System.Drawing.Size(37, 34)
        Me.StudentsRefreshButton.TabIndex = 14
        Me.StudentsRefreshButton.UseVisualStyleBackColor = False
        '
        'Label4
        '
        Me.Label4.Font = New System.Drawing.Font("Calibri", 10.0!, System.Drawing.FontStyle.Bold)
        Me.Label4.Location = New System.Drawing.Point(3, 4)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(193, 34)
        Me.Label4.TabIndex = 13
        Me.Label4.Text = "Λογαριασμοί μαθητών που θα λήξουν σύντομα ή έληξαν ήδη"
        '
        'StudentsList
        '
        Me.StudentsList.CheckOnClick = True
        Me.StudentsList.Font = New System.Drawing.Font("Calibri", 8.0!)
        Me.StudentsList.FormattingEnabled = True
        Me.StudentsList.HorizontalScrollbar = True
        Me.StudentsList.Location = New System.Drawing.Point(4, 89)
        Me.StudentsList.Margin = New System.Windows.Forms.Padding(4)
        Me.StudentsList.Name = "StudentsList"
        Me.StudentsList.Size = New System.Drawing.Size(379, 132)
        Me.StudentsList.TabIndex = 12
        '
        'RenewStudentsButton
        '
        Me.RenewStudentsButton.BackColor = System.Drawing.Color.Transparent
        Me.RenewStudentsButton.Enabled = False
        Me.RenewStudentsButton.FlatAppearance.BorderSize = 0
        Me.RenewStudentsButton.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.RenewStudentsButton.Image = Global.GlobalManager.My.Resources.Resources.Basket
        Me.RenewStudentsButton.Location = New System.Drawing.Point(291, 3)
        Me.RenewStudentsButton.Name = "RenewStudentsButton"
        Me.RenewStudentsButton.Size = New System.Drawing.Size(49, 45)
        Me.RenewStudentsButton.TabIndex = 15
        Me.RenewStudentsButton.UseVisualStyleBackColor = False
        Me.RenewStudentsButton.Visible = False
        '
        'PendingPaymentConfirmationOrdersListPanel
        '
        Me.PendingPaymentConfirmationOrdersListPanel.Controls.Add(Me.Button6)
        Me.PendingPaymentConfirmationOrdersListPanel.Controls.Add(Me.RefreshPendingPaymentConfirmationOrdersListButton)
        Me.PendingPaymentConfirmationOrdersListPanel.Controls.Add(Me.Label5)
        Me.PendingPaymentConfirmationOrdersListPanel.Controls.Add(Me.PendingPaymentConfirmationOrdersList)
        Me.PendingPaymentConfirmationOrdersListPanel.Location = New System.Drawing.Point(2, 385)
        Me.PendingPaymentConfirmationOrdersListPanel.Name = "PendingPaymentConfirmationOrdersListPanel"
        Me.PendingPaymentConfirmationOrdersListPanel.Size = New System.Drawing.Size(387, 140)
        Me.PendingPaymentConfirmationOrdersListPanel.TabIndex = 16
        '
        'Button6
        '
        Me.Button6.BackColor = System.Drawing.Color.Transparent
        Me.Button6.FlatAppearance.BorderSize = 0
        Me.Button6.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Button6.Image = Global.GlobalManager.My.Resources.Resources.money
        Me.Button6.Location = New System.Drawing.Point(303, 3)
        Me.Button6.Name = "Button6"
        Me.Button6.Size = New System.Drawing.Size(37, 34)
        Me.Button6.TabIndex = 15
        Me.Button6.UseVisualStyleBackColor = False
        Me.Button6.Visible = False
        '
        'RefreshPendingPaymentConfirmationOrdersListButton
        '
        Me.RefreshPendingPaymentConfirmationOrdersListButton.BackColor = System.Drawing.Color.Transparent
        Me.RefreshPendingPaymentConfirmationOrdersListButton.FlatAppearance.BorderSize = 0
        Me.RefreshPendingPaymentConfirmationOrdersListButton.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.RefreshPendingPaymentConfirmationOrdersListButton.Image = Global.GlobalManager.My.Resources.Resources.refresh
        Me.RefreshPendingPaymentConfirmationOrdersListButton.Location = New System.Drawing.Point(346, 4)
        Me.RefreshPendingPaymentConfirmationOrdersListButton.Name = "RefreshPendingPaymentConfirmationOrdersListButton"
        Me.RefreshPendingPaymentConfirmationOrdersListButton.Size = New System.Drawing.Size(37, 34)
        Me.RefreshPendingPaymentConfirmationOrdersListButton.TabIndex = 14
        Me.RefreshPendingPaymentConfirmationOrdersListButton.UseVisualStyleBackColor = False
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(3, 19)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(256, 19)
        Me.Label5.TabIndex = 13
        Me.Label5.Text = "Σε αναμονή επιβεβαίωσης πληρωμής"
        '
        'PendingPaymentConfirmationOrdersList
        '
        Me.PendingPaymentConfirmationOrdersList.CheckOnClick = True
        Me.PendingPaymentConfirmationOrdersList.FormattingEnabled = True
        Me.PendingPaymentConfirmationOrdersList.Location = New System.Drawing.Point(4, 42)
        Me.PendingPaymentConfirmationOrdersList.Margin = New System.Windows.Forms.Padding(4)
        Me.PendingPaymentConfirmationOrdersList.Name = "PendingPaymentConfirmationOrdersList"
        Me.PendingPaymentConfirmationOrdersList.Size = New System.Drawing.Size(379, 92)
        Me.PendingPaymentConfirmationOrdersList.TabIndex = 12
        '
        'ConfirmedOrdersListPanel
        '
        Me.ConfirmedOrdersListPanel.Controls.Add(Me.Button8)
        Me.ConfirmedOrdersListPanel.Controls.Add(Me.RefreshConfirmedOrdersListButton)
        Me.ConfirmedOrdersListPanel.Controls.Add(Me.Label6)
        Me.ConfirmedOrdersListPanel.Controls.Add(Me.ConfirmedOrdersList)
        Me.ConfirmedOrdersListPanel.Location = New System.Drawing.Point(2, 530)
        Me.ConfirmedOrdersListPanel.Name = "ConfirmedOrdersListPanel"
        Me.ConfirmedOrdersListPanel.Size = New System.Drawing.Size(387, 123)
        Me.ConfirmedOrdersListPanel.TabIndex = 19
        '
        'Button8
        '
        Me.Button8.BackColor = System.Drawing.Color.Transparent
        Me.Button8.FlatAppearance.BorderSize = 0
        Me.Button8.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Button8.Image = Global.GlobalManager.My.Resources.Resources.money
        Me.Button8.Location = New System.Drawing.Point(300, 6)
        Me.Button8.Name = "Button8"
        Me.Button8.Size = New System.Drawing.Size(37, 34)
        Me.Button8.TabIndex = 15
        Me.Button8.UseVisualStyleBackColor = False
        Me.Button8.Visible = False
        '
        'RefreshConfirmedOrdersListButton
        '
        Me.RefreshConfirmedOrdersListButton.BackColor = System.Drawing.Color.Transparent
        Me.RefreshConfirmedOrdersListButton.FlatAppearance.BorderSize = 0
        Me.RefreshConfirmedOrdersListButton.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.RefreshConfirmedOrdersListButton.Image = Global.GlobalManager.My.Resources.Resources.refresh
        Me.RefreshConfirmedOrdersListButton.Location = New System.Drawing.Point(343, 7)
        Me.RefreshConfirmedOrdersListButton.Name = "RefreshConfirmedOrdersListButton"
        Me.RefreshConfirmedOrdersListButton.Size = New System.Drawing.Size(37, 34)
        Me.RefreshConfirmedOrdersListButton.TabIndex = 14
        Me.RefreshConfirmedOrdersListButton.UseVisualStyleBackColor = False
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(0, 22)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(272, 19)
        Me.Label6.TabIndex = 13
        Me.Label6.Text = "Επιβεβαιωμένες παραγγελίες (48 ωρών)"
        '
        'ConfirmedOrdersList
        '
        Me.ConfirmedOrdersList.CheckOnClick = True
        Me.ConfirmedOrdersList.FormattingEnabled = True
        Me.ConfirmedOrdersList.Location = New System.Drawing.Point(4, 45)
        Me.ConfirmedOrdersList.Margin = New System.Windows.Forms.Padding(4)
        Me.ConfirmedOrdersList.Name = "ConfirmedOrdersList"
        Me.ConfirmedOrdersList.Size = New System.Drawing.Size(379, 70)
        Me.ConfirmedOrdersList.TabIndex = 12
        '
        'BeaconWorker
        '
        Me.BeaconWorker.WorkerReportsProgress = True
        Me.BeaconWorker.WorkerSupportsCancellation = True
        '
        'gmNewsFeed
        '
        Me.gmNewsFeed.AutoScroll = True
        Me.gmNewsFeed.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.gmNewsFeed.BackColor = System.Drawing.Color.Transparent
        Me.gmNewsFeed.Location = New System.Drawing.Point(780, 103)
        Me.gmNewsFeed.Margin = New System.Windows.Forms.Padding(4)
        Me.gmNewsFeed.Name = "gmNewsFeed"
        Me.gmNewsFeed.Size = New System.Drawing.Size(224, 550)
        Me.gmNewsFeed.TabIndex = 0
        Me.gmNewsFeed.Visible = False
        '
        'MenuForm
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(8.0!, 19.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.AutoSize = False
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Center
        Me.ClientSize = New System.Drawing.Size(1004, 662)
        Me.Controls.Add(Me.gmNewsFeed)
        Me.Controls.Add(Me.ConfirmedOrdersListPanel)
        Me.Controls.Add(Me.PendingPaymentConfirmationOrdersListPanel)
        Me.Controls.Add(Me.StudentsPanel)
        Me.Controls.Add(Me.SubscriptionCodesPanel)
        Me.Controls.Add(Me.FuturePaymentsPanel)
        Me.Controls.Add(Me.NotPaidOrdersPanel)
        Me.Controls.Add(Me.GlobalMenu)
        Me.DoubleBuffered = True
        Me.Font = New System.Drawing.Font("Calibri", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(161, Byte))
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Margin = New System.Windows.Forms.Padding(4)
        Me.Name = "MenuForm"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "Global Manager - Διαχειριστικό σύστημα [2.6.2]"
        Me.GlobalMenu.ResumeLayout(False)
        Me.GlobalMenu.PerformLayout()
        Me.NotPaidOrdersPanel.ResumeLayout(False)
        Me.NotPaidOrdersPanel.PerformLayout()
        Me.FuturePaymentsPanel.ResumeLayout(False)
        Me.FuturePaymentsPanel.PerformLayout()
        Me.SubscriptionCodesPanel.ResumeLayout(False)
        Me.StudentsPanel.ResumeLayout(False)
        Me.PendingPaymentConfirmationOrdersListPanel.ResumeLayout(False)
        Me.PendingPaymentConfirmationOrdersListPanel.PerformLayout()
        Me.ConfirmedOrdersListPanel.ResumeLayout(False)
        Me.ConfirmedOrdersListPanel.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

End Class
