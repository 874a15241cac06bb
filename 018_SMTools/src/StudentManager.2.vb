Partial Public Class StudentManager

#Region "Freeze and unfreeze"

    ' Freezes the user: the days left until the expiry date are kept in DaysLeftWhenFrozen and the account expires today, so it can't be used (nor renewed) until it is unfrozen
    Public Function FreezeUser(UserRealID As Integer) As Boolean
        If Not IsUsagePasswordOK() Then Return False
        FreezeUser = False
        Try
            Dim mysErr As String = ""
            Dim uDataTable As DataTable = myS.GetDataTable("SELECT `IsFrozen`, STR_TO_DATE(`ExpireDate`, '%d/%m/%Y') as `ExpireDateDT`, `OtherInfo` FROM " & tblUsers & " WHERE `RealID` = @realid",
                                                           myS.GetParamArrayList("@realid", UserRealID), mysErr, False)
            If uDataTable IsNot Nothing AndAlso uDataTable.Rows.Count = 1 Then
                Dim uRow As DataRow = uDataTable.Rows(0)
                If Not sTools.gDBTools.GetNullableValue(Of Boolean)(uRow("IsFrozen"), False) Then
                    Dim OnlineNow As Date = onDT.GetOnlineDateTime(True, True, 2, UseOnlyWebPageForDateTime)
                    Dim DaysLeft As Integer = 0
                    If Not IsDBNull(uRow("ExpireDateDT")) Then DaysLeft = (CDate(uRow("ExpireDateDT")).Date - OnlineNow.Date).Days
                    If DaysLeft > 0 Then
                        Dim rowsAffected As Integer = myS.ExecuteSqlCommand("UPDATE " & tblUsers & " SET `IsFrozen` = 1, `FrozenDT` = @frozendt, `DaysLeftWhenFrozen` = @daysleft, `ExpireDate` = @expiredate, `ID2` = @id2 WHERE `RealID` = @realid LIMIT 1",
                                                                            myS.GetParamArrayList("@frozendt", OnlineNow.ToString("yyyy-MM-dd HH:mm:ss"), "@daysleft", DaysLeft, "@expiredate", OnlineNow.ToString("dd/MM/yyyy"), "@id2", Enc.EncryptString(OnlineNow.ToString("dd/MM/yyyy")), "@realid", UserRealID), mysErr, False)
                        If rowsAffected = 1 Then
                            FreezeUser = SetUserProductCodeExpireDate(uRow("OtherInfo") & "", OnlineNow)
                        Else
                            ErrorMessage = "FreezeUser : Σφάλμα κατά την ενημέρωση του λογαριασμού. " & mysErr
                        End If
                    Else
                        ErrorMessage = "Ο λογαριασμός έχει ήδη λήξει, δεν έχει μέρες για να παγώσουν."
                    End If
                Else
                    ErrorMessage = "Ο λογαριασμός είναι ήδη παγωμένος."
                End If
            Else
                ErrorMessage = "Δεν βρέθηκε ο μαθητής με RealID " & UserRealID & ". " & mysErr
            End If
        Catch ex As Exception
            ErrorMessage = "FreezeUser : " & ex.Message
        End Try
    End Function

    ' Unfreezes the user: the account expires again as many days after today as it had left when it was frozen
    Public Function UnFreezeUser(UserRealID As Integer) As Boolean
        If Not IsUsagePasswordOK() Then Return False
        UnFreezeUser = False
        Try
            Dim mysErr As String = ""
            Dim uDataTable As DataTable = myS.GetDataTable("SELECT `IsFrozen`, `DaysLeftWhenFrozen`, `OtherInfo` FROM " & tblUsers & " WHERE `RealID` = @realid",
                                                           myS.GetParamArrayList("@realid", UserRealID), mysErr, False)
            If uDataTable IsNot Nothing AndAlso uDataTable.Rows.Count = 1 Then
                Dim uRow As DataRow = uDataTable.Rows(0)
                If sTools.gDBTools.GetNullableValue(Of Boolean)(uRow("IsFrozen"), False) Then
                    Dim NewExpireDate As Date = onDT.GetOnlineDateTime(True, True, 2, UseOnlyWebPageForDateTime).Date.AddDays(sTools.gDBTools.GetNullableValue(Of Integer)(uRow("DaysLeftWhenFrozen"), 0))
                    Dim rowsAffected As Integer = myS.ExecuteSqlCommand("UPDATE " & tblUsers & " SET `IsFrozen` = 0, `ExpireDate` = @expiredate, `ID2` = @id2 WHERE `RealID` = @realid LIMIT 1",
                                                                        myS.GetParamArrayList("@expiredate", NewExpireDate.ToString("dd/MM/yyyy"), "@id2", Enc.EncryptString(NewExpireDate.ToString("dd/MM/yyyy")), "@realid", UserRealID), mysErr, False)
                    If rowsAffected = 1 Then
                        UnFreezeUser = SetUserProductCodeExpireDate(uRow("OtherInfo") & "", NewExpireDate)
                    Else
                        ErrorMessage = "UnFreezeUser : Σφάλμα κατά την ενημέρωση του λογαριασμού. " & mysErr
                    End If
                Else
                    ErrorMessage = "Ο λογαριασμός δεν είναι παγωμένος."
                End If
            Else
                ErrorMessage = "Δεν βρέθηκε ο μαθητής με RealID " & UserRealID & ". " & mysErr
            End If
        Catch ex As Exception
            ErrorMessage = "UnFreezeUser : " & ex.Message
        End Try
    End Function

    ' The expire date of the product code in the student's OtherInfo follows the student's, as when the student is edited; a code that is not found once is left as it is
    Private Function SetUserProductCodeExpireDate(ProductCode As String, ExpireDate As Date) As Boolean
        SetUserProductCodeExpireDate = False
        If ProductCode = "" Then Return True
        Dim mysErr As String = ""
        Dim pcDataTable As DataTable = myS.GetDataTable("SELECT `ID` FROM `garnero_athina`.`tblProductCodesGlobal` WHERE `ProductCode` = @ProductCode", myS.GetParamArrayList("@ProductCode", ProductCode), mysErr, False)
        If pcDataTable Is Nothing Then
            ErrorMessage = "Σφάλμα κατά την αναζήτηση του συσχετιζόμενου κωδικού προϊόντος. Σφάλμα : " & mysErr
        ElseIf pcDataTable.Rows.Count <> 1 Then
            SetUserProductCodeExpireDate = True
        ElseIf cManager.UpdateProductCode(pcDataTable.Rows(0)("ID"), "UPDATE `garnero_athina`.`tblProductCodesGlobal` SET `ExpireDate` = @ExpireDate WHERE `ID` = @ID LIMIT 1",
                                          myS.GetParamArrayList("@ExpireDate", ExpireDate.ToString("yyyy/MM/dd"), "@ID", pcDataTable.Rows(0)("ID"))) Then
            SetUserProductCodeExpireDate = True
        Else
            ErrorMessage = "Σφάλμα κατά την ενημέρωση της ημερομηνίας λήξης του συσχετισμένου κωδικού προϊόντος. Σφάλμα : " & cManager.GetErrorMessage
        End If
    End Function

#End Region

End Class
