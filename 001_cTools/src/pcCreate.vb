Imports MySql.Data.MySqlClient

''' <summary>
''' Creates product codes for a centre: a number of random codes, or one code with a given name, for
''' the chosen product, expiry, download and hours limits and, optionally, subscription. Given a
''' server, connection and transaction, the codes are written inside that transaction.
''' </summary>
Public Class pcCreate

    Private cManager As CodesManager
    Private myS As sTools.mySQLServer

    Private myServ As sTools.mySQLServer
    Private myConn As MySqlConnection
    Private myTrans As MySqlTransaction

    Private InitialAvailableProductsID As Integer

    ''' <summary>
    ''' The codes created while the form was open, in creation order.
    ''' </summary>
    Private CodesCreated As ArrayList

    Public Sub New(ByVal mySQLServerHost As String, ByVal mySQLUsers As String, ByVal mySQLUsersPasswords As String,
                   Optional ByVal KentroID As Integer = -1, Optional ByVal AvailableProductsID As Integer = -1, Optional ByVal CodesExpireDate As Date = Nothing,
                   Optional ByVal CodesKBToDownloadAllowed As Integer = 0, Optional ByVal CodesHoursLimit As Integer = -1,
                   Optional ByVal myServ As sTools.mySQLServer = Nothing, Optional ByVal myConn As MySqlConnection = Nothing, Optional ByVal myTrans As MySqlTransaction = Nothing)

        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        cManager = New CodesManager(mySQLServerHost, mySQLUsers, mySQLUsersPasswords, "00105105400100104<5<:04Z4<51049")
        myS = New sTools.mySQLServer(mySQLServerHost, mySQLUsers, mySQLUsersPasswords, "00105105400100104<5<:04Z4<51049")
        Me.myServ = myServ
        Me.myConn = myConn
        Me.myTrans = myTrans

        If KentroID >= 0 Then IDKentrou.Text = KentroID
        InitialAvailableProductsID = AvailableProductsID
        If CodesExpireDate = Nothing Then CodesExpireDate = DateAdd(DateInterval.Year, 1, Today)
        ExpireDate.Value = CodesExpireDate
        KBToDownloadAllowed.Value = CodesKBToDownloadAllowed
        HoursLimit.Value = CodesHoursLimit

        CodesCreated = New ArrayList
    End Sub

    Public Function GetCodesCreatedList() As ArrayList
        Return CodesCreated
    End Function

    Private Sub pcCreate_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim rm As String = ""

        Dim ProductsDT As DataTable = myS.GetDataTable("SELECT `ID`, `ProductName` FROM `garnero_athina`.`tblAvailableProducts` ORDER BY `ProductName`", Nothing, rm)
        If ProductsDT IsNot Nothing Then
            cboAvailableProductsID.DataSource = ProductsDT
            cboAvailableProductsID.DisplayMember = "ProductName"
            cboAvailableProductsID.ValueMember = "ID"
            If InitialAvailableProductsID >= 0 Then cboAvailableProductsID.SelectedValue = InitialAvailableProductsID
        Else
            MsgBox("pcCreate_Load (προϊόντα) : " & rm, MsgBoxStyle.Exclamation)
        End If

        ' The first entry, ID 0, links the codes with no subscription.
        Dim SubscriptionsDT As DataTable = myS.GetDataTable("SELECT 0 as `ID`, '' as `SubscriptionName` UNION ALL SELECT `ID`, `SubscriptionName` FROM `garnero_athina`.`tblAvailableSubscriptions` ORDER BY `ID`", Nothing, rm)
        If SubscriptionsDT IsNot Nothing Then
            ProductInSubscriptions.DataSource = SubscriptionsDT
            ProductInSubscriptions.DisplayMember = "SubscriptionName"
            ProductInSubscriptions.ValueMember = "ID"
        Else
            MsgBox("pcCreate_Load (συνδρομές) : " & rm, MsgBoxStyle.Exclamation)
        End If
    End Sub

    Private Sub AoristouButton_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles AoristouButton.Click
        ExpireDate.Value = New Date(2099, 12, 31)
    End Sub

    Private Sub CreateRandomCodes_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles CreateRandomCodes.Click
        CreateCodes(CodesManager.CodeCreationTypes.Random, Int(Val(RandomCodesCount.Text)), "")
    End Sub

    Private Sub CreateSingleCode_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles CreateSingleCode.Click
        CreateCodes(CodesManager.CodeCreationTypes.SignleCode, 1, SingleCodeName.Text.Trim)
    End Sub

    ''' <summary>
    ''' Creates the codes one by one. The first failure is shown and stops the run; the codes made
    ''' before it stay made.
    ''' </summary>
    Private Sub CreateCodes(ByVal CodeType As CodesManager.CodeCreationTypes, ByVal CodesCount As Integer, ByVal SingleCode As String)
        Dim KentroID As Integer = Int(Val(IDKentrou.Text))

        If IDKentrou.Text = "" OrElse KentroID < 0 OrElse cboAvailableProductsID.SelectedValue Is Nothing Then
            MsgBox("Συμπληρώστε το κέντρο και το προϊόν με τα οποία θα συνδεθούν οι κωδικοί.", MsgBoxStyle.Exclamation)
            Exit Sub
        End If
        If CodesCount < 1 OrElse (CodeType = CodesManager.CodeCreationTypes.SignleCode AndAlso SingleCode = "") Then
            MsgBox("Συμπληρώστε πόσους κωδικούς ή ποιον κωδικό θέλετε να δημιουργήσετε.", MsgBoxStyle.Exclamation)
            Exit Sub
        End If

        Me.Cursor = Cursors.WaitCursor
        CreationStatus.Visible = True
        CreationProgress.Minimum = 0
        CreationProgress.Maximum = CodesCount
        CreationProgress.Value = 0

        Dim NewCode As String = ""
        Dim NewCodeID As Integer = 0
        For i As Integer = 1 To CodesCount
            CreationStatusText.Text = "Δημιουργία κωδικού " & i & " από " & CodesCount
            CreationStatus.Refresh()
            If cManager.CreateOnlineCode(CodeType, cboAvailableProductsID.SelectedValue, KentroID, ProductInSubscriptions.SelectedValue, ExpireDate.Value,
                                         KBToDownloadAllowed.Value, HoursLimit.Value, SingleCode, "", "", NewCode, NewCodeID, myServ, myConn, myTrans) Then
                CodesCreated.Add(NewCode)
                CreationProgress.Value = i
            Else
                MsgBox("Σφάλμα κατά την δημιουργία του κωδικού : " & cManager.GetErrorMessage, MsgBoxStyle.Exclamation)
                Exit For
            End If
        Next

        CreationStatusText.Text = "Δημιουργήθηκαν " & CreationProgress.Value & " από " & CodesCount & " κωδικούς"
        Me.Cursor = Cursors.Default
    End Sub

End Class
