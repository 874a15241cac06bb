' Lets a client order new subscription codes or renew existing ones, pricing the order live and
' placing it in one database transaction. The constructor builds six queries and starts
' DSDataLoader, which fills AllData in the background. The loader events bind the subscription
' list, read the client's payment options and, in renew mode, examine each code's previous order
' to decide which renewal mode may be offered. Choices made in the controls flow through
' SetCurSubscriptionControls into CalcCurSubscriptionNetCost and CalcTotalOrderCost, which set the
' price text and whether OrderPlacement is enabled; pricing runs only after Shown has set
' FormFullyLoaded. OrderPlacement_Click places one order per code, executes each when ExecuteLevel
' asks for it, deducts credit once when credit pays, and commits only if every step succeeded.
Option Explicit On

Imports GMAppObjs
Imports sTools
Imports MySql.Data.MySqlClient
Imports SUTools
Imports sys = System
Imports System.Math
Imports cTools
Public Class SubscriptionCodesOrderForm
    Inherits frmTools.BaseResizerForm

    ''' <summary>
    ''' Classifies the codes being renewed by comparing each ExpireDate with Now. The result is kept
    ''' in the Integer field CodesToRenewExpireStatus and read by
    ''' IsCurRenewAllWithSameSubscriptionValid.
    ''' </summary>
    Private Enum AllCodesExpireStatus
        AllExpired
        AllNOTExpired
        Mixed
    End Enum

    ''' <summary>
    ''' The numeric values 1 and 2 matter because FormOrderType is passed as is to
    ''' OrdersTools.PlaceOrderSubscriptionCode.
    ''' </summary>
    Public Enum SubscriptionCodesOrderType
        NewCodes = 1
        RenewCodes = 2
    End Enum

    ''' <summary>
    ''' Set to True only after TransactionEnd succeeds in OrderPlacement_Click. It also stops the
    ''' Finally block from rolling back a transaction that has already been committed, and it can be
    ''' read by the caller after the form closes.
    ''' </summary>
    Public OrderPlacedOk As Boolean

    ''' <summary>
    ''' Filled by DSDataLoader with tables named as in sqlStringDTNames. In renew mode
    ''' tblProductCodesGlobal also gets a computed curSubscriptionNetCost column that the query does
    ''' not return.
    ''' </summary>
    Private AllData As DataSet
    Private cboClientID As Integer

    ''' <summary>
    ''' Set only when the loader reports that all tables are loaded. SetCurSubscriptionControls and
    ''' OrderPlacement_Click do nothing until it is True, so list events raised during binding are
    ''' ignored.
    ''' </summary>
    Private SubscriptionsLoaded As Boolean
    Private curSubscriptionProductsLoaded As Boolean

    Private curSubscriptionProducts As DataTable

    ''' <summary>
    ''' Unit prices of the selected subscription. A value of -1 means that pricing mode is not used,
    ''' and CalcCurSubscriptionNetCost takes the first one that is not -1.
    ''' </summary>
    Private CostPerCode As Double
    Private CostPerDay As Double
    Private CostPerHour As Double
    Private CostPerDayPerHour As Double

    ''' <summary>
    ''' Order total after optional FPA and rounding to 2 decimals. It is also the amount deducted
    ''' from credit, and a value of 0 makes the orders NoCostOrder.
    ''' </summary>
    Private curOrderTotalCost As Single
    Private curSubscriptionNetCost As Single
    ''' <summary>
    ''' FPA percentage from the client's payment options, or -1 when the client has no single
    ''' payment-options row.
    ''' </summary>
    Private curClientFPA As Integer
    Private curClientWantsInvoice As Boolean

    ''' <summary>
    ''' When False, typed keys are swallowed in the matching spin box, so the value changes only by
    ''' its Increment steps.
    ''' </summary>
    Private FreeDurationSet As Boolean
    Private FreeHoursSet As Boolean

    ''' <summary>
    ''' 0 follows the client's own invoice preference, 1 forces an invoice and 2 suppresses it.
    ''' CalcTotalOrderCost applies this rule.
    ''' </summary>
    Private InvoiceOverride As Integer
    Private curOrderNeedsInvoice As Boolean

    ''' <summary>
    ''' Apart from CanClientPlaceOrder being cleared in CalcTotalOrderCost's failure branches, this
    ''' form never assigns these four. They are passed to
    ''' OrdersTools.GetWhatToDoAfterOrderPlacementText and then read to enable, execute and pay the
    ''' order.
    ''' </summary>
    Private CanClientPlaceOrder As Boolean
    Private ExecuteLevel As OrdersTools.OrderExecuteLevels
    Private ValidUntilDT As Date?
    Private IsClientCreditUsedToPay As Boolean

    ''' <summary>
    ''' Order matters: OrderPlacement_Click walks this array by index, and its Count multiplies the
    ''' unit cost in renew-all mode.
    ''' </summary>
    Private CodesIDsToRenew() As Integer
    Private FormOrderType As SubscriptionCodesOrderType
    ''' <summary>
    ''' Stays False until Shown. While it is False, CalcTotalOrderCost returns -1 and disables
    ''' ordering, so nothing is priced before the form is on screen.
    ''' </summary>
    Private FormFullyLoaded As Boolean = False

    ''' <summary>
    ''' Holds the common ExpireDate when every code being renewed shares one, and Nothing otherwise.
    ''' The Checked flag makes the comparison run only once.
    ''' </summary>
    Private AllCodesSameExpireDate As Date?
    Private AllCodesSameExpireDateChecked As Boolean

    ''' <summary>
    ''' Sum of each code's previous-subscription cost, each rounded to 2 decimals. It is the pre-FPA
    ''' total when SameSubscriptionRenewRadioButton is checked.
    ''' </summary>
    Private CurOrderTotalCostSameSubscriptions As Double

    ''' <summary>
    ''' Holds an AllCodesExpireStatus value.
    ''' </summary>
    Private CodesToRenewExpireStatus As Integer
    ''' <summary>
    ''' False as soon as any code's previous subscription differs from the first code's, or is
    ''' missing.
    ''' </summary>
    Private CodesToRenewSubscriptionCurrentStatusIsSame As Boolean
    ''' <summary>
    ''' False when any code lacks a previous subscription ID, cost or ExpireDate.
    ''' </summary>
    Private AllCodesToRenewHavePreviousOrder As Boolean
    ''' <summary>
    ''' These two describe only the non-expired codes: whether they all share one previous
    ''' subscription, and that subscription's ID, or -1 when they do not.
    ''' </summary>
    Private CodesToRenewNonExpiredSubscriptionCurrentStatusIsSame As Boolean
    Private CodesToRenewNonExpiredSameSubscriptionID As Integer

    ''' <summary>
    ''' False when any code's previous subscription is missing, or is hidden while ShowAllProducts
    ''' is off.
    ''' </summary>
    Private AllCodesToRenewPreviousSubscriptionStillVisible As Boolean

    ''' <summary>
    ''' Keeps OrderPlacement disabled in CalcTotalOrderCost even when the client could otherwise
    ''' order.
    ''' </summary>
    Private OrderPlacementDeactivatedDueToRenewProblem As Boolean

    ''' <summary>
    ''' Fetched once in the constructor. It is the base for the expiry label and is passed to the
    ''' order-placement text helper.
    ''' </summary>
    Private onlineDTToUse As Date
    ''' <summary>
    ''' Read from the registry. When True, hidden subscriptions are loaded and no longer count
    ''' against renewing with the previous subscription.
    ''' </summary>
    Private ShowAllProducts As Boolean

    Private WithEvents DSDataLoader As mySQLDataLoader

    Public mySQLServerHost As String
    Public mySQLUsers As String
    Public mySQLUsersPasswords As String
    ''' <summary>
    ''' Runs once the loader has filled every table, and changes controls only through the
    ''' ThreadSafeControls wrappers. In renew mode it computes a cost per code, builds the report
    ''' text, derives the flags for shared subscription, expiry and visibility, and then enables,
    ''' forces or blocks the two renewal modes.
    ''' </summary>
    Private Sub DSDataLoader_AllDataLoaded() Handles DSDataLoader.AllDataLoaded
        ' Must be set before the selection below, because SetCurSubscriptionControls ignores
        ' selection changes until this is True.
        SubscriptionsLoaded = True
        If Me.FormOrderType = SubscriptionCodesOrderType.NewCodes Then
            myResizer.ThreadSafeControls.SetEnabled(CodesToBuy, True)
        End If
        myResizer.ThreadSafeControls.SetEnabled(SubscriptionsList, True)
        ' Selecting index 0 raises SelectedIndexChanged, which fills the duration, hours, cost and
        ' product controls from the first subscription.
        myResizer.ThreadSafeControls.SetSelectedIndex(SubscriptionsList, 0)
        If FormOrderType = SubscriptionCodesOrderType.RenewCodes Then
            If AllData.Tables("tblProductCodesGlobal").Rows.Count > 0 Then
                ' Gives each code row a place for the cost of its previous subscription;
                ' OrderPlacement_Click later passes this value per code.
                AllData.Tables("tblProductCodesGlobal").Columns.Add("curSubscriptionNetCost", GetType(Decimal))
                Dim NotExpiredCodesCount As Integer = 0
                Dim ExpiredCodesCount As Integer = 0
                ' -1 means no non-expired code with a subscription has been seen yet; the first
                ' one sets the reference ID.
                Dim NotExpiredSameSubscriptionID As Integer = -1
                CodesToRenewSubscriptionCurrentStatusIsSame = True
                CurOrderTotalCostSameSubscriptions = 0
                AllCodesToRenewHavePreviousOrder = True
                CodesToRenewNonExpiredSubscriptionCurrentStatusIsSame = True
                AllCodesToRenewPreviousSubscriptionStillVisible = True

                Dim SameRenewReportString As String = "Οι κωδικοί θα ανανεωθούν όπως φαίνεται παρακάτω" & vbNewLine &
                               "-----------------------------------" & vbNewLine
                For Each CodeListRow As DataRow In AllData.Tables("tblProductCodesGlobal").Rows
                    'Προσδιορίζει το curSubscriptionNetCost και το προσθέτει στην τελική τιμή
                    If Not IsDBNull(CodeListRow("cboAvailableSubscriptionsID")) AndAlso Not IsDBNull(CodeListRow("CostPerCode")) Then
                        ' Rounded before it is summed, so the total equals the sum of the per-code
                        ' values used when ordering. Example: CostPerCode -1, CostPerDay 0.5 and
                        ' Duration 30 give 15.00.
                        CodeListRow("curSubscriptionNetCost") = Math.Round(CalcCurSubscriptionNetCost(CodeListRow("CostPerCode"), CodeListRow("CostPerDay"), CodeListRow("CostPerHour"), CodeListRow("CostPerDayPerHour"), CodeListRow("Duration"), CodeListRow("HoursLimit")), 2)
                        CurOrderTotalCostSameSubscriptions += CodeListRow("curSubscriptionNetCost")
                        'Update order report
                        SameRenewReportString &= CodeListRow("ProductCode") & " | " & CodeListRow("SubscriptionName") & " (" & CodeListRow("Duration")
                        ' An HoursLimit of -1 means no hours limit: the report shows "(30)" rather
                        ' than "(30|20)".
                        If CodeListRow("HoursLimit") = -1 Then
                            SameRenewReportString &= ")"
                        Else
                            SameRenewReportString &= "|" & CodeListRow("HoursLimit") & ")"
                        End If
                        SameRenewReportString &= " | " & CodeListRow("ProductName")
                    Else
                        SameRenewReportString &= CodeListRow("ProductCode") & " -- χωρίς πληροφορίες προηγούμενης παραγγελίας"
                        ' A code with no subscription ID or cost contributes 0 to the
                        ' same-subscription total.
                        AllCodesToRenewHavePreviousOrder = False
                        CodeListRow("curSubscriptionNetCost") = 0
                    End If
                    'Collect Subscription IsVisible Info
                    If Not IsDBNull(CodeListRow("IsVisible")) Then
                        ' With ShowAllProducts on, a hidden subscription is still present in the
                        ' Subscriptions table, so it does not block renewal.
                        If (Not Me.ShowAllProducts) And CodeListRow("IsVisible") = False Then
                            AllCodesToRenewPreviousSubscriptionStillVisible = False
                        End If
                    Else
                        AllCodesToRenewPreviousSubscriptionStillVisible = False
                    End If
                    'Επαλήθευση για τον έλεγχο αν η συνδρομή που σχετίζεται με τον εκάστοτε κωδικό που αναανεώνεται, είναι ίδια με αυτή που σχετίζεται με τον πρώτο κωδικό που άνανεώνεται.
                    If Not IsDBNull(CodeListRow("cboAvailableSubscriptionsID")) AndAlso Not IsDBNull(AllData.Tables("tblProductCodesGlobal").Rows(0)("cboAvailableSubscriptionsID")) Then
                        If CodeListRow("cboAvailableSubscriptionsID") <> AllData.Tables("tblProductCodesGlobal").Rows(0)("cboAvailableSubscriptionsID") Then
                            CodesToRenewSubscriptionCurrentStatusIsSame = False
                        End If
                    Else
                        CodesToRenewSubscriptionCurrentStatusIsSame = False
                        AllCodesToRenewHavePreviousOrder = False
                    End If
                    'Check Codes Expire
                    If Not IsDBNull(CodeListRow("ExpireDate")) Then
                        ' Compared with local Now, not with onlineDTToUse.
                        If CodeListRow("ExpireDate") <= Now Then
                            ExpiredCodesCount += 1
                        Else
                            NotExpiredCodesCount += 1
                            ' The first non-expired code fixes the reference subscription. Each
                            ' later non-expired code must match it, and a null ID on any
                            ' non-expired code clears the flag.
                            If NotExpiredSameSubscriptionID = -1 Then
                                If Not IsDBNull(CodeListRow("cboAvailableSubscriptionsID")) Then
                                    NotExpiredSameSubscriptionID = CodeListRow("cboAvailableSubscriptionsID")
                                Else
                                    CodesToRenewNonExpiredSubscriptionCurrentStatusIsSame = False
                                End If
                            Else
                                If Not IsDBNull(CodeListRow("cboAvailableSubscriptionsID")) Then
                                    If NotExpiredSameSubscriptionID <> CodeListRow("cboAvailableSubscriptionsID") Then
                                        CodesToRenewNonExpiredSubscriptionCurrentStatusIsSame = False
                                    End If
                                Else
                                    CodesToRenewNonExpiredSubscriptionCurrentStatusIsSame = False
                                End If
                            End If
                        End If
                    Else
                        ' A code with no ExpireDate counts as neither expired nor non-expired, so
                        ' codes with only null dates end up as AllExpired below.
                        AllCodesToRenewHavePreviousOrder = False
                    End If
                    SameRenewReportString &= vbNewLine
                Next
                'Print order report
                myResizer.ThreadSafeControls.SetText(Me.SameSubscriptionRenewReportTextBox, SameRenewReportString)
                If CodesToRenewNonExpiredSubscriptionCurrentStatusIsSame Then
                    Me.CodesToRenewNonExpiredSameSubscriptionID = NotExpiredSameSubscriptionID
                Else
                    Me.CodesToRenewNonExpiredSameSubscriptionID = -1
                End If
                'Set the status of the codes to renew
                If NotExpiredCodesCount = 0 Then
                    CodesToRenewExpireStatus = AllCodesExpireStatus.AllExpired
                Else
                    If ExpiredCodesCount = 0 Then
                        CodesToRenewExpireStatus = AllCodesExpireStatus.AllNOTExpired
                    Else
                        CodesToRenewExpireStatus = AllCodesExpireStatus.Mixed
                    End If
                End If
                Me.OrderPlacementDeactivatedDueToRenewProblem = False
                ' When a code lacks a previous order, only renewing all codes with one chosen
                ' subscription can work. When every code has one, a visible previous subscription
                ' lets the same-subscription mode stay available.
                If Not Me.AllCodesToRenewHavePreviousOrder Then
                    'Εάν υπάρχει έστω και ένας κωδικός για τον οποίο δεν έχει βρεθεί προηγούμενη παραγγελία (ίσως επειδή αυτός ο κωδικός προέρχεται από την κλήση μιας συνάρτησης μετάταξης ενός κωδικού σε μια ή περισσότερες συνδρομές),τότε μόνο η επιλογή του νέου τύπου ανανέωσης με την συγκεκριμένη συνδρομή  είναι εφικτή, κι εάν η συνδρομή είναι ακόμα διαθέσιμη (είναι ορατή), διαφορετικά λανθασμένα δεν θα μπορούσε να κληθεί η συνάρτηση για να εμφανίσει αυτή τη συνδρομή στα διαθέσιμα προϊόντα προς αγορά.
                    If IsCurRenewAllWithSameSubscriptionValid() Then
                        ForceRenewAllWithSubscriptionSelected()
                    Else
                        MsgBox("Οι κωδικοί που επιλέξατε δεν μπορούν να ανανεωθούν όλοι μαζί. Δοκιμάστε να επιλέξετε λιγότερους και να κάνετε την ανανέωση σε τμήματα. #1", MsgBoxStyle.Exclamation)
                        myResizer.ThreadSafeControls.SetVisible(SameSubscriptionRenewRadioButton, False)
                        myResizer.ThreadSafeControls.SetVisible(RenewAllWithSubscriptionSelectedRadioButton, False)
                        ' Both modes are hidden and ordering is locked; the flag keeps
                        ' CalcTotalOrderCost from enabling OrderPlacement again.
                        myResizer.ThreadSafeControls.SetEnabled(OrderPlacement, False)
                        Me.OrderPlacementDeactivatedDueToRenewProblem = True
                    End If
                Else
                    'Εάν υπάρχει η ίδια συνδρομή που είχαν στο παρελθόν, μόνο τότε κάποια άλλη επιλoγή ανανέωσης θα έχει νόημα να είναι εφικτή.
                    If AllCodesToRenewPreviousSubscriptionStillVisible Then
                        If Not IsCurRenewAllWithSameSubscriptionValid() Then
                            ForceSameSubscriptionRenew()
                        End If
                    Else
                        If IsCurRenewAllWithSameSubscriptionValid() Then
                            ForceRenewAllWithSubscriptionSelected()
                        Else
                            MsgBox("Οι κωδικοί που επιλέξατε δεν μπορούν να ανανεωθούν όλοι μαζί. Δοκιμάστε να επιλέξετε λιγότερους και να κάνετε την ανανέωση σε τμήματα. #2", MsgBoxStyle.Exclamation)
                            myResizer.ThreadSafeControls.SetVisible(SameSubscriptionRenewRadioButton, False)
                            myResizer.ThreadSafeControls.SetVisible(RenewAllWithSubscriptionSelectedRadioButton, False)
                            myResizer.ThreadSafeControls.SetEnabled(OrderPlacement, False)
                            Me.OrderPlacementDeactivatedDueToRenewProblem = True
                        End If
                    End If
                End If


            End If
            If Not Me.AllCodesSameExpireDateChecked Then
                'Ελέγχει αν όλοι οι κωδικοί που ανανεώνονται έχουν την ίδια ημερομηνία λήξης. Αν είναι, τότε αποθηκεύει την εν λόγω ημερομηνία σε μεταβλητή.
                If AllData.Tables("tblProductCodesGlobal").Rows.Count > 1 Then
                    Dim RefDT As String = AllData.Tables("tblProductCodesGlobal")(0)("ExpireDate").ToString
                    Dim IsSameRefDT As Boolean = True
                    For Each CodeToRenew As DataRow In AllData.Tables("tblProductCodesGlobal").Rows
                        If CodeToRenew("ExpireDate").ToString <> RefDT Then
                            IsSameRefDT = False
                            Exit For
                        End If
                    Next
                    If IsSameRefDT Then
                        Me.AllCodesSameExpireDate = AllData.Tables("tblProductCodesGlobal").Rows(0)("ExpireDate")
                    Else
                        Me.AllCodesSameExpireDate = Nothing
                    End If
                Else
                    ' A single code simply uses its own ExpireDate; no rows leave the date as
                    ' Nothing.
                    If AllData.Tables("tblProductCodesGlobal").Rows.Count = 1 Then
                        Me.AllCodesSameExpireDate = AllData.Tables("tblProductCodesGlobal").Rows(0)("ExpireDate")
                    Else
                        Me.AllCodesSameExpireDate = Nothing
                    End If
                End If
                Me.AllCodesSameExpireDateChecked = True
            End If
            'Επικαιροποίηση της τιμής της συνδρομής μετά την προσθήκη του (ενδεχομένων) τιμών των προϊόντων ανανέωσης
            If Me.SameSubscriptionRenewRadioButton.Checked Then
                ' The per-code costs computed above now exist, so the same-subscription total can
                ' be shown.
                CalcTotalOrderCost()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Locks the user into renewing every code with the subscription chosen in SubscriptionsList:
    ''' both radio buttons are disabled, and checking the renew-all button raises its CheckedChanged
    ''' handler.
    ''' </summary>
    Private Sub ForceRenewAllWithSubscriptionSelected()
        myResizer.ThreadSafeControls.SetEnabled(SameSubscriptionRenewRadioButton, False)
        myResizer.ThreadSafeControls.SetEnabled(RenewAllWithSubscriptionSelectedRadioButton, False)
        myResizer.ThreadSafeControls.SetChecked(RenewAllWithSubscriptionSelectedRadioButton, True)
        myResizer.ThreadSafeControls.SetVisible(SubscriptionsListLabel, True)
        myResizer.ThreadSafeControls.SetVisible(SubscriptionsList, True)
        myResizer.ThreadSafeControls.SetVisible(SameSubscriptionRenewReportTextBox, False)
    End Sub

    ''' <summary>
    ''' Locks the user into renewing each code with its previous subscription: the subscription and
    ''' product pickers are hidden and only the report text is shown.
    ''' </summary>
    Private Sub ForceSameSubscriptionRenew()
        myResizer.ThreadSafeControls.SetEnabled(SameSubscriptionRenewRadioButton, False)
        myResizer.ThreadSafeControls.SetEnabled(RenewAllWithSubscriptionSelectedRadioButton, False)
        myResizer.ThreadSafeControls.SetChecked(SameSubscriptionRenewRadioButton, True)
        myResizer.ThreadSafeControls.SetVisible(SubscriptionsListLabel, False)
        myResizer.ThreadSafeControls.SetVisible(SubscriptionsList, False)
        myResizer.ThreadSafeControls.SetVisible(curSubscriptionProductsListLabel, False)
        myResizer.ThreadSafeControls.SetVisible(curSubscriptionProductsList, False)
        myResizer.ThreadSafeControls.SetVisible(SameSubscriptionRenewReportTextBox, True)
    End Sub

    ''' <summary>
    ''' Raised once per table as it arrives, so the list can be bound before the whole load
    ''' finishes.
    ''' </summary>
    Private Sub DSDataLoader_DataTableLoaded(DataTableName As String) Handles DSDataLoader.DataTableLoaded
        If DataTableName = "Subscriptions" Then
            myResizer.ThreadSafeControls.SetDataSource(SubscriptionsList, AllData.Tables("Subscriptions"))
            myResizer.ThreadSafeControls.SetDisplayMember(SubscriptionsList, "SubscriptionProductName")
            myResizer.ThreadSafeControls.SetValueMember(SubscriptionsList, "ID")
            ' No item is preselected; AllDataLoaded later picks index 0 once SubscriptionsLoaded
            ' is True.
            myResizer.ThreadSafeControls.SetSelectedIndex(SubscriptionsList, -1)
        ElseIf DataTableName = "tblClientsPaymentsOptions" Then
            ' Exactly one payment-options row is required; with zero or several, FPA becomes -1
            ' and the client is told ordering is not possible.
            If AllData.Tables("tblClientsPaymentsOptions").Rows.Count = 1 Then
                Me.curClientFPA = AllData.Tables("tblClientsPaymentsOptions").Rows(0)("FPA")
                ' The stored column is NoInvoiceClient, so it is inverted into a wants-invoice
                ' flag.
                Me.curClientWantsInvoice = Not AllData.Tables("tblClientsPaymentsOptions").Rows(0)("NoInvoiceClient")
                myResizer.ThreadSafeControls.SetText(ClientCreditSumLabel, "Πιστωτικό υπόλοιπο : " & AllData.Tables("tblClientsPaymentsOptions").Rows(0)("CreditSum") & "€")
            Else
                Me.curClientFPA = -1
                Me.curClientWantsInvoice = False
                myResizer.ThreadSafeControls.SetText(WhatToDoLabel, "Δεν μπορείτε να προχωρήσετε σε αγορές γιατί δεν έχει οριστεί πιστωτική πολιτική ακόμα για το φροντιστήριό σας. Παρακαλούμε επικοινωνήστε μαζί μας.")
            End If
        End If
    End Sub

    ''' <summary>
    ''' Stops the background load thread so it does not keep filling AllData or touching controls
    ''' after the form closes.
    ''' </summary>
    Private Sub PrepaidStudentPacketOrderForm_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        Me.Cursor = Cursors.WaitCursor
        If Not DSDataLoader Is Nothing Then
            DSDataLoader.StopDataLoadThread()
        End If
        Me.Cursor = Cursors.Default
    End Sub

    ''' <summary>
    ''' A negative cboClientID skips all loading, leaving AllData and DSDataLoader as Nothing and
    ''' the lists empty.
    ''' </summary>
    Sub New(mySQLServerHost As String, mySQLUsers As String, mySQLUsersPasswords As String, cboClientID As Integer, FormOrderType As SubscriptionCodesOrderType, CodesIDsToRenew() As Integer)
        MyBase.New(50, False, False)
        InitializeComponent()
        Me.myResizer.SetBackgroundImage(Me.myResizer.CreateBlankBackground(System.Drawing.Brushes.LightSalmon))
        Me.myResizer.LoadControls()

        Me.cboClientID = cboClientID
        Me.SubscriptionsLoaded = False
        Me.curSubscriptionProductsLoaded = False
        Me.OrderPlacedOk = False
        Me.mySQLServerHost = mySQLServerHost
        Me.mySQLUsers = mySQLUsers
        Me.mySQLUsersPasswords = mySQLUsersPasswords
        Me.AllCodesSameExpireDateChecked = False
        Me.AllCodesSameExpireDate = Nothing
        Cursor = Cursors.WaitCursor
        Dim myDT As New sTools.onlineDateTime
        ' Fetched once and reused for every expiry calculation, so the label does not drift with
        ' the local clock.
        Me.onlineDTToUse = myDT.GetOnlineDateTime(True, True, 2, False)
        If Me.cboClientID >= 0 Then
            Me.AllData = New DataSet
            Me.FormOrderType = FormOrderType
            Me.CodesIDsToRenew = CodesIDsToRenew
            If Me.FormOrderType = SubscriptionCodesOrderType.RenewCodes Then
                'Αν είμαστε σε ανανέωση κωδικών, δεν χρειάζονται τα παρακάτω controls
                Me.CodesCountLabel.Visible = False
                Me.CodesToBuy.Visible = False
                Me.SubscriptionsListLabel.Visible = False
                Me.SubscriptionsList.Visible = False
                Me.curSubscriptionProductsListLabel.Visible = False
                Me.curSubscriptionProductsList.Visible = False
                Me.SameSubscriptionRenewRadioButton.Visible = True
                Me.RenewAllWithSubscriptionSelectedRadioButton.Visible = True
            ElseIf Me.FormOrderType = SubscriptionCodesOrderType.NewCodes Then
                'Αν είμαστε σε αγορά νέων κωδικών, πρέπει να έχει επιλεγεί εξ ορισμού η αγορά με την επιλεγμένη συνδρομή
                Me.RenewAllWithSubscriptionSelectedRadioButton.Checked = True
                Me.SameSubscriptionRenewReportTextBox.Visible = False
            End If
            ' The registry value defaults to the text "false", which CBool turns into False when
            ' the value is missing.
            Me.ShowAllProducts = CBool(My.Computer.Registry.GetValue("HKEY_CURRENT_USER\Software\GartaNix\3", "ShowAllProducts", "false"))
            Dim sqlStringMainSQLStr As String
            If Me.ShowAllProducts Then
                sqlStringMainSQLStr = "SELECT * FROM `garnero_sales`.`tblSubscriptionCodesProducts` as scp INNER JOIN `garnero_sales`.`tblSubscriptionCodesProductsCostInfoNonPrepaid` as scpci ON scp.`ID` = scpci.`cboSubscriptionCodesProductsID` ORDER BY `ViewOrder`"
            Else
                'Να μην εμφανίζονται οι υποκρυμμένες συνδρομές
                sqlStringMainSQLStr = "SELECT * FROM `garnero_sales`.`tblSubscriptionCodesProducts` as scp INNER JOIN `garnero_sales`.`tblSubscriptionCodesProductsCostInfoNonPrepaid` as scpci ON scp.`ID` = scpci.`cboSubscriptionCodesProductsID` WHERE scp.`IsVisible` <> 0 ORDER BY `ViewOrder`"
            End If
            Dim sqlStringTblProductCodesGlobal As String
            If FormOrderType = SubscriptionCodesOrderType.RenewCodes Then
                'Το sqlStringTblProductCodesGlobal δημιουργείται μόνο αν η φόρμα, προορίζεται για την παραλαβή στοιχείων που αφορούν την παραγγελία ανανέωσης κωδικών.
                Dim CodesToRenewList As String = ""
                ' Builds the IN list, so IDs {12, 15, 40} become "12,15,40" once the trailing
                ' comma is trimmed.
                For i As Integer = 0 To CodesIDsToRenew.Count - 1
                    CodesToRenewList &= CodesIDsToRenew(i) & ","
                Next
                CodesToRenewList = CodesToRenewList.TrimEnd(","c)
                'Το παρακάτω query πρέπει να προσαρμόζει κάθε κωδικό ανανέωσης στο διαθέσιμο προϊόν της προς πώληση συνδρομής ανανέωσης.
                sqlStringTblProductCodesGlobal = "SELECT * FROM (SELECT `pcg`.`ID` as pcID, `pcg`.`ExpireDate`, `pcg`.`cboAvailableProductsID` as currentAvailableProductID, `osc`.`cboAvailableSubscriptionsID`, `osc`.`Duration`, `osc`.`HoursLimit`, `osc`.`ExpireDateBeforeOrder`, `scp`.`AllowRenewBeforeEnd`, `scp`.`IsVisible`, `scpc`.`CostPerCode`, `scpc`.`CostPerDay`, `scpc`.`CostPerHour`, `scpc`.`CostPerDayPerHour`, `osc`.`cboOrdersID`, `osc`.`OrderType`, `osc`.`cboAvailableProductsID` as onsaleAvailableProductsID, `pcg`.`cboKentroID`, `pcg`.`ProductCode`, `avs`.`SubscriptionName`, `ap`.`ProductName` FROM `garnero_athina`.`tblProductCodesGlobal` as `pcg` LEFT JOIN `garnero_sales`.`tblOrdersSubscriptionCodes` as `osc` ON `pcg`.`ID` = `osc`.`cboProductCodesGlobalID` LEFT JOIN `garnero_sales`.`tblSubscriptionCodesProducts` as `scp` ON `scp`.`cboAvailableSubscriptionsID` = `osc`.`cboAvailableSubscriptionsID` LEFT JOIN `garnero_sales`.`tblOrders` as `ord` ON `ord`.`ID` = `osc`.`cboOrdersID` LEFT JOIN `garnero_sales`.`tblSubscriptionCodesProductsCostInfoNonPrepaid` as `scpc` ON `scp`.`ID` = `scpc`.`cboSubscriptionCodesProductsID` LEFT JOIN `garnero_athina`.`tblAvailableSubscriptions` as `avs` ON `avs`.`ID` = `osc`.`cboAvailableSubscriptionsID` LEFT JOIN `garnero_athina`.`tblAvailableProducts` as `ap` ON `ap`.`ID` = `pcg`.`cboAvailableProductsID` WHERE `pcg`.`ID` in (" & CodesToRenewList & ") AND (`ord`.`OrderCancelled` = 0 OR `ord`.`OrderCancelled` IS NULL) ORDER BY `osc`.`cboOrdersID` Desc) as CodesSalesData GROUP BY `pcID`"
            Else
                'Αν η φόρμα, προορίζεται για την παραλαβή στοιχείων που αφορούν την παραγγελία αγοράς νέων κωδικών, τότε εξ ορισμού δεν χρειάζεται τυχόν ανανέωση κωδικών και επομένως ούτε το sqlStringTblProductCodesGlobal
                sqlStringTblProductCodesGlobal = "SELECT * FROM `garnero_athina`.`tblProductCodesGlobal` WHERE 1=0"
            End If

            ' Each query's position must match its name in sqlStringDTNames. The order-type row
            ' with ID 5 supplies the CanBeActivatedBeforeConfirm and CanBePaidWithCredit flags
            ' used in both pricing and placement.
            Dim sqlString() As String = {sqlStringMainSQLStr,
                                     "SELECT `asp`.*, `ap`.`ProductName` FROM `garnero_athina`.`tblAvailableSubscriptionsProducts` as `asp` INNER JOIN `tblAvailableProducts` as `ap` ON `asp`.`cboAvailableProductsID` = `ap`. `ID`",
                                     "SELECT * FROM `garnero_athina`.`tblAvailableProducts`",
                                     "SELECT * FROM `garnero_sales`.`tblClientsPaymentsOptions` WHERE `cboClientID` = " & Me.cboClientID,
                                     "SELECT * FROM `garnero_sales`.`tblOrdersTypes` WHERE ID = " & 5,
                                     sqlStringTblProductCodesGlobal}
            Dim sqlStringDTNames() As String = {"Subscriptions",
                                            "tblAvailableSubscriptionsProducts",
                                            "tblAvailableProducts",
                                            "tblClientsPaymentsOptions",
                                            "tblOrdersTypes",
                                            "tblProductCodesGlobal"}
            ' The first argument string is the same one passed to mySQLServer in
            ' OrderPlacement_Click.
            Me.DSDataLoader = New mySQLDataLoader("00105105400100104<5<:04Z4<51049", Me.AllData, sqlString, sqlStringDTNames, mySQLServer.mySQLServers.gmdb, Me.mySQLServerHost, Me.mySQLUsers, Me.mySQLUsersPasswords, "", False, -1, 30, False)
            'Μην ελέγχετε για το locked record, γιατί απλώς κάνουμε επιλογή.
            DSDataLoader.StartDataLoadASync()
        End If
        Cursor = Cursors.Default
    End Sub

    Private Sub SubscriptionsList_SelectedIndexChanged(sender As Object, e As EventArgs) Handles SubscriptionsList.SelectedIndexChanged
        'Επαναφορά των πεδίων
        SetCurSubscriptionControls(False)
    End Sub

    ''' <summary>
    ''' Waits up to 30 for the payment-options and order-types tables and requires exactly one
    ''' payment row. It then looks up the selected subscription, configures the duration and hours
    ''' spin boxes, reads the unit costs and InvoiceOverride, prices the order and binds the
    ''' subscription's products. Any exception is shown in a message box instead of propagating.
    ''' </summary>
    Private Sub SetCurSubscriptionControls(Optional PreserveSpecificValues As Boolean = False)
        'Αυτή η συνάρτηση καθορίζει την ορατότητα όλων των πεδίων και των προϊόντων που έχουν σχετιστεί μαζί τους. Η επαναφορά τους στην προεπιλεγμένη τιμή ανάλογα με τη συνδρομή που έχει επιλεγεί (local) γίνεται εξ' ορισμού. Αν το PreserveSpecificValues είναι True τότε αυτή η επαναφορά δεν θα γίνουν. (Την καλούμε όταν έχει επιλεγεί άλλη συνδρομή σε σύγκριση με αυτήν στην οποία οριστήκαν τα προηγούμενα πεδία ή όταν έχει τροποποιηθεί μια επιλογή. Η τιμή PreserveSpecificValues=True παίρνει μία τιμή όταν ένας χρήστης έχει τροποποιήσει το προϊόν που προστίθεται στην παραγγελία και ζητά να ενημερώσει τα πεδία του με τα προϊόντα που ανήκουν στην συνδρομή που επέλεξε).
        Dim i As Integer = 0
        Try
            If SubscriptionsLoaded Then
                curSubscriptionProductsLoaded = False
                'Για τη σωστή λειτουργία της συνάρτησης, απαραίτητη είναι η ύπαρξη πιστωτικής πολιτικής ώστε να υπάρχει η τιμή στο Me.curClientFPA.
                If DSDataLoader.WaitForDataTableToLoad("tblClientsPaymentsOptions", 30) AndAlso DSDataLoader.WaitForDataTableToLoad("tblOrdersTypes", 30) AndAlso AllData.Tables("tblClientsPaymentsOptions").Rows.Count = 1 Then
                    'Ενημέρωση των controls με τα στοιχεία της συνδρομής.
                    Dim CurSubscriptionRow() As DataRow
                    CurSubscriptionRow = AllData.Tables("Subscriptions").Select("ID = " & SubscriptionsList.SelectedValue)
                    If CurSubscriptionRow.Count = 1 Then
                        ' The duration box is hidden when its step is 0 and free entry is off, so
                        ' the value stays fixed at MinDuration. It is also hidden in
                        ' renew-with-same-subscription mode, where each code keeps its previous
                        ' duration.
                        DurationDays.Visible = Not (CurSubscriptionRow(0)("DurationStep") = 0 AndAlso Not CurSubscriptionRow(0)("FreeDurationSet")) AndAlso Not (Me.FormOrderType = SubscriptionCodesOrderType.RenewCodes AndAlso Me.SameSubscriptionRenewRadioButton.Checked)
                        Me.DurationDaysLabel.Visible = Me.DurationDays.Visible
                        Me.ExpireDateLabel.Visible = Me.DurationDays.Visible
                        ' With differing expiry dates in renew mode, no single expiry date can be
                        ' shown.
                        If Me.FormOrderType = SubscriptionCodesOrderType.RenewCodes AndAlso Not Me.AllCodesSameExpireDate.HasValue Then
                            Me.ExpireDateLabel.Visible = False
                        End If
                        ' NumericUpDown raises Value to a new Minimum if it was below it, so even
                        ' a preserved value is clamped to the new subscription's minimum.
                        DurationDays.Minimum = CurSubscriptionRow(0)("MinDuration")
                        ' Setting Value can raise DurationDays_ValueChanged while the cost fields
                        ' still hold the previous subscription's prices; the explicit
                        ' recomputation after the costs are read corrects the total.
                        If PreserveSpecificValues = False Then DurationDays.Value = CurSubscriptionRow(0)("MinDuration")
                        DurationDays.Increment = CurSubscriptionRow(0)("DurationStep")
                        Me.FreeDurationSet = CurSubscriptionRow(0)("FreeDurationSet")

                        HoursLimit.Visible = Not (CurSubscriptionRow(0)("HoursStep") = 0 AndAlso Not CurSubscriptionRow(0)("FreeHoursSet")) AndAlso Not (Me.FormOrderType = SubscriptionCodesOrderType.RenewCodes AndAlso Me.SameSubscriptionRenewRadioButton.Checked)
                        HoursLimitLabel.Visible = HoursLimit.Visible
                        HoursLimit.Minimum = CurSubscriptionRow(0)("MinHours")
                        If PreserveSpecificValues = False Then HoursLimit.Value = CurSubscriptionRow(0)("MinHours")
                        HoursLimit.Increment = CurSubscriptionRow(0)("HoursStep")
                        Me.FreeHoursSet = CurSubscriptionRow(0)("FreeHoursSet")

                        Me.CostPerCode = sTools.gDBTools.GetFieldValueIfNotDBNull(CurSubscriptionRow(0), "CostPerCode", True)
                        Me.CostPerDay = sTools.gDBTools.GetFieldValueIfNotDBNull(CurSubscriptionRow(0), "CostPerDay", True)
                        Me.CostPerHour = sTools.gDBTools.GetFieldValueIfNotDBNull(CurSubscriptionRow(0), "CostPerHour", True)
                        Me.CostPerDayPerHour = sTools.gDBTools.GetFieldValueIfNotDBNull(CurSubscriptionRow(0), "CostPerDayPerHour", True)

                        Me.InvoiceOverride = sTools.gDBTools.GetFieldValueIfNotDBNull(CurSubscriptionRow(0), "InvoiceOverride", True)

                        ' Priced from the current spin-box values, which are the minimums unless
                        ' PreserveSpecificValues kept the user's entries.
                        Me.curSubscriptionNetCost = CalcCurSubscriptionNetCost(Me.CostPerCode, Me.CostPerDay, Me.CostPerHour, Me.CostPerDayPerHour, DurationDays.Value, HoursLimit.Value)
                        CalcTotalOrderCost()
                        ' Re-read on each selection so pricing uses the loaded payment options
                        ' even if DataTableLoaded set -1 earlier.
                        Me.curClientFPA = AllData.Tables("tblClientsPaymentsOptions").Rows(0)("FPA")
                        Me.curClientWantsInvoice = Not AllData.Tables("tblClientsPaymentsOptions").Rows(0)("NoInvoiceClient")

                        'Φόρτωση των προϊόντων που προσφέρονται με την παρούσα συνδρομή.
                        Dim SubscriptionProductsRows() As DataRow = AllData.Tables("tblAvailableSubscriptionsProducts").Select("cboAvailableSubscriptionsID = " & CurSubscriptionRow(0)("cboAvailableSubscriptionsID"), "ViewOrder Asc")
                        ' CopyToDataTable throws when given no rows, hence the empty Clone in that
                        ' case.
                        Dim SubscriptionProductsForGrid As DataTable = If(SubscriptionProductsRows.Length > 0, SubscriptionProductsRows.CopyToDataTable, AllData.Tables("tblAvailableSubscriptionsProducts").Clone)
                        If SubscriptionProductsForGrid Is Nothing = False Then
                            If SubscriptionProductsForGrid.Rows.Count > 0 Then
                                Dim curSubProductsListStr As String = ""
                                For i = 0 To SubscriptionProductsForGrid.Rows.Count - 1
                                    curSubProductsListStr &= SubscriptionProductsForGrid.Rows(i)("cboAvailableProductsID") & ","
                                Next
                                ' With PreserveSpecificValues the existing product binding, and so
                                ' the user's product choice, is kept.
                                If PreserveSpecificValues = False Then
                                    Me.curSubscriptionProducts = SubscriptionProductsForGrid
                                    curSubscriptionProductsList.DataSource = Me.curSubscriptionProducts
                                    curSubscriptionProductsList.ValueMember = "cboAvailableProductsID"
                                    curSubscriptionProductsList.DisplayMember = "ProductName"
                                End If
                                If RenewAllWithSubscriptionSelectedRadioButton.Checked Then
                                End If
                            Else
                                ' When the subscription offers no products in renew-all mode, the
                                ' product picker is hidden.
                                If RenewAllWithSubscriptionSelectedRadioButton.Checked Then
                                    Me.curSubscriptionProductsList.Visible = False
                                    Me.curSubscriptionProductsListLabel.Visible = False
                                End If
                            End If
                        End If
                    End If
                End If
            End If
        Catch ex As sys.Exception
            MsgBox("SetCurSubscriptionControls : " & ex.Message, MsgBoxStyle.Exclamation)
        End Try
    End Sub

    ''' <summary>
    ''' Tries the unit prices in a fixed order and uses the first that is not -1. Examples:
    ''' CostPerHour 0.2 with 50 hours gives 10; CostPerDayPerHour 0.01 with 30 days and 10 hours
    ''' gives 3. All four at -1 returns -1.
    ''' </summary>
    Private Function CalcCurSubscriptionNetCost(CostPerCode As Double, CostPerDay As Double, CostPerHour As Double, CostPerDayPerHour As Double, DurationDays As Integer, HoursLimit As Integer) As Double
        Dim curSubscriptionNetCost As Double
        If CostPerCode <> -1 Then
            curSubscriptionNetCost = CostPerCode
        ElseIf CostPerDay <> -1 Then
            curSubscriptionNetCost = CostPerDay * DurationDays
        ElseIf CostPerHour <> -1 Then
            curSubscriptionNetCost = CostPerHour * HoursLimit
        ElseIf CostPerDayPerHour <> -1 Then
            curSubscriptionNetCost = DurationDays * HoursLimit * CostPerDayPerHour
        Else
            curSubscriptionNetCost = -1
        End If
        Return curSubscriptionNetCost
    End Function

    ''' <summary>
    ''' Sets curOrderTotalCost and curOrderNeedsInvoice, writes the price and the instructions text,
    ''' and enables OrderPlacement only when the client may order and no renew problem was found. It
    ''' returns -1 and disables ordering before Shown or without a single payment-options row.
    ''' </summary>
    Private Function CalcTotalOrderCost() As Single
        'Υπολογισμός της συνολικής τιμής της παραγγελίας και εμφάνιση των πληροφοριών στον χρήστη για περαιτέρω ενέργειες.
        If FormFullyLoaded AndAlso DSDataLoader.WaitForDataTableToLoad("tblClientsPaymentsOptions", 30) Then
            If AllData.Tables("tblClientsPaymentsOptions").Rows.Count = 1 Then
                If Me.FormOrderType = SubscriptionCodesOrderType.NewCodes Then
                    ' Example: unit cost 12.5 with 4 codes gives 50.
                    curOrderTotalCost = curSubscriptionNetCost * CodesToBuy.Value
                ElseIf FormOrderType = SubscriptionCodesOrderType.RenewCodes Then
                    If Not Me.SameSubscriptionRenewRadioButton.Checked Then
                        ' Renew-all mode charges the chosen subscription once per code being
                        ' renewed.
                        curOrderTotalCost = curSubscriptionNetCost * CodesIDsToRenew.Count
                    Else
                        curOrderTotalCost = Me.CurOrderTotalCostSameSubscriptions
                    End If
                End If
                ' Any other InvoiceOverride value leaves curOrderNeedsInvoice as it was.
                If InvoiceOverride = 0 Then
                    curOrderNeedsInvoice = curClientWantsInvoice
                ElseIf InvoiceOverride = 1 Then
                    curOrderNeedsInvoice = True
                ElseIf InvoiceOverride = 2 Then
                    curOrderNeedsInvoice = False
                End If

                If Not curOrderNeedsInvoice Then
                    curOrderTotalCost = Round(curOrderTotalCost, 2)
                    myResizer.ThreadSafeControls.SetText(PriceLabel, "Κόστος (χωρίς ΦΠΑ) : " & curOrderTotalCost & "€")
                Else
                    ' Adds FPA as a percentage before rounding: 50 with FPA 24 gives 50 + 12 =
                    ' 62.00.
                    curOrderTotalCost = Round(curOrderTotalCost + (curOrderTotalCost * curClientFPA / 100.0), 2)
                    myResizer.ThreadSafeControls.SetText(PriceLabel, "Κόστος (με ΦΠΑ) : " & curOrderTotalCost & "€")
                End If

                'Εμφάνιση πληροφοριών στον χρήστη
                Dim CanBeActivatedBeforeConfirm As Boolean = sTools.gDBTools.GetFieldValueIfNotDBNull(AllData.Tables("tblOrdersTypes").Rows(0), "CanBeActivatedBeforeConfirm", False)
                Dim CanBePaidWithCredit As Boolean = sTools.gDBTools.GetFieldValueIfNotDBNull(AllData.Tables("tblOrdersTypes").Rows(0), "CanBePaidWithCredit", False)
                Dim CreditStrategyOnOrderPlacement As Integer = sTools.gDBTools.GetFieldValueIfNotDBNull(AllData.Tables("tblClientsPaymentsOptions").Rows(0), "CreditStrategyOnOrderPlacement", False)
                Dim CreditDaysOnOrderPlacement As Integer = sTools.gDBTools.GetFieldValueIfNotDBNull(AllData.Tables("tblClientsPaymentsOptions").Rows(0), "CreditDaysOnOrderPlacement", False)
                Dim CreditSum As Single = sTools.gDBTools.GetFieldValueIfNotDBNull(AllData.Tables("tblClientsPaymentsOptions").Rows(0), "CreditSum", False)
                ' Uses the cached payment options row; OrderPlacement_Click recomputes this from a
                ' row read inside its transaction.
                myResizer.ThreadSafeControls.SetText(WhatToDoLabel, OrdersTools.GetWhatToDoAfterOrderPlacementText(CanBeActivatedBeforeConfirm, CanBePaidWithCredit, False, CreditStrategyOnOrderPlacement, CreditDaysOnOrderPlacement, CreditSum, curOrderTotalCost, Me.CanClientPlaceOrder, Me.ExecuteLevel, Me.ValidUntilDT, Me.IsClientCreditUsedToPay, Me.onlineDTToUse))
                myResizer.ThreadSafeControls.SetEnabled(OrderPlacement, CanClientPlaceOrder AndAlso Not Me.OrderPlacementDeactivatedDueToRenewProblem)
            Else
                myResizer.ThreadSafeControls.SetText(WhatToDoLabel, "Δεν μπορείτε να προχωρήσετε σε αγορές γιατί δεν έχει οριστεί πιστωτική πολιτική ακόμα για το φροντιστήριό σας. Παρακαλούμε επικοινωνήστε μαζί μας.")
                ' Assigning to the function name sets its return value to -1.
                CalcTotalOrderCost = -1
                CanClientPlaceOrder = False
                OrderPlacement.Enabled = False
            End If
        Else
            CalcTotalOrderCost = -1
            CanClientPlaceOrder = False
            OrderPlacement.Enabled = False
        End If
    End Function

    Private Sub CodesToBuy_ValueChanged(sender As Object, e As EventArgs) Handles CodesToBuy.ValueChanged
        CalcTotalOrderCost()
    End Sub


    Private Sub DurationDays_KeyPress(sender As Object, e As KeyPressEventArgs) Handles DurationDays.KeyPress
        ' Swallowing the key blocks typed values, so only the arrows change the value, one
        ' Increment at a time.
        If FreeDurationSet = False Then e.Handled = True
    End Sub

    Private Sub DurationDays_ValueChanged(sender As Object, e As EventArgs) Handles DurationDays.ValueChanged
        curSubscriptionNetCost = CalcCurSubscriptionNetCost(CostPerCode, CostPerDay, CostPerHour, CostPerDayPerHour, DurationDays.Value, HoursLimit.Value)
        CalcTotalOrderCost()
        'Αλλαγή στην ημερομηνία λήξης
        Dim curCalcExpireDateLb As Date = Me.onlineDTToUse.AddDays(DurationDays.Value)
        If FormOrderType = SubscriptionCodesOrderType.RenewCodes Then
            'Αν όλοι οι κωδικοί έχουν ίδια ημερομηνία λήξης, τότε σε αυτή έλεγξε αν θα προστεθούν μέρες.
            If Me.AllCodesSameExpireDate.HasValue AndAlso Me.AllCodesSameExpireDate > Me.onlineDTToUse Then
                curCalcExpireDateLb = Me.AllCodesSameExpireDate.Value.AddDays(DurationDays.Value)
            End If
        End If
        ExpireDateLabel.Text = "Λήξη : " & curCalcExpireDateLb.ToLongDateString
    End Sub

    Private Sub HoursLimit_KeyPress(sender As Object, e As KeyPressEventArgs) Handles HoursLimit.KeyPress
        If FreeHoursSet = False Then e.Handled = True
    End Sub

    Private Sub HoursLimit_ValueChanged(sender As Object, e As EventArgs) Handles HoursLimit.ValueChanged
        ' Hours feed only the CostPerHour and CostPerDayPerHour modes, so in the other modes the
        ' price stays the same.
        curSubscriptionNetCost = CalcCurSubscriptionNetCost(CostPerCode, CostPerDay, CostPerHour, CostPerDayPerHour, DurationDays.Value, HoursLimit.Value)
        CalcTotalOrderCost()
    End Sub

    ''' <summary>
    ''' Places the whole order inside one transaction. It reads the client's payment options within
    ''' it, recomputes whether ordering is allowed, places and optionally executes one order per
    ''' code, sets each order's status, deducts credit once if credit pays, and commits. Any failure
    ''' leaves OrderPlacedOk False so the Finally block rolls back.
    ''' </summary>
    Private Sub OrderPlacement_Click(sender As Object, e As EventArgs) Handles OrderPlacement.Click
        If SubscriptionsLoaded Then
            If SubscriptionsList.SelectedItem Is Nothing = False Then
                ' New codes need a product selected; renewal uses the selected product or each
                ' code's own product depending on the mode.
                If curSubscriptionProductsList.SelectedItem Is Nothing = False OrElse FormOrderType = SubscriptionCodesOrderType.RenewCodes Then
                    Me.Cursor = Cursors.WaitCursor
                    Dim CurSubscriptionRow() As DataRow
                    CurSubscriptionRow = AllData.Tables("Subscriptions").Select("ID = " & SubscriptionsList.SelectedValue)
                    If CurSubscriptionRow.Count = 1 Then
                        'Τοποθέτηση της παραγγελίας
                        Dim myServer As mySQLServer
                        Dim theSqlConnection As MySqlConnection = Nothing
                        Dim theSqlTransaction As MySqlTransaction = Nothing
                        Dim theErrMessage As String = ""
                        Dim sqlStr As String = ""
                        Dim TransactionCheckPoint1 As Boolean = False

                        Dim NewOrderID As Integer
                        myServer = New mySQLServer(mySQLServerHost, mySQLUsers, mySQLUsersPasswords, "00105105400100104<5<:04Z4<51049", mySQLServer.mySQLServers.gmdb, False)
                        Try
                            ' From here on there is a transaction to roll back if anything fails.
                            If myServer.TransactionStart(theSqlConnection, theSqlTransaction, theErrMessage) = True Then
                                TransactionCheckPoint1 = True

                                'Download της credit strategy του πελάτη
                                Dim tblClientsPaymentsOptionsClientDetailsRow As DataRow = Nothing
                                If OrdersTools.DownloadAndLockClientCreditStrategy(cboClientID, tblClientsPaymentsOptionsClientDetailsRow, myServer, theSqlConnection, theSqlTransaction) Then

                                    Dim CanBeActivatedBeforeConfirm As Boolean = sTools.gDBTools.GetFieldValueIfNotDBNull(AllData.Tables("tblOrdersTypes").Rows(0), "CanBeActivatedBeforeConfirm", False)
                                    Dim CanBePaidWithCredit As Boolean = sTools.gDBTools.GetFieldValueIfNotDBNull(AllData.Tables("tblOrdersTypes").Rows(0), "CanBePaidWithCredit", False)
                                    Dim CreditStrategyOnOrderPlacement As Integer = sTools.gDBTools.GetFieldValueIfNotDBNull(tblClientsPaymentsOptionsClientDetailsRow, "CreditStrategyOnOrderPlacement", False)
                                    Dim CreditDaysOnOrderPlacement As Integer = sTools.gDBTools.GetFieldValueIfNotDBNull(tblClientsPaymentsOptionsClientDetailsRow, "CreditDaysOnOrderPlacement", False)
                                    Dim CreditSum As Single = sTools.gDBTools.GetFieldValueIfNotDBNull(tblClientsPaymentsOptionsClientDetailsRow, "CreditSum", False)
                                    ' Recomputed from the row read inside the transaction rather
                                    ' than the cached table; CanClientPlaceOrder is checked right
                                    ' after it.
                                    WhatToDoLabel.Text = OrdersTools.GetWhatToDoAfterOrderPlacementText(CanBeActivatedBeforeConfirm, CanBePaidWithCredit, False, CreditStrategyOnOrderPlacement, CreditDaysOnOrderPlacement, CreditSum, curOrderTotalCost, Me.CanClientPlaceOrder, Me.ExecuteLevel, Me.ValidUntilDT, Me.IsClientCreditUsedToPay, Me.onlineDTToUse)

                                    If CanClientPlaceOrder Then
                                        Dim OrderOK As Boolean = False
                                        Dim CodesCountToPlaceOrder As Integer
                                        Dim curPCGID As Integer 'Απαιτείται κατά το renewal
                                        Dim curPCGDTExpire As Date? 'Απαιτείται κατά το renewal
                                        Dim cboAvailableProductsID As Integer 'Το προϊόν για το οποίο αγοράζεται συνδρομή
                                        Dim cboAvailableSubscriptionsID As Integer 'Η συνδρομή που αγοράζεται 
                                        If FormOrderType = SubscriptionCodesOrderType.NewCodes Then
                                            CodesCountToPlaceOrder = CodesToBuy.Value
                                            curPCGID = -1 'Μη διαθέσιμο
                                            curPCGDTExpire = Nothing
                                            cboAvailableProductsID = curSubscriptionProductsList.SelectedValue
                                            cboAvailableSubscriptionsID = CurSubscriptionRow(0)("cboAvailableSubscriptionsID")
                                        ElseIf FormOrderType = SubscriptionCodesOrderType.RenewCodes Then
                                            CodesCountToPlaceOrder = CodesIDsToRenew.Count
                                            ' In renew mode the code ID and its expiry are filled
                                            ' per iteration below instead of once here.
                                            cboAvailableProductsID = curSubscriptionProductsList.SelectedValue
                                            cboAvailableSubscriptionsID = CurSubscriptionRow(0)("cboAvailableSubscriptionsID")
                                        End If
                                        ' One order per code, stopping at the first failure;
                                        ' OrderOK then stays False and the transaction is never
                                        ' committed.
                                        For i As Integer = 1 To CodesCountToPlaceOrder
                                            OrderOK = False
                                            If FormOrderType = SubscriptionCodesOrderType.RenewCodes Then
                                                curPCGID = CodesIDsToRenew(i - 1)
                                                ' The expiry before renewal comes from the code's
                                                ' loaded row, matched by pcID.
                                                curPCGDTExpire = AllData.Tables("tblProductCodesGlobal").Select("pcID = " & curPCGID)(0)("ExpireDate")
                                            End If
                                            ' New codes and renew-all orders use the form's chosen
                                            ' subscription, product, duration and hours.
                                            If FormOrderType = SubscriptionCodesOrderType.NewCodes OrElse Not SameSubscriptionRenewRadioButton.Checked Then
                                                NewOrderID = OrdersTools.PlaceOrderSubscriptionCode(cboClientID, curSubscriptionNetCost, curClientFPA, curOrderNeedsInvoice, IsClientCreditUsedToPay, FormOrderType, cboAvailableProductsID, cboAvailableSubscriptionsID, DurationDays.Value, HoursLimit.Value, curPCGID, curPCGDTExpire, myServer, theSqlConnection, theSqlTransaction)
                                            ElseIf Me.SameSubscriptionRenewRadioButton.Checked Then
                                                ' Same-subscription renewal takes each code's own
                                                ' previous cost, product, subscription, duration and
                                                ' hours from its loaded row.
                                                NewOrderID = OrdersTools.PlaceOrderSubscriptionCode(cboClientID, AllData.Tables("tblProductCodesGlobal").Select("pcID = " & curPCGID)(0)("curSubscriptionNetCost"), curClientFPA, curOrderNeedsInvoice, IsClientCreditUsedToPay, FormOrderType, AllData.Tables("tblProductCodesGlobal").Select("pcID = " & curPCGID)(0)("currentAvailableProductID"), AllData.Tables("tblProductCodesGlobal").Select("pcID = " & curPCGID)(0)("cboAvailableSubscriptionsID"), AllData.Tables("tblProductCodesGlobal").Select("pcID = " & curPCGID)(0)("Duration"), AllData.Tables("tblProductCodesGlobal").Select("pcID = " & curPCGID)(0)("HoursLimit"), curPCGID, curPCGDTExpire, myServer, theSqlConnection, theSqlTransaction)
                                            End If
                                            If NewOrderID > 0 Then
                                                Dim OrderExecutedOk As Boolean = False
                                                ' An ExecuteLevel of 0 skips execution and treats
                                                ' the order as executed; otherwise the new order is
                                                ' read back with its type and executed within the
                                                ' same transaction.
                                                If ExecuteLevel <> 0 Then
                                                    sqlStr = "SELECT ord.`ID` as `OrderID`, ord.*, ordt.* FROM `garnero_sales`.`tblOrders` as ord INNER JOIN `garnero_sales`.`tblOrdersTypes` as ordt ON ord.`cboOrderTypesID` = ordt.`ID` WHERE ord.`ID` = " & NewOrderID
                                                    Dim NewOrderTable As DataTable = myServer.GetDataTable(sqlStr, Nothing, theErrMessage, False, -1, False, theSqlConnection, theSqlTransaction)
                                                    If NewOrderTable IsNot Nothing AndAlso NewOrderTable.Rows.Count = 1 Then
                                                        If OrdersTools.ExecuteOrder(NewOrderTable.Rows(0), ExecuteLevel, ValidUntilDT, GMApplication.myApp.AppDS.Tables("tblGMApp_Params")(0)("NewStudentOrder"), mySQLServerHost, mySQLUsers, mySQLUsersPasswords, myServer, theSqlConnection, theSqlTransaction) Then
                                                            OrderExecutedOk = True
                                                        Else
                                                            MsgBox("Σφάλμα κατά την προσπάθεια εκτέλεσης της παραγγελίας σας. Η ενέργεια ακυρώθηκε, δοκιμάστε ξανά.", MsgBoxStyle.Exclamation)
                                                        End If
                                                    Else
                                                        MsgBox("Σφάλμα κατά την εύρεση των δεδομένων της παραγγελίας σας. Η ενέργεια ακυρώθηκε, δοκιμάστε ξανά.", MsgBoxStyle.Exclamation)
                                                    End If
                                                Else
                                                    OrderExecutedOk = True
                                                End If
                                                If OrderExecutedOk Then
                                                    Dim newOrderStatus As OrdersTools.OrderStatuses
                                                    ' The status is decided from the whole order total,
                                                    ' so every per-code order is NoCostOrder only when
                                                    ' the total is 0.
                                                    If Me.curOrderTotalCost = 0 Then
                                                        newOrderStatus = OrdersTools.OrderStatuses.NoCostOrder
                                                    Else
                                                        newOrderStatus = OrdersTools.OrderStatuses.HolePaymentPending
                                                    End If
                                                    OrderOK = OrdersTools.UpdateOrderStatus(NewOrderID, Me.IsClientCreditUsedToPay, newOrderStatus, myServer, theSqlConnection, theSqlTransaction)
                                                End If
                                            Else
                                                MsgBox("Σφάλμα κατά την τοποθέτηση της παραγγελίας σας (1). Η ενέργεια ακυρώθηκε, δοκιμάστε ξανά.", MsgBoxStyle.Exclamation)
                                            End If
                                            If OrderOK = False Then
                                                Exit For
                                            End If
                                        Next
                                        If OrderOK Then
                                            Dim CreditLessValueOk As Boolean = False
                                            If Me.IsClientCreditUsedToPay Then
                                                'Στο βήμα αυτό αφαιρείται το υπόλοιπο που χρεώθηκε ο πελάτης από την κατάστασή του.
                                                sqlStr = "UPDATE `garnero_sales`.`tblClientsPaymentsOptions` SET `CreditSum` = `CreditSum` - @TotalSum WHERE `cboClientID` = @cboClientID;"
                                                If myServer.ExecuteSqlCommand(sqlStr, myServer.GetParamArrayList("@cboClientID", Me.cboClientID, "@TotalSum", mySQLServer.ConvertDoubleToMySqlString(Me.curOrderTotalCost)), theErrMessage, False, theSqlConnection, theSqlTransaction) > 0 Then CreditLessValueOk = True
                                            Else
                                                CreditLessValueOk = True
                                            End If
                                            If CreditLessValueOk Then OrderOK = True
                                            If CreditLessValueOk Then
                                                'Κλείσιμο της συναλλαγής
                                                If myServer.TransactionEnd(theSqlConnection, theSqlTransaction, theErrMessage) = True Then
                                                    OrderPlacedOk = True
                                                    MsgBox("Η παραγγελία σας τοποθετήθηκε με επιτυχία.", MsgBoxStyle.Information)
                                                    Me.Close()
                                                Else
                                                    MsgBox("Σφάλμα κατά την ολοκλήρωση της τοποθέτησης της παραγγελίας σας. Η ενέργεια ακυρώθηκε, δοκιμάστε ξανά.", MsgBoxStyle.Exclamation)
                                                End If
                                            End If
                                        End If
                                    Else
                                        MsgBox("Δεν είναι δυνατή η τοποθέτηση της παραγγελίας σας. Κλείστε το παράθυρο και δοκιμάστε ξανά.", MsgBoxStyle.Exclamation)
                                    End If
                                Else
                                    MsgBox("Σφάλμα κατά την ανάγνωση της πιστωτικής πολιτικής του πελάτη. Δοκιμάστε ξανά.", MsgBoxStyle.Exclamation)
                                End If
                            End If
                        Catch ex As sys.Exception
                            ' The rollback runs only once a transaction was started.
                            If TransactionCheckPoint1 Then theSqlTransaction.Rollback()
                            MsgBox("Σφάλμα κατά την τοποθέτηση της παραγγελίας. Δοκιμάστε ξανά.", MsgBoxStyle.Exclamation)
                        Finally
                            ' An uncommitted transaction is rolled back and the connection is
                            ' released on every path.
                            If TransactionCheckPoint1 AndAlso Not OrderPlacedOk Then OrdersTools.RollbackTransaction(theSqlConnection, theSqlTransaction)
                            If theSqlConnection IsNot Nothing Then theSqlConnection.Close()
                        End Try
                    End If
                End If
            End If
        End If
        Me.Cursor = Cursors.Default
    End Sub

    ''' <summary>
    ''' Pricing is allowed from this point on; what has already loaded is priced now.
    ''' </summary>
    Private Sub SubscriptionCodesOrderForm_Shown(sender As Object, e As EventArgs) Handles Me.Shown
        Me.FormFullyLoaded = True
        ' Data that finished loading before Shown was not priced, because CalcTotalOrderCost
        ' refuses to run while FormFullyLoaded is False.
        If SubscriptionsLoaded Then CalcTotalOrderCost()
    End Sub


    ''' <summary>
    ''' Renewing every code with one subscription is allowed when all codes have expired, or when
    ''' the non-expired ones share a subscription found exactly once in the Subscriptions table. On
    ''' success it selects and locks that subscription. In every case it enables OrderPlacement to
    ''' match the result.
    ''' </summary>
    Private Function IsCurRenewAllWithSameSubscriptionValid() As Boolean
        'Επιστρέφει την επιλογή στον χρήστη για προϊόντα που διαθέτουν την κύρια συνδρομή των προς ανανέωση κωδικών
        Dim CanRenewAll As Boolean = False
        ' When all codes have expired, any chosen subscription may replace them, so
        ' SubscriptionsList is left unlocked.
        If Me.CodesToRenewExpireStatus = AllCodesExpireStatus.AllExpired Then
            CanRenewAll = True
        ElseIf Me.CodesToRenewNonExpiredSubscriptionCurrentStatusIsSame Then
            Dim curSubscriptionValid As Boolean
            ' The subscription must be in the loaded list exactly once; a hidden one, or an ID of
            ' -1, finds no row and fails the check.
            Dim SameSubscriptionRenewProductRow() As DataRow = AllData.Tables("Subscriptions").Select("cboAvailableSubscriptionsID = " & CodesToRenewNonExpiredSameSubscriptionID)
            If (Not SameSubscriptionRenewProductRow Is Nothing) AndAlso SameSubscriptionRenewProductRow.Count = 1 Then
                curSubscriptionValid = True
            Else
                curSubscriptionValid = False
            End If

            If curSubscriptionValid Then
                'The following line triggers Subscription Combo Box - Selected Index Changed, that auto sets all controls accordingly (duration, hourlimit, subscription selection list etc)
                myResizer.ThreadSafeControls.SetSelectedValue(Me.SubscriptionsList, SameSubscriptionRenewProductRow(0)("ID"))
                myResizer.ThreadSafeControls.SetEnabled(SubscriptionsList, False)
                CanRenewAll = True
            Else
                CanRenewAll = False
            End If
        Else
            CanRenewAll = False
        End If
        myResizer.ThreadSafeControls.SetEnabled(OrderPlacement, CanRenewAll)
        Return CanRenewAll
    End Function

    ''' <summary>
    ''' In renew mode it switches between choosing one subscription for all codes and showing the
    ''' per-code renewal report.
    ''' </summary>
    Private Sub RenewAllWithSubscriptionSelectedRadioButton_CheckedChanged(sender As Object, e As EventArgs) Handles RenewAllWithSubscriptionSelectedRadioButton.CheckedChanged
        If Me.FormOrderType = SubscriptionCodesOrderType.RenewCodes Then
            'Ανάλογα με το αν επιλέχθηκε η ανανέωση όλων των κωδικού με την ίδια συνδρομή, τότε πρέπει να φανεί η επιλογή της συνδρομής, και να κρυφτεί το κείμενο αναφοράς που αφορά την ανανέωση των κωδικών με την ίδια συνδρομή.
            If RenewAllWithSubscriptionSelectedRadioButton.Checked Then
                'Αυτό το κλικ προέρχεται από επιλογή του ανανεωνεται_όλα/ανανεώνεται_με_την_ίδια_συνδρομή. Επομένως πρέπει να ελεγθεί αν αυτή η επιλογή είναι δυνατή (να μην είναι απλώς αποεπιλεγμένο το radio button από τον κώδικα για να την απενεργοποίησει) και απλώς στη συνέχεια να ενημερώσει τις εμφανίσεις.
                If Me.IsCurRenewAllWithSameSubscriptionValid Then
                    Me.SubscriptionsListLabel.Visible = True
                    Me.SubscriptionsList.Visible = True
                    Me.SetCurSubscriptionControls(True)
                    Me.SameSubscriptionRenewReportTextBox.Visible = False
                Else
                    ' Unchecking here raises this handler again with Checked False, so the else
                    ' branch hides the pickers and reprices before the message appears.
                    RenewAllWithSubscriptionSelectedRadioButton.Checked = False
                    SameSubscriptionRenewRadioButton.Checked = True

                    MsgBox("Δεν είναι δυνατό να ανανεώσετε όλους τους κωδικούς που επιλέξατε με την ίδια συνδρομή. Κάθε κωδικός μπορεί ν' ανανεωθεί με την συνδρομή που είχε ήδη.", MsgBoxStyle.Exclamation)
                End If
            Else
                'Προστατευτική διαδικασία, για περίπτωση που συμβεί κάτι που δεν προβλέπεται. Αν κατά την ανανέωση κωδικών, έχει επιλεγεί ο τρόπος μαζικής ανανέωσης με προϊον (όχι μέσω ανανέωσης όπως ήταν στο παρελθόν κάθε κωδικός μεμονωμένα) και η επιλογή αναιρεθεί, τότε θα πρέπει να κρυφθούν όλα τα controls που χρησιμοποιήθηκαν για την επιλογή του προϊόντος που αντικαθιστά την παραγγελία, καθώς και να φανεί η αναφορά ανανέωσης για όλους τους κωδικούς.
                SubscriptionsListLabel.Visible = False
                SubscriptionsList.Visible = False
                DurationDays.Visible = False
                DurationDaysLabel.Visible = False
                ExpireDateLabel.Visible = False
                HoursLimit.Visible = False
                HoursLimitLabel.Visible = False
                curSubscriptionProductsListLabel.Visible = False
                curSubscriptionProductsList.Visible = False
                SameSubscriptionRenewReportTextBox.Visible = True
                ' Reprices, because in same-subscription mode the total becomes the sum of each
                ' code's previous cost.
                CalcTotalOrderCost()
            End If
        End If
    End Sub
End Class
