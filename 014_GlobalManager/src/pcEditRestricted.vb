''' <summary>
''' Lets the user change which product a single global product code points to, limited to the
''' products its subscriptions cover. The constructor stores the code ID and builds two helpers from
''' the same connection arguments. The Load handler reads the code row and the allowed products,
''' fills the combo box and sets CodeLoadedOk. SendChanges_Click then writes the selected product ID
''' back. If loading fails, the edit controls are disabled so no update can be sent.
''' </summary>
Public Class pcEditRestricted
    Inherits frmTools.BaseResizerForm

    Private ProductCodeID As Integer

    Private pcDT As DataTable
    Private pcSubscrDT As DataTable
    Private myServAthina As sTools.mySQLServer
    ''' <summary>
    ''' Set True only when the code row and at least one allowed product were read; Load uses it to
    ''' decide whether the controls stay enabled.
    ''' </summary>
    Private CodeLoadedOk As Boolean
    Private cManager As cTools.CodesManager
    '#######################################################################
    Public mySQLServerHost, mySQLUsers, mySQLUsersPasswords As String
    '-----------------------------------------------
    Public Sub New(pcID As Integer, ByVal mySQLServerHost As String, ByVal mySQLUsers As String, ByVal mySQLUsersPasswords As String)
        MyBase.New(50)
        InitializeComponent()
        '-----------------------RESIZER---------------------------------------------------------------------
        myResizer.SetBackgroundImage(myResizer.CreateBlankBackground())
        myResizer.LoadControls()
        ProductCodeID = pcID
        Me.mySQLServerHost = mySQLServerHost
        Me.mySQLUsers = mySQLUsers
        Me.mySQLUsersPasswords = mySQLUsersPasswords
        '----------- mysql ---------------------------------------------------
        myServAthina = New sTools.mySQLServer(Me.mySQLServerHost, Me.mySQLUsers, Me.mySQLUsersPasswords, "00105105400100104<5<:04Z4<51049", sTools.mySQLServer.mySQLServers.Codes)
        cManager = New cTools.CodesManager(Me.mySQLServerHost, Me.mySQLUsers, Me.mySQLUsersPasswords, "00105105400100104<5<:04Z4<51049")
        CodeLoadedOk = False
    End Sub
    Private Sub pcEditRestricted_Load(sender As Object, e As EventArgs) Handles Me.Load
        Me.Cursor = Cursors.WaitCursor
        Dim myError As String = ""
        Dim sqlStr As String = "SELECT * FROM `tblProductCodesGlobal` WHERE `ID` = " & ProductCodeID
        pcDT = myServAthina.GetDataTable(sqlStr, Nothing, myError)
        If pcDT IsNot Nothing Then
            ' Zero rows means the ID does not exist; more than one row is also handled as not
            ' found.
            If pcDT.Rows.Count = 1 Then
                ProductCodeLabel.Text = pcDT.Rows(0).Item("ProductCode")
                ' The joins walk from code to subscriptions to subscription products to products,
                ' so only products reachable through this code's subscriptions are offered. Codes
                ' with the fixed expiry date in the WHERE clause return no rows.
                sqlStr = "SELECT av.`ID`, av.`ProductName` FROM `tblProductCodesGlobal` as pcg INNER JOIN `tblProductCodesSubscriptions` as pcsb ON pcg.`ID` = pcsb.`cboProductCodesGlobalID` INNER JOIN `tblAvailableSubscriptionsProducts` as avsbp ON pcsb.`cboAvailableSubscriptionsID` = avsbp.`cboAvailableSubscriptionsID` INNER JOIN `tblAvailableProducts` as av ON avsbp.`cboAvailableProductsID` = av.`ID` WHERE pcg.`ID` = " & ProductCodeID & " AND pcg.`ExpireDate` <> '2099-12-31' ORDER BY av.`ProductName` ASC"
                pcSubscrDT = myServAthina.GetDataTable(sqlStr, Nothing, myError)
                If pcSubscrDT IsNot Nothing Then
                    If pcSubscrDT.Rows.Count > 0 Then
                        AvailableProductsToChange.DataSource = pcSubscrDT
                        AvailableProductsToChange.DisplayMember = "ProductName"
                        AvailableProductsToChange.ValueMember = "ID"
                        ' Preselects the product the code currently uses; if that ID is not among
                        ' the listed products, the combo box has no matching item.
                        AvailableProductsToChange.SelectedValue = pcDT.Rows(0).Item("cboAvailableProductsID")
                        CodeLoadedOk = True
                    Else
                        ' An empty list, for example a code with no subscriptions, leaves
                        ' CodeLoadedOk False, so the controls below get disabled.
                        MsgBox("Ο κωδικός που επιλέξατε δεν είναι School και συνδρομητικός γι' αυτό δεν μπορεί να γίνει αλλαγή του προϊόντος που υποστηρίζει.", MsgBoxStyle.Information)
                    End If
                Else
                    ProductCodeLabel.Text = "βγείτε και μπείτε ξανά στην φόρμα"
                    MsgBox("Σφάλμα κατά την ανάγνωση των συνδρομών του κωδικού προϊόντος : " & myError, MsgBoxStyle.Exclamation)
                End If
            Else
                ProductCodeLabel.Text = "δεν βρέθηκε ο κωδικός"
                MsgBox("Ο κωδικός προϊόντος με ID = " & ProductCodeID & " δεν υπάρχει.")
            End If
        Else
            ProductCodeLabel.Text = "βγείτε και μπείτε ξανά στην φόρμα"
            MsgBox("Σφάλμα κατά την ανάγνωση των δεδομένων του κωδικού προϊόντος : " & myError, MsgBoxStyle.Exclamation)
        End If
        ' Every failure branch above reaches this point with CodeLoadedOk still False, because it
        ' only becomes True at the single success point.
        If CodeLoadedOk = False Then
            SendChanges.Enabled = False
            AvailableProductsToChange.Enabled = False
        End If
        Me.Cursor = Cursors.Default
    End Sub
    Private Sub SendChanges_Click(sender As Object, e As EventArgs) Handles SendChanges.Click
        Me.Cursor = Cursors.WaitCursor
        ' The new product ID is passed as the @newProduct parameter, while the row ID is
        ' concatenated into the text. Success or failure comes from cManager's Boolean result, and
        ' its message is read through GetErrorMessage.
        If cManager.UpdateProductCode(ProductCodeID, "UPDATE `tblProductCodesGlobal` SET `cboAvailableProductsID` = @newProduct WHERE `ID` = " & ProductCodeID, myServAthina.GetParamArrayList("@newProduct", AvailableProductsToChange.SelectedValue)) = True Then
            ' The cursor is reset before each message box so it does not stay busy while the
            ' dialog is shown.
            Me.Cursor = Cursors.Default
            MsgBox("Η αλλαγή έγινε με επιτυχία.", MsgBoxStyle.Information)
        Else
            Me.Cursor = Cursors.Default
            MsgBox("Δεν έγινε η τροποποίηση. Σφάλμα : " & cManager.GetErrorMessage, MsgBoxStyle.Exclamation)
        End If
    End Sub
End Class
