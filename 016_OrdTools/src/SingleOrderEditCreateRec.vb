' Loads one order into this form for viewing and editing: it fills fixed fields from the order,
' its type and its client, then rebuilds a column of read-only extra text boxes whose content
' depends on the order type. The constructor hooks dirty tracking onto the controls, and
' EditRecordExtraSetup then runs a chain of queries where each needs the one before. The order row
' names the per-type detail table, the detail rows are read from that table, and the payment
' status list is loaded to bind the status combo. Extra controls carry the ExtraOrderData_ prefix
' so that each load can find and drop the previous set before adding its own.
Imports sTools
Imports dbOnlineControls
Imports MySql.Data.MySqlClient

Public Class SingleOrderEditCreateRec
    Public Sub New()

        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        AttachDirtyEventToAllControls(Nothing)

    End Sub

    ''' <summary>
    ''' Returns True once the order, its detail table and the status list have all loaded. It shows
    ''' a message and returns False when any of those three queries returns Nothing.
    ''' </summary>
    Public Overrides Function EditRecordExtraSetup() As Boolean
        Try
            Dim CurSQL As String
            Dim ErrMessage As String = ""

            ' The decryptor is used only to turn the client's Title column into readable text for
            ' cboClientID.
            Dim l_Enc As New sTools.Encrypt("00105105400100104<5<:04Z4<51049")

            ' The joins bring the order-type columns, including MoreDataTable, and the client
            ' columns, including Title, into the same row, so every later step reads from Rows(0)
            ' of this one table.
            CurSQL = "SELECT * FROM `garnero_sales`.`tblOrders` as `ord` INNER JOIN `garnero_sales`.`tblOrdersTypes` as `ordt` ON `ord`.`cboOrderTypesID` = `ordt`.`ID` INNER JOIN `garnero_athina`.`tblClients` as `cli` ON `ord`.`cboClientID` = `cli`.`ID` WHERE `ord`.`ID` = @ID"

            ' A Nothing result signals a failed query, with the reason left in ErrMessage. A table
            ' with no rows is not Nothing, so Rows(0) below would throw and end in the Catch
            ' block.
            Dim l_OrdDt As DataTable = myServ.GetDataTable(CurSQL, myServ.GetParamArrayList("@ID", ID,
                "", "", "", "", "", "", "", "", "", "",
                "", "", "", "", "", "", "", "", "", "",
                "", "", "", "", "", "", "", "", "", "",
                "", "", "", "", "", "", "", "", "", "",
                "", "", "", "", "", "", "", "", "", "",
                "", "", "", "", "", "", "", "", "", "",
                "", "", "", "", "", "", "", "", "", "",
                "", "", "", "", "", "", "", "", "", "",
                "", "", "", "", "", "", "", "", "", "",
                "", "", "", "", "", "", "", ""), ErrMessage, False, -1, False, Nothing, Nothing)

            If Not l_OrdDt Is Nothing Then
                ' Table names cannot be bound as parameters, so the detail table name from the
                ' order-type row is concatenated in. The same @ID value is now matched against
                ' cboOrdersID instead of ID.
                CurSQL = "SELECT * FROM `garnero_sales`.`" & l_OrdDt.Rows(0)("MoreDataTable") & "` WHERE `cboOrdersID` = @ID"

                Dim l_OrdMoreDT As DataTable = myServ.GetDataTable(CurSQL, myServ.GetParamArrayList("@ID", ID,
                    "", "", "", "", "", "", "", "", "", "",
                    "", "", "", "", "", "", "", "", "", "",
                    "", "", "", "", "", "", "", "", "", "",
                    "", "", "", "", "", "", "", "", "", "",
                    "", "", "", "", "", "", "", "", "", "",
                    "", "", "", "", "", "", "", "", "", "",
                    "", "", "", "", "", "", "", "", "", "",
                    "", "", "", "", "", "", "", "", "", "",
                    "", "", "", "", "", "", "", "", "", "",
                    "", "", "", "", "", "", "", ""), ErrMessage, False, -1, False, Nothing, Nothing)

                ' The detail table is checked before the status list is fetched, so a failure here
                ' stops before any control is touched.
                If Not l_OrdMoreDT Is Nothing Then

                    CurSQL = "SELECT * FROM `garnero_sales`.`tblOrderPaymentStatues`"
                    ' This query has no parameters, so Nothing is passed instead of a parameter
                    ' list.
                    Dim l_OrdStatusDT As DataTable = myServ.GetDataTable(CurSQL, Nothing, ErrMessage, False, -1, False, Nothing, Nothing)

                    If Not l_OrdStatusDT Is Nothing Then
                        ' Fields are filled only after all three tables have loaded, so a failed
                        ' load leaves the previous values on screen.
                        IDLabel.Text = l_OrdDt.Rows(0)("ID")
                        OrderTitle.Text = l_OrdDt.Rows(0)("OrderTitle")
                        ' For a cboClientID of 42, the text becomes "42 - " followed by the
                        ' decrypted title.
                        cboClientID.Text = l_OrdDt.Rows(0)("cboClientID") & " - " & l_Enc.DecryptString(l_OrdDt.Rows(0)("Title"), False)
                        OrderPlacedDT.Value = l_OrdDt.Rows(0)("OrderPlacedDT")
                        NetSum.Value = l_OrdDt.Rows(0)("NetSum")
                        FPA.Value = l_OrdDt.Rows(0)("FPA")

                        ' DataSource, ValueMember and DisplayMember are set before SelectedValue
                        ' so that the stored OrderStatus can be matched against the OrderStatusID
                        ' column.
                        OrderStatus.DataSource = l_OrdStatusDT
                        OrderStatus.ValueMember = "OrderStatusID"
                        OrderStatus.DisplayMember = "Description"
                        OrderStatus.SelectedValue = l_OrdDt.Rows(0)("OrderStatus")

                        ' The Boolean columns are converted implicitly. A DBNull value throws here
                        ' and is reported by the Catch block.
                        OrderExecuted.Checked = l_OrdDt.Rows(0)("OrderExecuted")

                        ' A DateTimePicker cannot hold DBNull, so a missing date hides the picker
                        ' instead of showing a value.
                        If Not IsDBNull(l_OrdDt.Rows(0)("OrderActivatedDT")) Then
                            OrderActivatedDT.Value = l_OrdDt.Rows(0)("OrderActivatedDT")
                            OrderActivatedDT.Visible = True
                        Else
                            OrderActivatedDT.Visible = False
                        End If

                        If Not IsDBNull(l_OrdDt.Rows(0)("ValidUntilDT")) Then
                            ValidUntilDT.Value = l_OrdDt.Rows(0)("ValidUntilDT")
                            ValidUntilDT.Visible = True
                        Else
                            ValidUntilDT.Visible = False
                        End If

                        If Not IsDBNull(l_OrdDt.Rows(0)("PaidInTotalDT")) Then
                            PaidInTotalDT.Value = l_OrdDt.Rows(0)("PaidInTotalDT")
                            PaidInTotalDT.Visible = True
                        Else
                            PaidInTotalDT.Visible = False
                        End If

                        CreditUsed.Checked = l_OrdDt.Rows(0)("CreditUsed")
                        OrderCancelled.Checked = l_OrdDt.Rows(0)("OrderCancelled")

                        InvoiceNeeded.Checked = l_OrdDt.Rows(0)("InvoiceNeeded")
                        InvoiceIssued.Checked = l_OrdDt.Rows(0)("InvoiceIssued")

                        ' Unlike the other text fields, OrderNotes is read through
                        ' gDBTools.GetFieldValueIfNotDBNull rather than straight from the row.
                        OrderNotes.Text = gDBTools.GetFieldValueIfNotDBNull(l_OrdDt.Rows(0), "OrderNotes", False)

                        Dim l_ControlsToRemove() As String = Nothing
                        Dim ind As Integer = 0

                        ' Names are collected first and controls are removed afterwards, because
                        ' removing from Controls inside this index loop would shift the later
                        ' controls and skip some of them.
                        For i As Integer = 0 To Controls.Count - 1
                            If Controls(i).Name.StartsWith("ExtraOrderData_") Then
                                ' The array grows by one slot for each match. If no control
                                ' matches, it stays Nothing, which the check below relies on.
                                ReDim Preserve l_ControlsToRemove(ind)
                                l_ControlsToRemove(ind) = Controls(i).Name
                                ind += 1
                            End If
                        Next

                        If Not l_ControlsToRemove Is Nothing Then
                            For i As Integer = 0 To l_ControlsToRemove.Count - 1
                                ' Each name goes to myResizer.UnLoadControl and is then removed
                                ' from Controls by key, so both the resizer and the form drop the
                                ' old control.
                                myResizer.UnLoadControl(l_ControlsToRemove(i), Me)
                                Controls.RemoveByKey(l_ControlsToRemove(i))
                            Next
                        End If

                        'Logic for OrderTypes

                        If l_OrdDt.Rows(0)("cboOrderTypesID") = OrdersTools.OrdersTypes.Credit Then
                            ' A credit order gets a single box, taller and in a larger font than
                            ' the other types, showing CreditToAdd from the detail row.
                            myResizer.CreateTextBox("ExtraOrderData_CreditToAdd", l_OrdMoreDT.Rows(0)("CreditToAdd"), 835, 7, 313, 100, HorizontalAlignment.Left, False, Color.Transparent, Color.Black, "Calibri", 12, FontStyle.Regular, Me, True)
                        ElseIf l_OrdDt.Rows(0)("cboOrderTypesID") = OrdersTools.OrdersTypes.StudentPacket Then

                            ' The student product is looked up by the cboStudentProductsID of the
                            ' detail row, not by the order ID.
                            CurSQL = "SELECT * FROM `garnero_sales`.`tblStudentProducts` WHERE `ID` = @ID"

                            Dim l_StPrDt As DataTable = myServ.GetDataTable(CurSQL, myServ.GetParamArrayList("@ID", l_OrdMoreDT.Rows(0)("cboStudentProductsID").ToString(),
                                "", "", "", "", "", "", "", "", "", "",
                                "", "", "", "", "", "", "", "", "", "",
                                "", "", "", "", "", "", "", "", "", "",
                                "", "", "", "", "", "", "", "", "", "",
                                "", "", "", "", "", "", "", "", "", "",
                                "", "", "", "", "", "", "", "", "", "",
                                "", "", "", "", "", "", "", "", "", "",
                                "", "", "", "", "", "", "", "", "", "",
                                "", "", "", "", "", "", "", "", "", "",
                                "", "", "", "", "", "", "", ""), ErrMessage, False, -1, False, Nothing, Nothing)
                            ' When this lookup returns Nothing, only a message is shown, and the
                            ' method still reaches Return True.
                            If Not l_StPrDt Is Nothing Then
                                ' The three boxes step 835, 860, 885 in the third argument, 25
                                ' apart, matching their height of 25.
                                myResizer.CreateTextBox("ExtraOrderData_StudentProduct", l_StPrDt.Rows(0)("ProductName"), 835, 7, 313, 25, HorizontalAlignment.Left, False, Color.Transparent, Color.Black, "Calibri", 10, FontStyle.Regular, Me, True)
                                myResizer.CreateTextBox("ExtraOrderData_TotalUsers", "users : " & l_OrdMoreDT.Rows(0)("TotalUsers"), 860, 7, 313, 25, HorizontalAlignment.Left, False, Color.Transparent, Color.Black, "Calibri", 10, FontStyle.Regular, Me, True)
                                myResizer.CreateTextBox("ExtraOrderData_TotalHours", "hours : " & l_OrdMoreDT.Rows(0)("TotalHours"), 885, 7, 313, 25, HorizontalAlignment.Left, False, Color.Transparent, Color.Black, "Calibri", 10, FontStyle.Regular, Me, True)
                            Else
                                MsgBox("Σφάλμα tblStudentProducts : " & ErrMessage, MsgBoxStyle.Exclamation)
                            End If
                        ElseIf l_OrdDt.Rows(0)("cboOrderTypesID") = OrdersTools.OrdersTypes.SingleStudentPrepaid Or l_OrdDt.Rows(0)("cboOrderTypesID") = OrdersTools.OrdersTypes.SingleStudentNonPrepaid Then
                            ' The inner join on tblStudentProducts drops the row if the packet is
                            ' missing. The left join on tblAvailableProducts can leave ProductName
                            ' null, which is why that field is read through
                            ' GetFieldValueIfNotDBNull.
                            CurSQL = "SELECT `sp`.`ProductName` as `PacketName`, `ordS`.`OrderType`, `ordS`.`sStudentType`, `ordS`.`sName`, `ordS`.`sSurName`, `ordS`.`sUsername`, `av`.`ProductName`, `ordS`.`HoursBought`, `ordS`.`DurationBought` FROM `garnero_sales`.`tblOrdersStudents` as `ordS` INNER JOIN `garnero_sales`.`tblStudentProducts` as `sp` ON `ordS`.`cboStudentProductsID` = `sp`.`ID` LEFT JOIN `garnero_athina`.`tblAvailableProducts` as `av` ON `ordS`.`cboAvailableProductsID` = `av`.`ID` WHERE `ordS`.`cboOrdersID` = @ID"

                            Dim l_OrdSDT As DataTable = myServ.GetDataTable(CurSQL, myServ.GetParamArrayList("@ID", ID,
                                "", "", "", "", "", "", "", "", "", "",
                                "", "", "", "", "", "", "", "", "", "",
                                "", "", "", "", "", "", "", "", "", "",
                                "", "", "", "", "", "", "", "", "", "",
                                "", "", "", "", "", "", "", "", "", "",
                                "", "", "", "", "", "", "", "", "", "",
                                "", "", "", "", "", "", "", "", "", "",
                                "", "", "", "", "", "", "", "", "", "",
                                "", "", "", "", "", "", "", "", "", "",
                                "", "", "", "", "", "", "", ""), ErrMessage, False, -1, False, Nothing, Nothing)
                            ' l_X rises by 25 after each box: PacketName 835, ProductName 860,
                            ' StudentType 885, OrderType 910, UserInfo 935, HoursDuration 960.
                            Dim l_X As Integer = 835
                            ' If l_OrdSDT is Nothing, no extra boxes are created and no message is
                            ' shown.
                            If Not l_OrdSDT Is Nothing Then

                                myResizer.CreateTextBox("ExtraOrderData_PacketName", l_OrdSDT.Rows(0)("PacketName"), l_X, 7, 313, 25, HorizontalAlignment.Left, False, Color.Transparent, Color.Black, "Calibri", 10, FontStyle.Regular, Me, True)
                                l_X += 25
                                myResizer.CreateTextBox("ExtraOrderData_ProductName", gDBTools.GetFieldValueIfNotDBNull(l_OrdSDT.Rows(0), "ProductName", False), l_X, 7, 313, 25, HorizontalAlignment.Left, False, Color.Transparent, Color.Black, "Calibri", 10, FontStyle.Regular, Me, True)
                                l_X += 25

                                ' An sStudentType other than 1 or 2 creates no box, but l_X still
                                ' advances below, leaving an empty slot at 885.
                                If l_OrdSDT.Rows(0)("sStudentType") = 1 Then
                                    myResizer.CreateTextBox("ExtraOrderData_StudentType", "Home Μαθητής", l_X, 7, 313, 25, HorizontalAlignment.Left, False, Color.Transparent, Color.Black, "Calibri", 10, FontStyle.Regular, Me, True)
                                ElseIf l_OrdSDT.Rows(0)("sStudentType") = 2 Then
                                    myResizer.CreateTextBox("ExtraOrderData_StudentType", "School Μαθητής", l_X, 7, 313, 25, HorizontalAlignment.Left, False, Color.Transparent, Color.Black, "Calibri", 10, FontStyle.Regular, Me, True)
                                End If

                                l_X += 25

                                ' The OrderType value is tested the same way as sStudentType, with
                                ' 1 and 2 as the only handled values.
                                If l_OrdSDT.Rows(0)("OrderType") = 1 Then
                                    myResizer.CreateTextBox("ExtraOrderData_OrderType", "Νέος μαθητής", l_X, 7, 313, 25, HorizontalAlignment.Left, False, Color.Transparent, Color.Black, "Calibri", 10, FontStyle.Regular, Me, True)
                                ElseIf l_OrdSDT.Rows(0)("OrderType") = 2 Then
                                    myResizer.CreateTextBox("ExtraOrderData_OrderType", "Ανανέωση μαθητή", l_X, 7, 313, 25, HorizontalAlignment.Left, False, Color.Transparent, Color.Black, "Calibri", 10, FontStyle.Regular, Me, True)
                                End If

                                l_X += 25
                                ' This line joins the name and surname with a space and appends
                                ' the username in parentheses.
                                myResizer.CreateTextBox("ExtraOrderData_UserInfo", l_OrdSDT.Rows(0)("sName") & " " & l_OrdSDT.Rows(0)("sSurname") & " (" & l_OrdSDT.Rows(0)("sUsername") & ")", l_X, 7, 313, 25, HorizontalAlignment.Left, False, Color.Transparent, Color.Black, "Calibri", 10, FontStyle.Regular, Me, True)
                                l_X += 25
                                myResizer.CreateTextBox("ExtraOrderData_HoursDuration", "h:" & l_OrdSDT.Rows(0)("HoursBought") & " d:" & l_OrdSDT.Rows(0)("DurationBought"), l_X, 7, 313, 25, HorizontalAlignment.Left, False, Color.Transparent, Color.Black, "Calibri", 10, FontStyle.Regular, Me, True)
                            End If

                        ElseIf l_OrdDt.Rows(0)("cboOrderTypesID") = OrdersTools.OrdersTypes.SubscriptionCode Then
                            ' Every join here is a LEFT JOIN, so ProductName, SubscriptionName and
                            ' ProductCode may all be null, and each is read through
                            ' GetFieldValueIfNotDBNull.
                            CurSQL = "SELECT `ordSC`.`OrderType`, `ordSC`.`Duration`, `ordSC`.`HoursLimit`, `av`.`ProductName`, `avs`.`SubscriptionName`, `pcg`.`ProductCode` FROM `garnero_sales`.`tblOrdersSubscriptionCodes` as `ordSC` LEFT JOIN `garnero_athina`.`tblProductCodesGlobal` as `pcg` ON `ordSC`.`cboProductCodesGlobalID` = `pcg`.`ID` LEFT JOIN `garnero_athina`.`tblAvailableProducts` as `av` ON `pcg`.`cboAvailableProductsID` = `av`.`ID` LEFT JOIN `garnero_athina`.`tblAvailableSubscriptions` as `avs` ON `ordSC`.`cboAvailableSubscriptionsID` = `avs`.`ID` WHERE `ordSC`.`cboOrdersID` = @ID"

                            Dim l_OrdSDT As DataTable = myServ.GetDataTable(CurSQL, myServ.GetParamArrayList("@ID", ID,
                                "", "", "", "", "", "", "", "", "", "",
                                "", "", "", "", "", "", "", "", "", "",
                                "", "", "", "", "", "", "", "", "", "",
                                "", "", "", "", "", "", "", "", "", "",
                                "", "", "", "", "", "", "", "", "", "",
                                "", "", "", "", "", "", "", "", "", "",
                                "", "", "", "", "", "", "", "", "", "",
                                "", "", "", "", "", "", "", "", "", "",
                                "", "", "", "", "", "", "", "", "", "",
                                "", "", "", "", "", "", "", ""), ErrMessage, False, -1, False, Nothing, Nothing)
                            ' The boxes land at 835 (ProductName), 860 (SubscriptionName), 885
                            ' (ProductCode), 910 (CodeOrderType) and 935 (ProductCodeInfo).
                            Dim l_X As Integer = 835

                            If Not l_OrdSDT Is Nothing Then
                                myResizer.CreateTextBox("ExtraOrderData_ProductName", gDBTools.GetFieldValueIfNotDBNull(l_OrdSDT.Rows(0), "ProductName", False), l_X, 7, 313, 25, HorizontalAlignment.Left, False, Color.Transparent, Color.Black, "Calibri", 10, FontStyle.Regular, Me, True)
                                l_X += 25
                                myResizer.CreateTextBox("ExtraOrderData_SubscriptionName", gDBTools.GetFieldValueIfNotDBNull(l_OrdSDT.Rows(0), "SubscriptionName", False), l_X, 7, 313, 25, HorizontalAlignment.Left, False, Color.Transparent, Color.Black, "Calibri", 10, FontStyle.Regular, Me, True)
                                l_X += 25
                                myResizer.CreateTextBox("ExtraOrderData_ProductCode", gDBTools.GetFieldValueIfNotDBNull(l_OrdSDT.Rows(0), "ProductCode", False), l_X, 7, 313, 25, HorizontalAlignment.Left, False, Color.Transparent, Color.Black, "Calibri", 10, FontStyle.Regular, Me, True)
                                l_X += 25

                                ' An OrderType other than 1 or 2 skips the box but still advances
                                ' l_X, so ProductCodeInfo keeps its 935 position.
                                If l_OrdSDT.Rows(0)("OrderType") = 1 Then
                                    myResizer.CreateTextBox("ExtraOrderData_CodeOrderType", "Νέος κωδικός", l_X, 7, 313, 25, HorizontalAlignment.Left, False, Color.Transparent, Color.Black, "Calibri", 10, FontStyle.Regular, Me, True)
                                ElseIf l_OrdSDT.Rows(0)("OrderType") = 2 Then
                                    myResizer.CreateTextBox("ExtraOrderData_CodeOrderType", "Ανανέωση κωδικού", l_X, 7, 313, 25, HorizontalAlignment.Left, False, Color.Transparent, Color.Black, "Calibri", 10, FontStyle.Regular, Me, True)
                                End If

                                l_X += 25
                                ' Duration and HoursLimit are concatenated directly from the row,
                                ' so the text reads like "d: 12 - h: 40" for those values.
                                myResizer.CreateTextBox("ExtraOrderData_ProductCodeInfo", "d: " & l_OrdSDT.Rows(0)("Duration") & " - h: " & l_OrdSDT.Rows(0)("HoursLimit"), l_X, 7, 313, 25, HorizontalAlignment.Left, False, Color.Transparent, Color.Black, "Calibri", 10, FontStyle.Regular, Me, True)
                                ' After this step l_X is 960 and is not used again.
                                l_X += 25
                            End If
                        ElseIf l_OrdDt.Rows(0)("cboOrderTypesID") = OrdersTools.OrdersTypes.SchoolStudentsService Then

                        End If
                    Else
                        ' The status list failed to load, so the method returns False after the
                        ' order and detail rows have already been read but before any field is
                        ' set.
                        MsgBox("Σφάλμα κατά την φόρτωση των καταστάσων πληρωμής παραγγελίας. " & ErrMessage, MsgBoxStyle.Exclamation)
                        Return False
                    End If
                Else
                    ' The message includes the order ID and the ErrMessage text from the
                    ' detail-table query.
                    MsgBox("Σφάλμα κατά το άνοιγμα των επιπρόσθετων πληροφοριών της εγγραφής με ΙD = " & ID & " : " & ErrMessage, MsgBoxStyle.Exclamation)
                    Return False
                End If
                ' The method reaches this line whatever the order type, including types with no
                ' branch above, which get no extra boxes.
                Return True
            Else
                ' This path means the first query itself returned Nothing, so no field has been
                ' changed.
                MsgBox("Σφάλμα κατά το άνοιγμα της εγγραφής με ΙD = " & ID & " : " & ErrMessage, MsgBoxStyle.Exclamation)
                Return False
            End If

        Catch ex As Exception
            ' After the message, execution falls through to End Function, so the method returns
            ' the default Boolean value, False.
            MsgBox("SingleOrderEditCreateRec.EditRecordExtraSetup : " & ex.Message, MsgBoxStyle.Exclamation)
        End Try
    End Function
End Class
