' Shows product codes from the database in the GlobalProductCodes grid and lets the user list,
' edit, delete, copy, renew, inspect and disconnect them. The constructor creates two server
' helpers and a codes manager, sets up the resizer, and takes the client ID from the user's
' center-admin table. Load then builds the user's product list and the center IN-list kept in
' CentersAccessSqlIn, shows or hides each control from the user's parameter table, and for
' non-admins fills the grid at once. Every listing button calls LoadProductCodesToGrid with a
' selection mode; the other handlers read IDs and other cells from the rows selected in that grid.
' CentersAccessSqlIn is filled only in Load, so listings made before Load would see it as Nothing
' and treat the user as unrestricted.
Option Explicit On

Imports sTools.mySQLServer
Imports MySql.Data.MySqlClient
Imports cTools.CodesManager
Imports cTools.pcCreate
Imports frmTools
Imports frmTools.FormTools
Imports sessionTools
Imports dbOnlineControls.QueryPresenterForm
Imports galtaNix

Public Class GlobalProductCodesManager

    ''' <summary>
    ''' Source of the server host, user names and passwords passed to every helper and child form,
    ''' and of the logged-in user's DataSet whose parameter tables drive permissions and control
    ''' visibility.
    ''' </summary>
    Public myApp As galtaNix.AppData
    Dim ds As DataSet
    Dim da As MySqlDataAdapter
    ''' <summary>
    ''' First center code in the user's center-admin table, or -1 when that table has no rows; it is
    ''' handed to the renewal order form as the client.
    ''' </summary>
    Dim cboClientID As Integer
    ''' <summary>
    ''' myServApplications is used only in Load to read the user's allowed centers; myServAthina
    ''' runs every code listing, the renewal check, the session queries and the disconnect updates.
    ''' </summary>
    Dim myServApplications, myServAthina As sTools.mySQLServer
    ''' <summary>
    ''' Built in Load as a parenthesised list such as "(12,45)" that is pasted after IN; it becomes
    ''' "(-1)" when the user has no centers or the lookup fails, so restricted listings then return
    ''' no rows.
    ''' </summary>
    Dim CentersAccessSqlIn As String ' εμπεριέχει την έτοιμη συνθήκη για την SQL WHERE που αφορά τους κέντρους στα οποία έχει πρόσβαση ο χρήστης. Αν είναι κενό είναι admin και έχει πρόσβαση σε όλα τα κέντρα
    ''' <summary>
    ''' ResizerInit turns True only after LoadControls, so Resize events raised while the form is
    ''' still being built skip ResizeCurrentForm.
    ''' </summary>
    Protected Friend myResizer As FormResizer
    Protected Friend ResizerInit As Boolean = False

    ''' <summary>
    ''' Used only by DeleteProductCode_Click; after a failed delete its GetErrorMessage supplies the
    ''' text shown to the user.
    ''' </summary>
    Dim cManager As cTools.CodesManager 'Το interface με την βάση για την διαχείριση κωδικών
    ''' <summary>
    ''' MenuForm is late-bound. The object passed in must expose Activate and
    ''' RefreshSubscriptionCodesOrders, or those calls fail at run time.
    ''' </summary>
    Dim MenuForm As Object

    ''' <summary>
    ''' Order matters: InitializeComponent must run before the resizer reads the controls, and the
    ''' user's DataSet must already be loaded in myAppData because cboClientID is read from it here.
    ''' </summary>
    Public Sub New(ByVal myAppData As AppData, MenuForm As Object)

        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        'Workaround for MySql Connections using linq
        Me.myServApplications = New sTools.mySQLServer(myAppData.mySQLServerHost, myAppData.mySQLUsers, myAppData.mySQLUsersPasswords, "00105105400100104<5<:04Z4<51049", sTools.mySQLServer.mySQLServers.garnero_applications, False)
        ' Same connection settings as myServApplications but aimed at the other server in the
        ' mySQLServers enumeration; all code data goes through this one.
        Me.myServAthina = New sTools.mySQLServer(myAppData.mySQLServerHost, myAppData.mySQLUsers, myAppData.mySQLUsersPasswords, "00105105400100104<5<:04Z4<51049", sTools.mySQLServer.mySQLServers.garnero_athina, False)
        Me.myApp = myAppData 'Τα δεδομένα της εφαρμογής
        ' The codes manager gets its own connection settings instead of reusing one of the server
        ' helpers above.
        Me.cManager = New cTools.CodesManager(myApp.mySQLServerHost, myApp.mySQLUsers, myApp.mySQLUsersPasswords, "00105105400100104<5<:04Z4<51049")

        'Εφαρμογή της φόρμας για Resizable - Οι ρυθμίσεις απεικονίζονται στο property CTools.ResizerTools.
        myResizer = New FormResizer(Me, False, 50, False)
        ' A blank background is set before LoadControls so the resizer records the controls
        ' against that background.
        myResizer.SetBackgroundImage(myResizer.CreateBlankBackground(Nothing))
        myResizer.LoadControls()
        ResizerInit = True

        Me.MenuForm = MenuForm
        ' Only the first row counts; a user listed for several centers gets the first one as
        ' cboClientID.
        If myApp.UserLoggedIn.UserAppDS.Tables("tblGMUser_CentersAdmin").Rows.Count > 0 Then
            Me.cboClientID = CInt(myApp.UserLoggedIn.UserAppDS.Tables("tblGMUser_CentersAdmin").Rows(0).Item("cboCenterCode"))
        Else
            Me.cboClientID = -1
        End If

    End Sub

    ''' <summary>
    ''' Each value selects one SQL branch in LoadProductCodesToGrid; Kentro is also the only mode in
    ''' which a center text that cannot be resolved stops the load.
    ''' </summary>
    Private Enum pcSelectionModes
        Kentro = 1
        ProductCodePart = 2
        ProductCodesOfProduct = 3
        SchoolProductCodesAboutToExpire = 4
        LastProductCodesCreated = 5
        SubscriptionCodes = 6
    End Enum

    ''' <summary>
    ''' Opens the full editor without blocking; the pcEdit form receives this form as its owner and
    ''' the code ID, and the comment on the assignment says it loads the rest by itself.
    ''' </summary>
    Private Sub EditProductCodeBegin()
        'Ανοίγει τη φόρμα για επεξεργσία του κωδικού

        Dim myForm As pcEdit = New pcEdit(Me)
        ' With FullRowSelect the selection is whole rows, so exactly one selected row is required
        ' before the current row's ID is used.
        If Me.GlobalProductCodes.SelectedRows.Count = 1 Then
            myForm.pcID = CInt(Me.GlobalProductCodes.CurrentRow.Cells("ID").Value) ' και τα πράγματα από την φόρμα έρχονται αυτόματα
            myForm.Show()
        Else
            MsgBox("Επιλέξτε ένα μόνο κωδικό.", MsgBoxStyle.Exclamation)
        End If
    End Sub
    ''' <summary>
    ''' Opens the restricted editor as a modal dialog, built directly from the code ID and the
    ''' connection settings, and tells apart "nothing selected" from "more than one selected".
    ''' </summary>
    Private Sub EditProductCodeRestrictedBegin()
        'Ανοίγει τη φόρμα για επεξεργσία του κωδικού

        If Me.GlobalProductCodes.SelectedRows.Count = 1 Then
            Dim myForm As pcEditRestricted = New pcEditRestricted(CInt(Me.GlobalProductCodes.CurrentRow.Cells("ID").Value), myApp.mySQLServerHost, myApp.mySQLUsers, myApp.mySQLUsersPasswords) ' και τα πράγματα από την φόρμα έρχονται αυτόματα
            myForm.ShowDialog()
        Else
            If Me.GlobalProductCodes.SelectedRows.Count > 1 Then
                MsgBox("Μπορείτε να επεξεργαστείτε μόνο έναν κωδικό κάθε φορά. Επιλέξτε ένα μόνο κωδικό.", MsgBoxStyle.Exclamation)
            Else
                MsgBox("Επιλέξτε πρώτα έναν κωδικό.", MsgBoxStyle.Exclamation)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Builds one SELECT for the chosen mode, runs it on myServAthina and binds the DataTable to
    ''' the grid. Column sets differ: restricted users (CentersAccessSqlIn not empty) get the ID
    ''' column last and no hours or KB limit columns, and the subscription modes show a subscription
    ''' column instead of the product column. Only ProductCodePart passes parameters; every other
    ''' value is concatenated into the string.
    ''' </summary>
    Private Sub LoadProductCodesToGrid(ByVal ProductCodeSelection As pcSelectionModes)

        ' Read only by the Kentro branch; for other modes a non-numeric box gives Val = 0, which
        ' no branch uses.
        Dim KentroID As Integer ' Το ID του κέντρου που είναι τώρα στο IDKentrou.Text. Αν η IDKentrou.Text ειναι κενό ή δεν είναι αριθμητικο τοτε ειναι -1.
        Dim SQLString As String = ""
        Dim SQLParams As ArrayList = Nothing
        Dim oError As String = ""
        ' The wait cursor is reset on every exit path below, including the early Exit Sub for an
        ' unknown center.
        Me.Cursor = Cursors.WaitCursor

        ' Runs for every mode: non-empty, non-numeric text is treated as part of a center title
        ' and matched with LIKE %text% and LIMIT 1. Example: typing "Ath" yields the first
        ' matching client, say ID 57, and the box becomes "57". With no match or a query error the
        ' text stays as typed.
        If Not (Me.IDKentrou.Text = "" Or IsNumeric(Me.IDKentrou.Text)) Then
            'Στο IDKentrou.Text υπάρχει συμβολοσειρά που δεν είναι αριθμητικό ID. Πιθανόν να είναι όνομα κέντρου. Δοκιμάζω να πάρω το ID.
            SQLString = "SELECT `ID` FROM `tblClients` WHERE `TitleDec` LIKE @CenterTitle LIMIT 1"
            Dim dt As DataTable = myServAthina.GetDataTable(SQLString, myServAthina.GetParamArrayList("@CenterTitle", "%" & Me.IDKentrou.Text & "%"), oError)
            If oError = "" Then
                If dt.Rows.Count = 1 Then
                    'Βρέθηκε 1 μόνο κέντρο. Παίρνω το id του στο IDKentrou.Text ωστε να εμφανίσω τους αντίστοιχους κωδικούς
                    Me.IDKentrou.Text = dt.Rows(0).Item("ID")
                End If
            End If
        End If

        ' Correlated subquery per row: counts open sessions (neither exit flag set) whose
        ' SessionEnd plus UTCMinutesDifference plus 11 minutes is not before UTC now. Example:
        ' SessionEnd 10:00, difference 120 gives 12:11; at UTC 12:05 the session counts. Exactly
        ' one such session shows "Ενεργός τώρα"; zero or more than one shows "Όχι".
        Dim ActiveSQLString As String = "IF((SELECT count(`ID`) FROM `tblProductCodesSessions` WHERE `cboProductCodesGlobalID` = `pcg`.`ID` AND DATE_ADD(`SessionEnd`, INTERVAL `UTCMinutesDifference`+11 MINUTE) >= UTC_TIMESTAMP() AND `SuccessfullExit` = 0 AND `ErrorExitConfirmed` = 0)=1,'Ενεργός τώρα','Όχι') as `Ενεργός`"

        ' Continues for every mode except Kentro with unresolved text; that case drops to the
        ' "center not found" message at the end.
        If ProductCodeSelection <> pcSelectionModes.Kentro OrElse Me.IDKentrou.Text = "" OrElse IsNumeric(Me.IDKentrou.Text) Then
            If Me.IDKentrou.Text <> "" Then
                ' IsNumeric has already passed here in Kentro mode, so Val returns the typed
                ' number; an empty box gives -1, which means "all centers".
                KentroID = Val(Me.IDKentrou.Text)
            Else
                KentroID = -1
            End If

            ' The fragment has no leading keyword; each branch adds " AND " or " WHERE " depending
            ' on whether its query already has a WHERE. It keeps codes that expired up to 30 days
            ' ago. The school-expiry and last-created branches never add it, so the checkbox has
            ' no effect there.
            Dim ShowExpiredCodesWhere As String = ""

            If Me.DoNotShowExpiredCodes.Checked Then
                ShowExpiredCodesWhere = " (pcg.`ExpireDate` >= DATE_SUB(CURDATE(), INTERVAL '30' DAY)) "
            End If

            If ProductCodeSelection = pcSelectionModes.Kentro Then 'Όλοι οι κωδικοί ενός κέντρου
                ' A center ID filters by cboKentroID; with -1 every code of every center is
                ' listed. This mode does not apply CentersAccessSqlIn; access to it is governed by
                ' the IDKentrouSelectVisible flag in Load.
                If KentroID >= 0 Then
                    If DoNotShowExpiredCodes.Checked Then
                        ShowExpiredCodesWhere = " AND " & ShowExpiredCodesWhere
                    End If

                    SQLString = "SELECT " & ActiveSQLString & ", pcg.`ID`, pcg.`ProductCode` as `Κωδικός Προϊόντος`, pcg.`cboKentroID` as `ID Κέντρου`, pcg.`ExpireDate` as `Ημ. Λήξης`, av.`ProductName` as `Προϊόν`, pcg.`Suspended` as `Σε αναστολή`, pcg.`CreationDate` as `Ημ. Δημιουργίας`, pcg.`HoursLimit` as `Όριο Ωρών`, pcg.`KBToDownloadAllowed` as `Όριο KB` FROM tblProductCodesGlobal as pcg LEFT JOIN tblAvailableProducts as av ON pcg.`cboAvailableProductsID` = av.`ID` WHERE (pcg.`cboKentroID` = " & KentroID & ")" & ShowExpiredCodesWhere & " ORDER BY pcg.`ExpireDate` ASC"
                Else
                    If DoNotShowExpiredCodes.Checked Then
                        ' No other condition exists in this query, so the expiry filter is the
                        ' WHERE itself; unchecked, the query has no WHERE at all.
                        ShowExpiredCodesWhere = " WHERE " & ShowExpiredCodesWhere
                    End If
                    SQLString = "SELECT " & ActiveSQLString & ", pcg.`ID`, pcg.`ProductCode` as `Κωδικός Προϊόντος`, pcg.`cboKentroID` as `ID Κέντρου`, pcg.`ExpireDate` as `Ημ. Λήξης`, av.`ProductName` as `Προϊόν`, pcg.`Suspended` as `Σε αναστολή`, pcg.`CreationDate` as `Ημ. Δημιουργίας`, pcg.`HoursLimit` as `Όριο Ωρών`, pcg.`KBToDownloadAllowed` as `Όριο KB` FROM tblProductCodesGlobal as pcg LEFT JOIN tblAvailableProducts as av ON pcg.`cboAvailableProductsID` = av.`ID` " & ShowExpiredCodesWhere & " ORDER BY pcg.`ExpireDate` ASC"
                End If

            ElseIf ProductCodeSelection = pcSelectionModes.ProductCodePart Then
                'Εύρεση κωδικών σύμφωνα με ένα κείμενο μέσα στον κωδικό. Γυρίζει όλους τους κωδικούς που περιέχουν το κείμενο αυτό. Δεν θα πρέπει να είναι κενό.
                If DoNotShowExpiredCodes.Checked Then
                    ShowExpiredCodesWhere = " AND " & ShowExpiredCodesWhere
                End If

                ' The only parameterised mode; an empty text box gives "%%", which matches every
                ' code, as the tooltip in Load promises.
                SQLParams = myServAthina.GetParamArrayList("@CodePart", "%" & ProductCodePart.Text & "%")
                ' Restricted users are limited to their centers through the IN-list; admins see
                ' codes of any center.
                If CentersAccessSqlIn <> "" Then
                    SQLString = "SELECT " & ActiveSQLString & ", pcg.`ProductCode` as `Κωδικός Προϊόντος`, pcg.`ExpireDate` as `Ημ. Λήξης`, av.`ProductName` as `Προϊόν`, pcg.`Suspended` as `Σε αναστολή`, pcg.`CreationDate` as `Ημ. Δημιουργίας`, pcg.`cboKentroID` as `ID Κέντρου`, pcg.`ID` FROM tblProductCodesGlobal as pcg LEFT JOIN tblAvailableProducts as av ON pcg.`cboAvailableProductsID` = av.`ID` WHERE (pcg.`ProductCode` LIKE @CodePart) AND (pcg.`cboKentroID` IN " & CentersAccessSqlIn & ")" & ShowExpiredCodesWhere & " ORDER BY pcg.`ExpireDate` ASC"
                Else
                    SQLString = "SELECT " & ActiveSQLString & ", pcg.`ID`, pcg.`ProductCode` as `Κωδικός Προϊόντος`, pcg.`cboKentroID` as `ID Κέντρου`, pcg.`ExpireDate` as `Ημ. Λήξης`, av.`ProductName` as `Προϊόν`, pcg.`Suspended` as `Σε αναστολή`, pcg.`CreationDate` as `Ημ. Δημιουργίας`, pcg.`HoursLimit` as `Όριο Ωρών`, pcg.`KBToDownloadAllowed` as `Όριο KB` FROM tblProductCodesGlobal as pcg LEFT JOIN tblAvailableProducts as av ON pcg.`cboAvailableProductsID` = av.`ID` WHERE (pcg.`ProductCode` LIKE @CodePart)" & ShowExpiredCodesWhere & " ORDER BY pcg.`ExpireDate` ASC"
                End If

            ElseIf ProductCodeSelection = pcSelectionModes.ProductCodesOfProduct Then
                If DoNotShowExpiredCodes.Checked Then
                    ShowExpiredCodesWhere = " AND " & ShowExpiredCodesWhere
                End If
                If CentersAccessSqlIn <> "" Then
                    ' AvailableProducts.SelectedValue is the product ID, since Load binds the
                    ' combo with ID as value member.
                    SQLString = "SELECT " & ActiveSQLString & ", pcg.`ProductCode` as `Κωδικός Προϊόντος`, pcg.`ExpireDate` as `Ημ. Λήξης`, av.`ProductName` as `Προϊόν`, pcg.`Suspended` as `Σε αναστολή`, pcg.`CreationDate` as `Ημ. Δημιουργίας`, pcg.`cboKentroID` as `ID Κέντρου`, pcg.`ID` FROM tblProductCodesGlobal as pcg LEFT JOIN tblAvailableProducts as av ON pcg.`cboAvailableProductsID` = av.`ID` WHERE (pcg.`cboAvailableProductsID` = '" & AvailableProducts.SelectedValue & "') AND (pcg.`cboKentroID` IN " & CentersAccessSqlIn & ")" & ShowExpiredCodesWhere & " ORDER BY pcg.`ExpireDate` ASC"
                Else
                    SQLString = "SELECT " & ActiveSQLString & ", pcg.`ID`, pcg.`ProductCode` as `Κωδικός Προϊόντος`, pcg.`cboKentroID` as `ID Κέντρου`, pcg.`ExpireDate` as `Ημ. Λήξης`, av.`ProductName` as `Προϊόν`, pcg.`Suspended` as `Σε αναστολή`, pcg.`CreationDate` as `Ημ. Δημιουργίας`, pcg.`HoursLimit` as `Όριο Ωρών`, pcg.`KBToDownloadAllowed` as `Όριο KB` FROM tblProductCodesGlobal as pcg LEFT JOIN tblAvailableProducts as av ON pcg.`cboAvailableProductsID` = av.`ID` WHERE (pcg.`cboAvailableProductsID` = '" & AvailableProducts.SelectedValue & "')" & ShowExpiredCodesWhere & " ORDER BY pcg.`ExpireDate` ASC"
                End If

            ElseIf ProductCodeSelection = pcSelectionModes.SchoolProductCodesAboutToExpire Then
                'Οι κωδικοί Σχολείου που πρόκειται να λήξουν και έληξαν πριν 1 μήνα
                If CentersAccessSqlIn <> "" Then
                    ' Codes whose ExpireDate lies within 30 days either side of today, excluding
                    ' the fixed literal date, for products whose platform is 'School'. INNER JOIN
                    ' drops codes without a product row; results are ordered by center so each
                    ' center's codes stay together.
                    SQLString =
                        "SELECT " & ActiveSQLString & ", pcg.`ProductCode` as `Κωδικός Προϊόντος`, pcg.`ExpireDate` as `Ημ. Λήξης`, av.`ProductName` as `Προϊόν`, pcg.`Suspended` as `Σε αναστολή`, pcg.`CreationDate` as `Ημ. Δημιουργίας`, pcg.`cboKentroID` as `ID Κέντρου`, pcg.`ID` " &
                        "FROM `tblProductCodesGlobal` as pcg " &
                        "INNER JOIN `tblAvailableProducts` as av ON pcg.`cboAvailableProductsID` = av.`ID` " &
                        "WHERE pcg.`ExpireDate` > DATE_SUB(CURDATE(), INTERVAL 30 DAY) AND pcg.`ExpireDate` < DATE_ADD(CURDATE(), INTERVAL 30 DAY) AND pcg.`ExpireDate` <> '2099-12-31' AND pcg.`cboKentroID` IN " & CentersAccessSqlIn & " AND (av.`ID` IN (SELECT `ID` FROM `tblAvailableProducts` WHERE ProductPlatform = 'School')) " &
                        "ORDER BY pcg.`cboKentroID` ASC"
                Else
                    'Οι κωδικοί Σχολείου που πρόκειται να λήξουν και έληξαν πριν 1 μήνα
                    SQLString =
                        "SELECT " & ActiveSQLString & ", pcg.`ID`, pcg.`ProductCode` as `Κωδικός Προϊόντος`, pcg.`cboKentroID` as `ID Κέντρου`, pcg.`ExpireDate` as `Ημ. Λήξης`, av.`ProductName` as `Προϊόν`, pcg.`Suspended` as `Σε αναστολή`, pcg.`CreationDate` as `Ημ. Δημιουργίας` " &
                        "FROM `tblProductCodesGlobal` as pcg " &
                        "INNER JOIN `tblAvailableProducts` as av ON pcg.`cboAvailableProductsID` = av.`ID` " &
                        "WHERE pcg.`ExpireDate` > DATE_SUB(CURDATE(), INTERVAL 30 DAY) AND pcg.`ExpireDate` < DATE_ADD(CURDATE(), INTERVAL 30 DAY) AND pcg.`ExpireDate` <> '2099-12-31' AND pcg.`cboKentroID` <> 0 AND pcg.`cboKentroID` < 10000 AND (av.`ID` IN (SELECT `ID` FROM `tblAvailableProducts` WHERE ProductPlatform = 'School')) " &
                        "ORDER BY pcg.`cboKentroID` ASC"
                End If

            ElseIf ProductCodeSelection = pcSelectionModes.LastProductCodesCreated Then
                'Οι τελευταίοι που δημιουργήθηκαν το τελευταίο διάστημα που υποδαίνει ο χρήστης
                If CentersAccessSqlIn <> "" Then
                    ' LastDaysInteval.Value is days back from today. Example: 7 lists codes whose
                    ' CreationDate is on or after today minus 7 days.
                    SQLString = "SELECT " & ActiveSQLString & ", pcg.`ProductCode` as `Κωδικός Προϊόντος`, pcg.`ExpireDate` as `Ημ. Λήξης`, av.`ProductName` as `Προϊόν`, pcg.`Suspended` as `Σε αναστολή`, pcg.`CreationDate` as `Ημ. Δημιουργίας`, pcg.`cboKentroID` as `ID Κέντρου`, pcg.`ID` FROM tblProductCodesGlobal as pcg LEFT JOIN tblAvailableProducts as av ON pcg.`cboAvailableProductsID` = av.`ID` WHERE (pcg.`CreationDate` >= DATE_SUB(CURDATE(), INTERVAL '" & LastDaysInteval.Value & "' DAY)) AND (pcg.`cboKentroID` IN " & CentersAccessSqlIn & ") ORDER BY pcg.`ExpireDate` ASC"
                Else
                    ' Same filter for admins, over every center.
                    SQLString = "SELECT " & ActiveSQLString & ", pcg.`ID`, pcg.`ProductCode` as `Κωδικός Προϊόντος`, pcg.`cboKentroID` as `ID Κέντρου`, pcg.`ExpireDate` as `Ημ. Λήξης`, av.`ProductName` as `Προϊόν`, pcg.`Suspended` as `Σε αναστολή`, pcg.`CreationDate` as `Ημ. Δημιουργίας`, pcg.`HoursLimit` as `Όριο Ωρών`, pcg.`KBToDownloadAllowed` as `Όριο KB` FROM tblProductCodesGlobal as pcg LEFT JOIN tblAvailableProducts as av ON pcg.`cboAvailableProductsID` = av.`ID` WHERE (pcg.`CreationDate` >= DATE_SUB(CURDATE(), INTERVAL '" & LastDaysInteval.Value & "' DAY)) ORDER BY pcg.`ExpireDate` ASC"
                End If
            ElseIf ProductCodeSelection = pcSelectionModes.SubscriptionCodes Then
                ' The INNER JOINs keep only codes with a subscription row; a code linked to
                ' several subscriptions appears once per subscription.
                If CentersAccessSqlIn <> "" Then
                    If DoNotShowExpiredCodes.Checked Then
                        ShowExpiredCodesWhere = " AND " & ShowExpiredCodesWhere
                    End If
                    ' The fixed literal expiry date is excluded here as in the other subscription
                    ' queries.
                    SQLString = "SELECT " & ActiveSQLString & ", `pcg`.`ProductCode` as `Κωδικός Προϊόντος`, `avs`.`SubscriptionName` as `Συνδρομή`, `pcg`.`ExpireDate` as `Ημ. Λήξης`, `pcg`.`Suspended` as `Σε αναστολή`, `pcg`.`CreationDate` as `Ημ. Δημιουργίας`, `pcg`.`cboKentroID` as `ID Κέντρου`, pcg.`ID` FROM `tblProductCodesGlobal` as `pcg` INNER JOIN `tblProductCodesSubscriptions` as `pcs` ON `pcg`.`ID` = `pcs`.`cboProductCodesGlobalID` INNER JOIN `tblAvailableSubscriptions` as `avs` ON `pcs`.`cboAvailableSubscriptionsID` = `avs`.`ID` WHERE `pcg`.`ExpireDate` <> '2099-12-31' AND `cboKentroID` in " & CentersAccessSqlIn & ShowExpiredCodesWhere & " ORDER BY `pcg`.`ExpireDate` ASC"
                Else
                    'Να μην βλέπει φοιτητικούς και open
                    If DoNotShowExpiredCodes.Checked Then
                        ShowExpiredCodesWhere = " AND " & ShowExpiredCodesWhere
                    End If
                    If IDKentrou.Text = "" Then 'Δεν έχει επιλεγεί κανένα κέντρο
                        ' With an empty box admins see all subscription codes except those of the
                        ' listed center IDs, with the client title from tblClients; rows are
                        ' ordered by Suspended and then by ExpireDate.
                        SQLString = "SELECT " & ActiveSQLString & ", pcg.`ID`, `pcg`.`ProductCode` as `Κωδικός Προϊόντος`, `avs`.`SubscriptionName` as `Συνδρομή`, `pcg`.`ExpireDate` as `Ημ. Λήξης`, `pcg`.`Suspended` as `Σε αναστολή`, `pcg`.`CreationDate` as `Ημ. Δημιουργίας`, `pcg`.`cboKentroID` as `ID Κέντρου`, `c`.`TitleDec` FROM `tblProductCodesGlobal` as `pcg` INNER JOIN `tblProductCodesSubscriptions` as `pcs` ON `pcg`.`ID` = `pcs`.`cboProductCodesGlobalID` INNER JOIN `tblAvailableSubscriptions` as `avs` ON `pcs`.`cboAvailableSubscriptionsID` = `avs`.`ID` LEFT JOIN `tblClients` as `c` ON `c`.`ID` = `pcg`.`cboKentroID` WHERE `pcg`.`ExpireDate` <> '2099-12-31' AND NOT (`pcg`.`cboKentroID` in (0, 10000, 11000, 12000)) " & ShowExpiredCodesWhere & " ORDER BY `pcg`.`Suspended` ASC, `pcg`.`ExpireDate` ASC"
                    Else
                        ' Parses the box as a comma list. Example: "12, 7x,30" gives "12", "-1",
                        ' "30", so the IN becomes (12,-1,30); an unparsable part matches no center
                        ' while the IN syntax stays valid.
                        Dim KentroIDs As New System.Collections.Generic.List(Of String)
                        For Each KentroPart As String In IDKentrou.Text.Split(","c)
                            Dim PartID As Integer
                            If Integer.TryParse(KentroPart.Trim(), PartID) Then
                                KentroIDs.Add(PartID.ToString(Globalization.CultureInfo.InvariantCulture))
                            Else
                                KentroIDs.Add("-1")
                            End If
                        Next
                        ' Appended after any expiry fragment, so both conditions follow the fixed
                        ' WHERE below.
                        ShowExpiredCodesWhere &= " AND `pcg`.`cboKentroID` in (" & String.Join(",", KentroIDs) & ")"
                        SQLString = "SELECT " & ActiveSQLString & ", pcg.`ID`, `pcg`.`ProductCode` as `Κωδικός Προϊόντος`, `avs`.`SubscriptionName` as `Συνδρομή`, `pcg`.`ExpireDate` as `Ημ. Λήξης`, `pcg`.`Suspended` as `Σε αναστολή`, `pcg`.`CreationDate` as `Ημ. Δημιουργίας`, `pcg`.`cboKentroID` as `ID Κέντρου`, `c`.`TitleDec` FROM `tblProductCodesGlobal` as `pcg` INNER JOIN `tblProductCodesSubscriptions` as `pcs` ON `pcg`.`ID` = `pcs`.`cboProductCodesGlobalID` INNER JOIN `tblAvailableSubscriptions` as `avs` ON `pcs`.`cboAvailableSubscriptionsID` = `avs`.`ID` LEFT JOIN `tblClients` as `c` ON `c`.`ID` = `pcg`.`cboKentroID` WHERE `pcg`.`ExpireDate` <> '2099-12-31' " & ShowExpiredCodesWhere & " ORDER BY `pcg`.`Suspended` ASC, `pcg`.`ExpireDate` ASC"
                    End If

                End If

            End If
        Else
            ' Reached only in Kentro mode when the text is still non-numeric after the title
            ' lookup.
            MsgBox("Δεν βρέθηκε κέντρο για το κείμενο : " & Me.IDKentrou.Text, MsgBoxStyle.Exclamation)
            Me.Cursor = Cursors.Default
            Exit Sub
        End If


        Try
            ' SQLParams is Nothing in every mode except ProductCodePart; a Nothing table means the
            ' helper failed and put its message in oError.
            Dim dt As DataTable = myServAthina.GetDataTable(SQLString, SQLParams, oError)
            If dt IsNot Nothing Then
                Me.GlobalProductCodes.DataSource = dt
                ' Disabling the new-row placeholder first also makes RowCount below count only
                ' data rows.
                Me.GlobalProductCodes.AllowUserToAddRows = False
                Me.GlobalProductCodes.AllowUserToDeleteRows = False
                Me.GlobalProductCodes.AllowUserToResizeColumns = True
                Me.GlobalProductCodes.AllowUserToResizeRows = True
                Me.GlobalProductCodes.AllowUserToOrderColumns = True
                Me.GlobalProductCodes.AutoResizeColumns()
                Me.GlobalProductCodes.AutoResizeRows()
                Me.GlobalProductCodes.SelectionMode = DataGridViewSelectionMode.FullRowSelect
                ' Example: a query returning 14 rows shows "Κωδικοί που εμφανίζονται : 14".
                ProductCodesViewed.Text = "Κωδικοί που εμφανίζονται : " & GlobalProductCodes.RowCount
            Else
                MsgBox("Σφάλμα κατά την φόρτωση των δεδομένων των κωδικών : " & oError, MsgBoxStyle.Exclamation)
            End If
        Catch ex As Exception
            ' Catches errors thrown while running the query or binding, for example a bad SQL
            ' string; the cursor is still reset below.
            MsgBox("LoadProductCodesToGrid : " & ex.Message, MsgBoxStyle.Exclamation)
        End Try

        Me.Cursor = Cursors.Default
    End Sub

    ''' <summary>
    ''' Lists the codes of the center in IDKentrou, or of all centers when it is empty.
    ''' </summary>
    Private Sub ViewKentroButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ViewKentroButton.Click
        LoadProductCodesToGrid(pcSelectionModes.Kentro)
    End Sub

    ''' <summary>
    ''' Holding Shift forces the restricted editor even when full editing is allowed; without Shift
    ''' the full editor wins when CodeEditVisible is set. Both flags come from row 0 of the user's
    ''' parameter table.
    ''' </summary>
    Private Sub EditProductCode_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles EditProductCode.Click

        Me.Cursor = Cursors.WaitCursor
        If CBool(myApp.UserLoggedIn.UserAppDS.Tables("tblGMUser_CM_Params")(0)("CodeEditVisible")) AndAlso Not My.Computer.Keyboard.ShiftKeyDown Then
            EditProductCodeBegin()
        ElseIf CBool(myApp.UserLoggedIn.UserAppDS.Tables("tblGMUser_CM_Params")(0)("CodeEditRestrictedVisible")) OrElse My.Computer.Keyboard.ShiftKeyDown Then
            EditProductCodeRestrictedBegin()
        End If
        Me.Cursor = Cursors.Default
    End Sub

    ''' <summary>
    ''' MenuForm is late-bound, so this call is resolved at run time against whatever object the
    ''' constructor received.
    ''' </summary>
    Private Sub GlobalProductCodesManager_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        MenuForm.Activate()
    End Sub

    ''' <summary>
    ''' With rows in the grid, the current row's center ID is passed so the new codes start on that
    ''' center; with an empty grid the creator opens with no center.
    ''' </summary>
    Private Sub CreateProductCodes_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CreateProductCodes.Click
        Dim pc As cTools.pcCreate
        If Me.GlobalProductCodes.RowCount > 0 Then 'Να είναι άδειος ο πίνακας από προϊόντα για να επιτραπεί η εισαγωγή στην βάση
            pc = New cTools.pcCreate(myApp.mySQLServerHost, myApp.mySQLUsers, myApp.mySQLUsersPasswords, Me.GlobalProductCodes.CurrentRow.Cells("ID Κέντρου").Value)
        Else
            pc = New cTools.pcCreate(myApp.mySQLServerHost, myApp.mySQLUsers, myApp.mySQLUsersPasswords)
        End If

        pc.Show()
    End Sub

    ''' <summary>
    ''' Deletes each selected code one by one through cManager after one confirmation, shows each
    ''' failure as it happens and a final success count; the grid is not reloaded, so deleted rows
    ''' stay visible until the next listing.
    ''' </summary>
    Private Sub DeleteProductCode_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DeleteProductCode.Click
        'Να σβήνει όλους του επιλεγμένους κωδικούς
        Dim opD As Integer = 0 'Όσα διαγράφηκαν
        If Me.GlobalProductCodes.RowCount > 0 Then
            If Me.GlobalProductCodes.SelectedRows.Count > 0 Then
                If MsgBox("Θέλετε σίγουρα να διαγραφούν " & Me.GlobalProductCodes.SelectedRows.Count & " κωδικοί που είναι τώρα επιλεγμένοι;", MsgBoxStyle.YesNo) = MsgBoxResult.Yes Then
                    Me.Cursor = Cursors.WaitCursor
                    Dim del_ID As Integer
                    For Each gp As DataGridViewRow In Me.GlobalProductCodes.SelectedRows
                        ' The ID column exists in every listing query, so this lookup works
                        ' whatever mode filled the grid.
                        del_ID = gp.Cells("ID").Value
                        If cManager.DeleteProductCode(del_ID) Then
                            opD += 1
                        Else
                            MsgBox(cManager.GetErrorMessage, MsgBoxStyle.Exclamation)
                        End If
                    Next
                    MsgBox("Διαγράφηκαν συνολικά " & opD & " κωδικοί.", MsgBoxStyle.Information)
                Else
                    MsgBox("Δεν έγιναν διαγραφές κωδικών.", MsgBoxStyle.Information)
                End If
            End If
        End If
        Me.Cursor = Cursors.Default
    End Sub

    ''' <summary>
    ''' Searches codes containing the text in ProductCodePart.
    ''' </summary>
    Private Sub FindProductCodes_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles FindProductCodes.Click
        LoadProductCodesToGrid(pcSelectionModes.ProductCodePart)
    End Sub

    ''' <summary>
    ''' Same choice as the edit button, but with no Shift override.
    ''' </summary>
    Private Sub GlobalProductCodes_CellDoubleClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles GlobalProductCodes.CellDoubleClick
        If CBool(myApp.UserLoggedIn.UserAppDS.Tables("tblGMUser_CM_Params")(0)("CodeEditVisible")) = True Then
            EditProductCodeBegin()
        Else
            If CBool(myApp.UserLoggedIn.UserAppDS.Tables("tblGMUser_CM_Params")(0)("CodeEditRestrictedVisible")) = True Then
                EditProductCodeRestrictedBegin()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Builds the access rules before anything else: CentersAccessSqlIn and the product query must
    ''' be settled before the combo is filled and before the initial listing for non-admins.
    ''' </summary>
    Private Sub GlobalProductCodesManager_Load(sender As Object, e As EventArgs) Handles MyBase.Load

        Me.Cursor = Cursors.WaitCursor
        'Το query για το ComboBox που θα περιέχει όλα τα διαθέσιμα προϊόντα
        Dim SQLAvProds As String
        ' AccessToAllCodes marks an admin, who sees every product; others start with products from
        ' their own product-access table.
        If CBool(myApp.UserLoggedIn.UserAppDS.Tables("tblGMUser_Params")(0)("AccessToAllCodes")) Then 'To AccessToAllCodes καθορίζει αν είναι απαγορευμένα τα υπόλοιπα προϊόντα από το group στο οποίο έχει δικαιώματα. Αν AccessToAllCodes = 1 τότε είναι admin.
            SQLAvProds = "SELECT `ID`, `ProductName` FROM `tblAvailableProducts` ORDER BY ProductName ASC"
        Else
            ' For non-admins this query is replaced below when their center list loads, so it
            ' stays in use only if that lookup fails.
            SQLAvProds = "SELECT `ID`, `ProductName` FROM `tblAvailableProducts` WHERE `ID` IN (SELECT `cboAvailableProductsID` FROM `garnero_applications`.`tblGMUser_ProductsAccess` WHERE `cboUsersID` = " & myApp.UserLoggedIn.UserAppRow("ID") & ") ORDER BY ProductName ASC"
        End If

        If Not myApp.UserLoggedIn.UserAppDS.Tables("tblGMUser_Params")(0)("AccessToAllCodes") Then
            'Δεν είναι admin. Να δω αν έχει πρόσβαση σε συγκεκριμένα μόνο κέντρα. Εδώ θα παιξει και η ομαδοποίηση μέσα στην οποία έχει πρόσβαση, αλλά εδώ δεν υποστηρίζεται ακόμα.
            ' Να βάλω στην συνθήκη SQL (WHERE in) τα κέντρα στα οποία έχει πρόσβαση.
            Dim SQLCentersAccessNotAdmin As String = "SELECT `cboCenterCode` FROM `garnero_applications`.`tblGMUser_CenterCodesSelect` WHERE `cboUsersID` = " & myApp.UserLoggedIn.UserAppRow("ID")
            Dim oErr As String = ""
            ' The center codes live on the applications server, hence myServApplications; a
            ' Nothing result means the query failed.
            Dim dtCentersAccessNotAdmin As DataTable = myServApplications.GetDataTable(SQLCentersAccessNotAdmin, Nothing, oErr)
            If dtCentersAccessNotAdmin IsNot Nothing Then
                ' Example: rows 12 and 45 give "(12,45," and trimming the trailing comma gives
                ' "(12,45)". With no rows the text becomes "(-1" and then "(-1)", which matches no
                ' center.
                CentersAccessSqlIn = "("
                For i As Integer = 0 To dtCentersAccessNotAdmin.Rows.Count - 1
                    CentersAccessSqlIn &= dtCentersAccessNotAdmin.Rows(i).Item("cboCenterCode") & ","
                Next
                If dtCentersAccessNotAdmin.Rows.Count = 0 Then CentersAccessSqlIn &= "-1"
                CentersAccessSqlIn = CentersAccessSqlIn.Trim(CChar(",")) & ")"
                'Έχω τώρα το "WHERE IN" κομμάτι και μέσα σ' αυτό περιλαμβάνονται όλα τα επιτρεπόμενα IDs κέντρων στα οποία έχει πρόσβαση ο χρήστης
                SQLAvProds = "SELECT `ID`, `ProductName` FROM `tblAvailableProducts` WHERE `ID` IN (SELECT `cboAvailableProductsID` FROM `tblProductCodesGlobal` WHERE `cboKentroID` IN " & CentersAccessSqlIn & " GROUP BY `cboAvailableProductsID`) ORDER BY ProductName ASC"
            Else
                ' On a failed lookup the IN-list matches no center, so restricted listings come
                ' back empty instead of unrestricted.
                CentersAccessSqlIn = "(-1)" 'Για να βγάλει κενό
            End If
        Else
            'Είναι Admin. Θα τραβήξει όλα τα k.χ. προϊόντα. Σε αυτή την περίπτωση το CentersAccessSqlIn αποτελεί κενή συμβολοσειρά.
            CentersAccessSqlIn = ""
        End If

        'Εισηγωγή των προϊόντων στο Combobox, όλων των διαθέσιμων που υποστηρίζει το Drive Controller
        gpcTools.PopulateComboBoxFromMYSQL(Me.AvailableProducts, myApp.mySQLServerHost, myApp.mySQLUsers, myApp.mySQLUsersPasswords, sTools.mySQLServer.mySQLServers.garnero_athina, SQLAvProds, "ProductName", "ID")

        'Αποφάσεις για το κουμπί, που θα εμφανίζει όλους του ΟΛΟΥΣ τους κωδικούς στο Mode
        Me.IDKentrou.Visible = CBool(myApp.UserLoggedIn.UserAppDS.Tables("tblGMUser_CM_Params")(0)("IDKentrouSelectVisible"))
        ' The center box, its label and its button are shown or hidden together.
        Me.ViewKentroButton.Visible = Me.IDKentrou.Visible
        Me.IDKentrou_Label.Visible = Me.IDKentrou.Visible

        'Αποφάσεις για το εμφάνισητου Κουμπιού που θα εμφανίζει τους κωδικούς που ανήκουν στο συγκεκριμένο προϊόν
        Me.AvailableProducts.Visible = CBool(myApp.UserLoggedIn.UserAppDS.Tables("tblGMUser_CM_Params")(0)("AvailableProductsVisible"))
        ' Product combo and its button follow the same flag.
        Me.ProductCodesOfProduct.Visible = Me.AvailableProducts.Visible
        Me.Label2.Visible = Me.AvailableProducts.Visible

        ' Αποφάσεις για το Κουμπί και την συμβολοσειρά αναζήτησης κωδικού που περιέχει
        Me.ProductCodePart.Visible = CBool(myApp.UserLoggedIn.UserAppDS.Tables("tblGMUser_CM_Params")(0)("ProductCodePartVisible"))
        Me.FindProductCodes.Visible = Me.ProductCodePart.Visible
        Me.Label2.Visible = Me.ProductCodePart.Visible

        'Αποφάσεις για το Κουμπί που θα εμφανίζει όλους του κωδικούς που λίγουν σύντομα
        Me.CodesToExpire.Visible = CBool(myApp.UserLoggedIn.UserAppDS.Tables("tblGMUser_CM_Params")(0)("CodesToExpireVisible"))

        'Αποφάσεις για το κουμπί που θα ενεργοποιήσει την επεξεργασία ενός κωδικού
        Me.EditProductCode.Visible = CBool(myApp.UserLoggedIn.UserAppDS.Tables("tblGMUser_CM_Params")(0)("CodeEditVisible") Or myApp.UserLoggedIn.UserAppDS.Tables("tblGMUser_CM_Params")(0)("CodeEditRestrictedVisible"))

        'Αποφάσεις για το κουμπί που θα ενεργοποίησει την μαζική επεξεργασία κωδικών
        Me.EditMassiveProductCodes.Visible = CBool(myApp.UserLoggedIn.UserAppDS.Tables("tblGMUser_CM_Params")(0)("MassCodesEditVisible"))

        'Αποφάσεις για το κουμπί που θα ενεργοποιήσει την δημιουργία νέων κωδικών
        Me.CreateProductCodes.Visible = CBool(myApp.UserLoggedIn.UserAppDS.Tables("tblGMUser_CM_Params")(0)("CreateCodesVisible"))

        'Αποφάσεις για το κουμπί που θα ενεργοποιήσει την απευθείας εμφάνιση των στατιστικών ενός επιλεγμενου κωδικού
        Me.ProductCodeStats.Visible = CBool(myApp.UserLoggedIn.UserAppDS.Tables("tblGMUser_CM_Params")(0)("CodesStatsVisible"))
        ' The statistics button and its label follow the same flag.
        Me.Label4.Visible = CBool(myApp.UserLoggedIn.UserAppDS.Tables("tblGMUser_CM_Params")(0)("CodesStatsVisible"))

        'Αποφάσεις για το κουμπί διαγραφής κωδικών
        Me.DeleteProductCode.Visible = CBool(myApp.UserLoggedIn.UserAppDS.Tables("tblGMUser_CM_Params")(0)("CodesDeleteVisible"))

        'Αποφάσεις για τον περιορισμό της προβολής των τελευταίων κωδικών που δημιουργήθηκαν
        Me.LastCodesCreated.Visible = CBool(myApp.UserLoggedIn.UserAppDS.Tables("tblGMUser_CM_Params")(0)("LastCodesCreatedVisible"))
        ' The days selector is only useful with the last-created button, so both follow one flag.
        Me.LastDaysInteval.Visible = CBool(myApp.UserLoggedIn.UserAppDS.Tables("tblGMUser_CM_Params")(0)("LastCodesCreatedVisible"))

        'Αποφάσεις για τον περιορισμό της προβολής με ανανέωση συνδρομητικών κωδικών που δημιουργήθηκαν
        Me.RenewSubscriptionCodes.Visible = CBool(myApp.UserLoggedIn.UserAppDS.Tables("tblGMUser_CM_Params")(0)("RenewSubscriptionCodesVisible"))

        'Αποφάσεις για την εμφάνιση του κουμπιού που εμφανίζει τους τρέχοντες και δεν τρέχοντες κωδικούς.
        Me.ProductCodeSessions.Visible = CBool(myApp.UserLoggedIn.UserAppDS.Tables("tblGMUser_CM_Params")(0)("ProductCodeSessionsVisible"))

        'Αποφάσεις για την εμφάνιση του κουμπιού Show All Subscriptions Codes
        Me.ShowAllSubscriptionCodes.Visible = CBool(myApp.UserLoggedIn.UserAppDS.Tables("tblGMUser_CM_Params")(0)("ShowAllSubscriptionCodesVisible"))


        'Αποφάσεις για την εμφάνιση ενός πίνακα με το εκπαιδευτικό ιστορικό πολλαπλών επιλέγμενων κωδικών
        Me.CodeSessionReport.Visible = CBool(myApp.UserLoggedIn.UserAppDS.Tables("tblGMUser_CM_Params")(0)("CodeSessionReportVisible"))

        'Αποφάσεις για το κουμπί που αποσυνδέει έναν κωδικό από το συγκεκριμένο gpc προϊόν και εκδίδει έναν νέο με ομόλοη το gpc
        Me.CodesDisconnect.Visible = CBool(myApp.UserLoggedIn.UserAppDS.Tables("tblGMUser_CM_Params")(0)("CodesDisconnectVisible"))

        ' Non-admins get their subscription codes as soon as the form opens; admins start with an
        ' empty grid.
        If Not myApp.UserLoggedIn.UserAppDS.Tables("tblGMUser_Params")(0)("AccessToAllCodes") Then
            LoadProductCodesToGrid(pcSelectionModes.SubscriptionCodes)
        End If

        ' Tooltips are attached whether or not the control is visible.
        CreateAndConnectToolTip("Κωδικοί που λήγουν σύντομα", "Εμφανίζει όλους τους συνδρομητικούς κωδικούς που πρόκειται να λήξουν σε 30 μέρες από τώρα αλλά και αυτούς που έληξαν τις προηγούμενες 30 μέρες. " & vbNewLine & "Μπορείτε από εδώ να εντοπίσετε εύκολα τους κωδικούς που θέλετε ν' ανανεώσετε.", Me.CodesToExpire)
        CreateAndConnectToolTip("Κωδικοί συγκεκριμένου προϊόντος.", "Εμφανίζει όλους τους κωδικούς που υποστηρίζουν το προϊόν που επιλέχθηκε στην λίστα δίπλα.", Me.ProductCodesOfProduct)
        CreateAndConnectToolTip("Εύρεση κωδικού", "Εμφανίζει όλους τους κωδικούς που περιέχουν ως τμήμα τους το κείμενο που δίνεται δίπλα. " & vbNewLine & "Αν πατήσετε αυτό το κουμπί χωρίς να γράψετε τίποτα τότε θα δείτε όλους τους κωδικούς σας.", Me.FindProductCodes)
        CreateAndConnectToolTip("Επεξεργασία", "Επεξεργασία του επιλεγμένου κωδικού προϊόντος.", Me.EditProductCode)
        CreateAndConnectToolTip("Τελευταίοι κωδικοί", "Εμφανίζει τους κωδικούς που δημιουργήθηκαν μέσα στις τελευταίες ημέρες που ορίζονται δίπλα." & vbNewLine & "Χρήσιμο ώστε να βρείτε γρήγορα του κωδικούς που αγοράσετε πρόσφατα.", Me.LastCodesCreated)
        CreateAndConnectToolTip("Ανανέωση κωδικών", "Ξεκινάει την διαδικασία ανανέωσης των συνδρομητικών κωδικών που έχετε επιλέξει." & vbNewLine & "Ανανεώστε τους κωδικούς σας πριν λήξουν.", Me.RenewSubscriptionCodes)

        ' Admin and non-admin users get different tooltip text for the same button, matching the
        ' different branches of SubscriptionCodes mode.
        If Not myApp.UserLoggedIn.UserAppDS.Tables("tblGMUser_Params")(0)("AccessToAllCodes") Then
            'Ορατό μόνο σε αντιπροσώπους.
            CreateAndConnectToolTip("Συνδρομητικοί κωδικοί", "Εμφανίζει όλους τους συνδρομητικούς κωδικούς του κέντρου σας.", Me.ShowAllSubscriptionCodes)
        Else
            'Ορατό σε admins που βλέπουν τα πάντα
            CreateAndConnectToolTip("Συνδρομητικοί κωδικοί", "Εμφανίζει όλους τους συνδρομητικούς κωδικούς. Μπορώ να βάλω ένα ή το πολύ δύο ID κέντρων χωρισμένα με κόμματα για να πάρω για συγκεκριμένα κέντρα.", Me.ShowAllSubscriptionCodes)
        End If

        CreateAndConnectToolTip("Sessions κωδικών", "Δείτε όλα τα sessions που έχουν τρέξει από αυτόν τον κωδικό με όλο το εκπαιδευτικό ιστορικό τους.", Me.CodeSessionReport)
        CreateAndConnectToolTip("Αποσύνδεση κωδικών", "Αποσυνδέστε έναν κωδικό προϊόντος ώστε να σταματήσει να λειτουργεί εκεί που είναι ανοιχτός αυτή τη στιγμή." & vbNewLine & "Ο κωδικός δεν αφαιρείται από τον υπολογιστή που είναι εγκατεστημένος απλώς αποσυνδέεται το τρέχον session εφόσον υπάρχει τέτοιο ενεργό.", Me.CodesDisconnect)
        Me.Cursor = Cursors.Default

    End Sub

    ''' <summary>
    ''' Lists codes of the product chosen in AvailableProducts.
    ''' </summary>
    Private Sub ProductCodesOfProduct_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ProductCodesOfProduct.Click
        LoadProductCodesToGrid(pcSelectionModes.ProductCodesOfProduct)
    End Sub

    ''' <summary>
    ''' Opens the statistics form non-modally with this form as its argument, and only when at least
    ''' one row is selected.
    ''' </summary>
    Private Sub ProductCodeStats_Click(sender As Object, e As EventArgs) Handles ProductCodeStats.Click
        If GlobalProductCodes.SelectedRows.Count > 0 Then
            Dim myF As New GlobalProductCodesStatistics(Me)
            myF.Show()
        End If
    End Sub

    ''' <summary>
    ''' Hands the selected codes to the mass editor as a Hashtable whose keys are the ID cells and
    ''' whose values are the code cells, the DataGridViewCell objects themselves rather than their
    ''' values; distinct cells give distinct keys.
    ''' </summary>
    Private Sub EditMassiveProductCodes_Click(sender As Object, e As EventArgs) Handles EditMassiveProductCodes.Click
        If GlobalProductCodes.SelectedRows.Count > 0 Then
            Dim myF As New pcEditMassive(Me)
            Dim ht As Hashtable = New Hashtable
            For lCounter As Integer = 0 To Me.GlobalProductCodes.SelectedRows.Count - 1
                ht.Add(GlobalProductCodes.SelectedRows(lCounter).Cells("ID"), GlobalProductCodes.SelectedRows(lCounter).Cells("Κωδικός προϊόντος"))
            Next
            myF.Codes = ht
            myF.Show()
        Else
            MsgBox("Πρέπει να επιλέξετε τουλάχιστον 1 κωδικό", MsgBoxStyle.Information)
        End If
    End Sub

    ''' <summary>
    ''' Lists school codes near their expiry date.
    ''' </summary>
    Private Sub CodesToExpire_Click(sender As Object, e As EventArgs) Handles CodesToExpire.Click
        LoadProductCodesToGrid(pcSelectionModes.SchoolProductCodesAboutToExpire)
    End Sub

    ''' <summary>
    ''' Resizing is skipped until the constructor has finished setting up the resizer.
    ''' </summary>
    Private Sub GlobalProductCodesManager_Resize(sender As Object, e As System.EventArgs) Handles Me.Resize
        'Πρέπει να ρυθμίσω Controls αλλά μόνο αν έχουν φορτώσει
        'Επίσης οι καρτέλες των φακέλων να λειτουργούν σωστά.
        If ResizerInit Then
            myResizer.ResizeCurrentForm()
        End If
    End Sub

    ''' <summary>
    ''' Right-click shows the copy menu only when rows are selected. The screen mouse position is
    ''' converted to form coordinates. Example: Width 816 and ClientSize.Width 800 give borders 8;
    ''' Height 639 and ClientSize.Height 600 give a title bar of 639 - 600 - 16 = 23.
    ''' </summary>
    Private Sub GlobalProductCodes_CellMouseClick(sender As Object, e As DataGridViewCellMouseEventArgs) Handles GlobalProductCodes.CellMouseClick
        If Me.GlobalProductCodes.SelectedRows.Count >= 1 AndAlso e.Button = Windows.Forms.MouseButtons.Right Then
            Dim borders As Integer = CInt(((Me.Width - Me.ClientSize.Width) / 2))
            Dim titleBar As Integer = Me.Height - Me.ClientSize.Height - 2 * borders
            CodesContextMenu.Show(Me, New Point(MousePosition.X - Me.Left - borders, MousePosition.Y - Me.Top - titleBar))
        End If
    End Sub

    ''' <summary>
    ''' Copies the selected codes as plain text, one per line, walking SelectedRows from its last
    ''' index to its first; the code column exists in every listing.
    ''' </summary>
    Private Sub CodesCopy_Click(sender As Object, e As EventArgs) Handles CodesCopy.Click
        If Me.GlobalProductCodes.SelectedRows.Count >= 1 Then
            'OK Είναι global
            Dim strCodes As String = ""
            For i = Me.GlobalProductCodes.SelectedRows.Count - 1 To 0 Step -1
                Console.WriteLine(Me.GlobalProductCodes.SelectedRows(i).Cells("Κωδικός προϊόντος").Value)
                strCodes &= Me.GlobalProductCodes.SelectedRows(i).Cells("Κωδικός προϊόντος").Value & vbNewLine
            Next
            ' The clipboard is cleared first so no data in other formats is left alongside the
            ' text.
            Clipboard.Clear()

            Clipboard.SetData(DataFormats.Text, strCodes)
        End If
    End Sub

    ''' <summary>
    ''' Each line is code, tab, expiry date, which pastes into two spreadsheet columns.
    ''' </summary>
    Private Sub CodesAndExpireDatesCopy_Click(sender As Object, e As EventArgs) Handles CodesAndExpireDatesCopy.Click
        If Me.GlobalProductCodes.SelectedRows.Count >= 1 Then
            'OK Είναι global
            Dim strCodes As String = ""
            For i = Me.GlobalProductCodes.SelectedRows.Count - 1 To 0 Step -1
                Console.WriteLine(Me.GlobalProductCodes.SelectedRows(i).Cells("Κωδικός προϊόντος").Value)
                strCodes &= Me.GlobalProductCodes.SelectedRows(i).Cells("Κωδικός προϊόντος").Value & vbTab & Me.GlobalProductCodes.SelectedRows(i).Cells("Ημ. Λήξης").Value & vbNewLine
            Next
            Clipboard.Clear()

            Clipboard.SetData(DataFormats.Text, strCodes)
        End If
    End Sub

    ''' <summary>
    ''' Code, expiry date and product per line; the product column exists only in the product-based
    ''' listings, not in the subscription ones.
    ''' </summary>
    Private Sub CodesExpireDatesAndProductCopy_Click(sender As Object, e As EventArgs) Handles CodesExpireDatesAndProductCopy.Click
        If Me.GlobalProductCodes.SelectedRows.Count >= 1 Then
            'OK Είναι global
            Dim strCodes As String = ""
            For i = Me.GlobalProductCodes.SelectedRows.Count - 1 To 0 Step -1
                Console.WriteLine(Me.GlobalProductCodes.SelectedRows(i).Cells("Κωδικός προϊόντος").Value)
                strCodes &= Me.GlobalProductCodes.SelectedRows(i).Cells("Κωδικός προϊόντος").Value & vbTab & Me.GlobalProductCodes.SelectedRows(i).Cells("Ημ. Λήξης").Value & vbTab & GlobalProductCodes.SelectedRows(i).Cells("Προϊόν").Value & vbNewLine
            Next
            Clipboard.Clear()
            Clipboard.SetData(DataFormats.Text, strCodes)
        End If
    End Sub

    ''' <summary>
    ''' Code and product per line, with the same requirement for the product column.
    ''' </summary>
    Private Sub CodesAndProductCopy_Click(sender As Object, e As EventArgs) Handles CodesAndProductCopy.Click
        If Me.GlobalProductCodes.SelectedRows.Count >= 1 Then
            'OK Είναι global
            Dim strCodes As String = ""
            For i = Me.GlobalProductCodes.SelectedRows.Count - 1 To 0 Step -1
                Console.WriteLine(Me.GlobalProductCodes.SelectedRows(i).Cells("Κωδικός προϊόντος").Value)
                strCodes &= Me.GlobalProductCodes.SelectedRows(i).Cells("Κωδικός προϊόντος").Value & vbTab & GlobalProductCodes.SelectedRows(i).Cells("Προϊόν").Value & vbNewLine
            Next
            Clipboard.Clear()
            Clipboard.SetData(DataFormats.Text, strCodes)
        End If
    End Sub

    ''' <summary>
    ''' Lists codes created within the number of days set in LastDaysInteval.
    ''' </summary>
    Private Sub LastCodesCreated_Click(sender As Object, e As EventArgs) Handles LastCodesCreated.Click
        'Να βάλω μια φόρμα για να δώσει τις μέρες.
        LoadProductCodesToGrid(pcSelectionModes.LastProductCodesCreated)
    End Sub

    ''' <summary>
    ''' Renews only when every selected code qualifies: the query returns the selected codes that
    ''' have a subscription, are not on the fixed literal expiry date, have expired, have HoursLimit
    ''' -1 or have used up their hours, and have no active non-cancelled order. The row count must
    ''' equal the selection count.
    ''' </summary>
    Private Sub RenewSubscriptionCodes_Click(sender As Object, e As EventArgs) Handles RenewSubscriptionCodes.Click

        If Me.GlobalProductCodes.SelectedRows.Count > 0 Then
            Try
                Me.Cursor = Cursors.WaitCursor
                ' Array sized to the selection; the same IDs feed both the SQL IN-list and the
                ' order form.
                Dim ids(Me.GlobalProductCodes.SelectedRows.Count - 1) As Integer
                Dim codesIDs As String = ""
                For i As Integer = 0 To Me.GlobalProductCodes.SelectedRows.Count - 1
                    ids(i) = CInt(Me.GlobalProductCodes.SelectedRows(i).Cells("ID").Value)
                    codesIDs &= ids(i) & ","
                Next i
                ' Example: IDs 5, 9 and 14 give "5,9,14," and then "5,9,14".
                codesIDs = codesIDs.TrimEnd(CChar(","))

                'Οι επιλέγμενοι ΟΚ, να ρωτήσω τώρα για το αν είναι συνδρομητικοί
                'Να είναι αποκλειστικά συνδρομητικοί.
                'Αυτοί που δεν είναι (εκτός από φοιτητικους - γιαυτό και η φτηνή συνδρομη αντικατέστησε τους φοιτητικούς) θα μιλήσω αργότερα για την ανανέωσή τους.
                'Δεν είναι και αποκλειστικά συνδρομητικοί. O NEO! Let's dance έχει ένα συνδρομητικό κομμάτι και ένα που είναι καταστήματος.
                'Οι καταστηματικοί δεν ανανεώνονται και με αυτό το ΣΒ σε κάθε περίπτωση.
                'Εδώ να ελέγξω άμα είναι καταστηματικό συνδρομηρτικό που θέλει να ανανεωθεί και να πω ότι δεν γίνεται.
                'Αν έχει περάσει η ημερομηνία ληξης τους τους επιτρέπω να ανανεωθούν
                'Ομως έχουν όριο ωρών μόλις λήξουν οπότε από εδώ δεν θα ισχυήσουν ως επόμενο βήμα πρέπει να αποφασίσουν ένα όριο ώρας στο οποίο θα τοποθετηθούν

                Dim oError As String = ""
                ' TotalTimeUsed is in seconds, so dividing by 3600 gives hours. Example: 36000
                ' seconds is 10 hours, and with HoursLimit 10 the code counts as used up. The
                ' subquery rejects a code with any order whose status is above 1 and which is not
                ' cancelled.
                Dim SQLEndi = "SELECT pcg.`ID`, pcg.`ExpireDate`, `TotalTimeUsed` FROM `garnero_athina`.`tblProductCodesGlobal` as pcg INNER JOIN `garnero_athina`.`tblAvailableProducts` as av ON av.`ID` = pcg.`cboAvailableProductsID` LEFT JOIN `garnero_athina`.`tblProductCodesStatistics` as pcst ON pcst.`cboProductCodesGlobalID` = pcg.`ID` LEFT JOIN `garnero_athina`.`tblProductCodesSubscriptions` as pcs ON pcs.`cboProductCodesGlobalID` = pcg.`ID` WHERE (pcg.`ID` IN (" & codesIDs & ")) AND (pcs.`cboAvailableSubscriptionsID` IS NOT NULL) AND (`ExpireDate` <> '2099-12-31') AND ((`ExpireDate` < now()) OR (pcg.`HoursLimit` = -1) OR (`TotalTimeUsed` IS NOT NULL AND (pcg.`HoursLimit` <> -1 AND pcg.`HoursLimit` <= (`TotalTimeUsed`/3600)))) AND ((SELECT COUNT(ord.`ID`) FROM `garnero_sales`.`tblOrders` as `ord` INNER JOIN `garnero_sales`.`tblOrdersSubscriptionCodes` as osc ON ord.`ID` = osc.`cboOrdersID` WHERE `ord`.`OrderStatus` > 1 AND `osc`.`cboProductCodesGlobalID`=pcg.`ID` AND `ord`.`OrderCancelled`=0)=0)"
                Dim dtExpiredAndCanRenew As DataTable = Me.myServAthina.GetDataTable(SQLEndi, Nothing, oError)
                Me.Cursor = Cursors.Default
                If dtExpiredAndCanRenew IsNot Nothing Then
                    'Εδώ είμαι βέβαιος ότι οι κωδικοί είναι ΟΛΟΙ όσοι έχουν επιλεγεί, συνδρομητικοί και δεν έχουν κεκλεισμένα σχετικά σε εξέλιξη μέσα και έχουν λήξει.

                    If dtExpiredAndCanRenew.Rows.Count = ids.Count Then
                        ' The order form is modal, so OrderPlacedOk is read only after it closes.
                        Dim frm As New OrdTools.SubscriptionCodesOrderForm(myApp.mySQLServerHost, myApp.mySQLUsers, myApp.mySQLUsersPasswords, Me.cboClientID, OrdTools.SubscriptionCodesOrderForm.SubscriptionCodesOrderType.RenewCodes, ids)
                        frm.ShowDialog()
                        If frm.OrderPlacedOk Then
                            ' Late-bound call on the menu form, resolved at run time.
                            MenuForm.RefreshSubscriptionCodesOrders()
                        End If
                    Else
                        MsgBox("Ένας ή περισσότεροι από τους κωδικούς που επιλέξατε δεν μπορούν ν' ανανεωθούν είτε γιατί δεν έχουν λήξει ακόμα, είτε γιατί δεν είναι συνδρομητικοί κωδικοί, είτε γιατί έχετε ήδη ξεκινήσει την διαδικασία ανανέωσης κάποιων. Επιλέξτε μόνο συνδρομητικούς κωδικούς που έχουν λήξει και δεν έχετε ήδη καταχωρήσει παραγγελία ανανέωσης ώστε να μπορέσετε να κάνετε ανανέωση." & oError, MsgBoxStyle.Exclamation)

                    End If

                Else
                    ' Reached when the helper returns Nothing; oError carries its message.
                    MsgBox("Σφάλμα κατά την εύρεση των κωδικών. Δοκιμάστε ξανά > " & oError, MsgBoxStyle.Exclamation)
                End If

            Catch ex As Exception
                Me.Cursor = Cursors.Default
                MsgBox("RenewSubscriptionCodes_Click : " & ex.Message, MsgBoxStyle.Exclamation)
            End Try
        Else
            MsgBox("Πρέπει να επιλέξετε τουλάχιστον έναν κωδικό.", MsgBoxStyle.Information)
        End If

    End Sub

    ''' <summary>
    ''' Opens one query window with every session of all selected codes, newest session ID first.
    ''' </summary>
    Private Sub ProductCodeSessions_Click(sender As Object, e As EventArgs) Handles ProductCodeSessions.Click
        If Me.GlobalProductCodes.SelectedRows.Count > 0 Then 'Πρέπει να ανήκει στο κέντρο που έχει επιλεγεί και όλοι ανήκει στο ίδιο γιατί έτσι δουλεύουν οι group select
            'Να φορτώσει όλα τα sessions
            Dim ids As String = ""
            ' sr is untyped here, so Cells is resolved at run time on each selected row.
            For Each sr In Me.GlobalProductCodes.SelectedRows
                ids &= sr.Cells("ID").Value & ","
            Next sr
            ' Example: IDs 5 and 9 give "5,9," and then "5,9" for the IN clause.
            ids = ids.TrimEnd(CChar(","))

            Dim myF As New dbOnlineControls.QueryPresenterForm(Me.myServAthina, "Sessions αυτού του κωδικού",
"SELECT pcs.`SuccessfullExit`, pcs.`SessionStart`, pcs.`SessionEnd`, pcs.`TotalSeconds`, pc.`PCName`, pcs.`PlatformVersion`, pcs.`WindowsVersion`, pcs.`OfficeVersion`, pcs.`IEVersion`, pcs.`ScreenResolution`, pcs.`LessonVideosViewsCount`, pcs.`LessonVideosPlaySeconds`, pcs.`LessonQuestionsMarked`, pcs.`LessonQuestionsAnswerVideosViewsCount`, pcs.`LessonQuestionsAnswerVideosPlaySeconds`, pcs.`LessonQuestionsSeconds`, pcs.`ExamQuestionsMarked`, pcs.`ExamQuestionsAnswerVideosViewsCount`, pcs.`ExamTestsSeconds`, pcs.`ExamTestsQuestionsAnswerVideosPlaySeconds`, pcs.`KBDownloadedInSession`, pcg.`cboKentroID`, `pcg`.`ID` " &
"FROM `tblProductCodesSessions` as pcs LEFT JOIN `tblPCsRecorded` as pc ON pcs.`cboPCsRecordedID` = pc.`ID` LEFT JOIN `tblProductCodesGlobal` as `pcg` ON `pcg`.`ID` = `pcs`.`cboProductCodesGlobalID` WHERE pcs.`cboProductCodesGlobalID` in (" & ids & ") " &
"ORDER BY pcs.`ID` DESC", True, True, True)
            myF.Show()
        End If

    End Sub

    ''' <summary>
    ''' The help page address comes from the application's help table, not from this form.
    ''' </summary>
    Private Sub HowToFindMyCodesLinkLabel_LinkClicked(sender As Object, e As LinkLabelLinkClickedEventArgs) Handles HowToFindMyCodesLinkLabel.LinkClicked
        GMAppObjs.GMApplication.OpenGartaNixPageInMembersArea(myApp.AppDS.Tables("tblGMApp_HelpParams")(0)("HowToFindMyCodesUrl"))
    End Sub

    Private Sub ShowAllSubscriptionCodes_Click(sender As Object, e As EventArgs) Handles ShowAllSubscriptionCodes.Click
        LoadProductCodesToGrid(pcSelectionModes.SubscriptionCodes)
    End Sub

    ''' <summary>
    ''' Opens one session viewer per selected code, each non-modal; the two display flags come from
    ''' row 0 of the user's session-manager parameter table.
    ''' </summary>
    Private Sub CodeSessionReport_Click(sender As Object, e As EventArgs) Handles CodeSessionReport.Click
        Me.Cursor = Cursors.WaitCursor

        If Me.GlobalProductCodes.SelectedRows.Count > 0 Then
            For i As Integer = 0 To Me.GlobalProductCodes.SelectedRows.Count - 1
                Dim codeToCheck As Integer = Me.GlobalProductCodes.SelectedRows(i).Cells("ID").Value
                'Φορτώνουμε στο snc το εκπαιδευτικό ιστορικό
                Dim SessionLoader As New sessionTools.SessionViewerFrm(myServAthina, sessionTools.SessionViewerFrm.PivotIDTypes.ProductCodeGlobal, codeToCheck, myApp.UserLoggedIn.UserAppDS.Tables("tblGMUser_SM_Params")(0)("SessionReportShowSearchTools"), myApp.UserLoggedIn.UserAppDS.Tables("tblGMUser_SM_Params")(0)("SessionReportShowExtraSessionInfo"), False, myApp.mylesson_ldbName)
                SessionLoader.Show()
            Next i
        End If

        Me.Cursor = Cursors.Default
    End Sub

    ''' <summary>
    ''' For each selected code, finds its most recent session (highest ID) and, if neither exit flag
    ''' is set, marks it as exited so the running platform stops. Codes with no session, or whose
    ''' latest session is already closed, are not counted as successes, so the summary then reports
    ''' a partial result.
    ''' </summary>
    Private Sub CodesDisconnect_Click(sender As Object, e As EventArgs) Handles CodesDisconnect.Click
        'Εδώ να κάνω μόνο τους επιλεγμένους
        'Να προϋποθέτω ότι είναι όλοι global και δεν είναι για μηχανήματα
        'Δεν θα τους ζητάω το συμφωνηκό. Θα πρέπει να το λέω όμως πριν ξεκινήσει
        'Την μαζική ενημέρωση των αντίστοιχων σε gpcID την θα την κάνω με πλήθος gpcIDs
        Try
            If Me.GlobalProductCodes.SelectedRows.Count > 0 Then
                If MsgBox("Θέλετε σίγουρα να προχωρήσετε στην αποσύνδεση. Αν ο κωδικός είναι ενεργός η πλατφόρμα θα σταματήσει άμεσα.", MsgBoxStyle.YesNo) = MsgBoxResult.Yes Then
                    'Στο for πρέπει να βρίσκω το παρόν και τελευταίο session
                    'Να το φορτώνω και να το ανανεώνω
                    'Αντίστοιχα στα άλλα μαζικά ---Είναι ήδη αποσυνδεδεμένος και έχει εκδοθεί νέος
                    Dim Success As Integer = 0 'To πλήθος που πέτυχαν
                    Dim gPCID As Integer 'Το ID
                    Dim SQLString As String
                    Dim oErr As String
                    Me.Cursor = Cursors.WaitCursor
                    For i = 0 To Me.GlobalProductCodes.SelectedRows.Count - 1
                        gPCID = Me.GlobalProductCodes.SelectedRows.Item(i).Cells("ID").Value
                        ' ORDER BY ID DESC LIMIT 1 picks only the latest session; earlier open
                        ' sessions are left unchanged.
                        SQLString = "SELECT * FROM `garnero_athina`.`tblProductCodesSessions` WHERE `cboProductCodesGlobalID` = @CodeID ORDER BY ID DESC LIMIT 1"
                        oErr = ""

                        ' Parameterised by code ID; a non-empty oErr skips this code with its own
                        ' message and moves on.
                        Dim dt = Me.myServAthina.GetDataTable(SQLString, Me.myServAthina.GetParamArrayList("@CodeID", gPCID), oErr)
                        If oErr = "" Then
                            'Πρέπει να δω αν είναι ενεργό.
                            If dt.Rows.Count = 1 AndAlso (Not dt.Rows(0)("SuccessfullExit") And Not dt.Rows(0)("ErrorExitConfirmed")) Then
                                'Ειναι ενεργοιποιημένος και πρέπει να σταματήσει.
                                SQLString = "UPDATE `garnero_athina`.`tblProductCodesSessions` SET `SuccessfullExit` = 1 WHERE `ID` = " & dt.Rows(0)("ID")
                                oErr = ""
                                ' oErr is reset before the update so only this statement's error
                                ' decides whether the code counts as disconnected.
                                Me.myServAthina.ExecuteSqlCommand(SQLString, Nothing, oErr, False, Nothing, Nothing, -1, False, False)
                                If oErr = "" Then
                                    Success = Success + 1
                                Else
                                    MsgBox("CodesDisconnect_Click : Σφάλμα κατά την προσπάθεια αποσύνδεσης του κωδικού με ID = " & gPCID & ". Η αποσύνδεση δεν έγινε. " & oErr, MsgBoxStyle.Exclamation)
                                End If
                            End If
                        Else
                            MsgBox("CodesDisconnect_Click : Σφάλμα την εύρεση του τρέχοντος session του κωδικού με ID = " & gPCID & ". Η αποσύνδεση δεν έγινε. " & oErr, MsgBoxStyle.Exclamation)
                        End If
                    Next i
                    Me.Cursor = Cursors.Default
                    ' Example: 3 selected and 3 disconnected shows the "all" message, 0 shows
                    ' "none", and 2 shows "2 of 3".
                    If Success = Me.GlobalProductCodes.SelectedRows.Count Then
                        If Success = 1 Then
                            MsgBox("Η αποσύνδεση του κωδικού έγινε με επιτυχία.", MsgBoxStyle.Information)
                        Else
                            MsgBox("Η αποσύνδεση όλων των κωδικών έγινε με επιτυχία.", MsgBoxStyle.Information)
                        End If
                    ElseIf Success = 0 Then
                        If Me.GlobalProductCodes.SelectedRows.Count = 1 Then
                            MsgBox("Ο κωδικός δεν αποσυνδέθηκε", MsgBoxStyle.Exclamation)
                        Else
                            MsgBox("Κανένας από τους επιλεγμένους κωδικούς δεν αποσυνδέθηκε.", MsgBoxStyle.Exclamation)
                        End If


                    Else
                        MsgBox("Αποσυνδέθηκαν " & Success & " από τους " & Me.GlobalProductCodes.SelectedRows.Count & " κωδικούς.", MsgBoxStyle.Exclamation)

                    End If
                End If
            End If

        Catch ex As Exception
            ' Any exception stops the loop; codes already updated stay disconnected, and no
            ' summary is shown.
            Me.Cursor = Cursors.Default
            MsgBox("CodesDisconnect_Click : " & ex.Message, MsgBoxStyle.Exclamation)
        End Try
        Me.Cursor = Cursors.Default
    End Sub
End Class
