''' <summary>
''' Lists the products recorded under the registry key's AvailableProducts subkey and lets the user
''' delete the checked ones. On load, each registry product's ID is looked up in the database, and
''' the product's display name gets the first five characters of its code appended. The list is
''' bound by name and ID. After each removal the list is rebuilt from the registry. The key path and
''' the Security object passed to the constructor are used for both steps.
''' </summary>
Public Class CodesRemoveForm
    Dim GartaNixMainKey As String
    Dim myS As Security
    Dim AvPrs As ArrayList
    Public Sub New()

        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.

    End Sub
    Public Sub New(ByVal GartaNixMainKey As String, ByVal myS As Security)
        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        Me.GartaNixMainKey = GartaNixMainKey
        Me.myS = myS
    End Sub

    Private Sub CodesRemoveForm_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        LoadAvailableProductCodesInCheckedList(True)
    End Sub
    ''' <summary>
    ''' ExitIfNoCode is True on first load, so an empty registry closes the form with a message.
    ''' After a removal it is False, so the form stays open with the list hidden and the button
    ''' disabled.
    ''' </summary>
    Private Sub LoadAvailableProductCodesInCheckedList(ByVal ExitIfNoCode As Boolean)
        Try
            If myS.GetAvailableProductsListFromRegistry(AvPrs) Then
                Dim strtxt As String
                Dim Err As String = ""
                Dim aProduct As RegistryProduct
                For i As Integer = 0 To AvPrs.Count - 1
                    aProduct = AvPrs(i)
                    strtxt = "SELECT `ProductCode` FROM `garnero_athina`.`tblProductCodesGlobal` WHERE `ID` = " & aProduct.ProductCodeID
                    Dim dTb As DataTable = myS.myServer.GetDataTable(strtxt, Nothing, Err, False, -1, False, Nothing, Nothing)
                    ' Only a query without error that returns exactly one row changes the entry;
                    ' otherwise the product keeps its plain registry name.
                    If Err = "" AndAlso dTb.Rows.Count = 1 Then
                        Dim aCode As String = dTb.Rows(0)("ProductCode")
                        ' A code shorter than five characters throws here, and the outer Catch
                        ' reports it.
                        aCode = aCode.Substring(0, 5)
                        ' For example, "Prod" with code "ABCDE12345" becomes "Prod (ABCDE ...)".
                        ' The ID is kept, so the ValueMember binding is unaffected.
                        aProduct = New RegistryProduct(aProduct.ProductName & " (" & aCode & " ...)", aProduct.ProductCodeID)
                        AvPrs(i) = aProduct
                    End If
                Next
                CodesInstalledRadCheckedListBox.DataSource = AvPrs
                CodesInstalledRadCheckedListBox.DisplayMember = "ProductName"
                CodesInstalledRadCheckedListBox.ValueMember = "ProductCodeID"
            Else
                If ExitIfNoCode Then
                    MsgBox("Δεν υπάρχουν κωδικοί εγκατεστημένοι σ' αυτόν τον υπολογιστή", MsgBoxStyle.Information)
                    Me.Close()
                End If
                CodesInstalledRadCheckedListBox.Visible = False
                RemoveCodesButton.Enabled = False
            End If
        Catch ex As Exception
            MsgBox("LoadAvailableProductCodesInCheckedList : " & ex.Message, MsgBoxStyle.Exclamation)
        End Try

    End Sub

    Private Sub RemoveCodesButton_Click(sender As Object, e As EventArgs) Handles RemoveCodesButton.Click
        Try
            If CodesInstalledRadCheckedListBox.CheckedItems.Count > 0 Then
                For i As Integer = 0 To CodesInstalledRadCheckedListBox.CheckedItems.Count - 1
                    Dim aItem As Telerik.WinControls.UI.ListViewDataItem = CodesInstalledRadCheckedListBox.CheckedItems(i)
                    ' The key is opened with write access for each checked item, and the Using
                    ' block closes it before the next one.
                    Using registryKey As Microsoft.Win32.RegistryKey = My.Computer.Registry.CurrentUser.OpenSubKey(GartaNixMainKey & "\AvailableProducts", Microsoft.Win32.RegistryKeyPermissionCheck.ReadWriteSubTree)
                        ' Item text is the product name, possibly with the 12-character suffix " (" + five
                        ' code characters + " ...)", so "Prod (ABCDE ...)" yields the registry
                        ' value name "Prod".
                        Dim valueName As String = aItem.Text
                        If valueName.Length >= 12 AndAlso valueName.EndsWith(" ...)") Then valueName = valueName.Substring(0, valueName.Length - 12)
                        registryKey.DeleteValue(valueName)
                    End Using
                Next
                ' Passing False means that removing the last code hides the list instead of
                ' closing the form.
                LoadAvailableProductCodesInCheckedList(False)
            Else
                MsgBox("Δεν επιλέξατε κωδικούς για αφαίρεση", MsgBoxStyle.Exclamation)
            End If
        Catch ex As Exception
            MsgBox("RemoveCodesButton_Click : " & ex.Message, MsgBoxStyle.Exclamation)
        End Try

    End Sub
End Class
