' Wraps one MySQL-backed DataTable so that loads and commands run on a background thread while
' callers poll its state, and so that row edits are applied to the local table at once and then
' queued as SQL transactions on a shared AsyncDTPool. GetDataTableInThread and
' ExecuteSqlCommandInThread set curDTState to Loading or Executing and start a worker. The worker
' moves the state to DataReady or LoadFailed and stores the table, the inserted ID, the row count
' or the error text for the getters. SelectRows, UpdateRow, InsertRow and DeleteRow build
' parameterised SQL and hand it to the pool, which runs it later and calls back into this object.
Imports System.Threading

<ComClass("02D0D908-E004-4216-B2DD-C3CE9EF7CD00", "92C1C4F7-0721-4010-9635-7E2A8F522475", "6D964EED-E4B9-49cb-916B-196097BB72CF")> _
Public Class AscyncDT

    Public Const ClassId As String = "02D0D908-E004-4216-B2DD-C3CE9EF7CD00"
    Public Const InterfaceId As String = "92C1C4F7-0721-4010-9635-7E2A8F522475"
    Public Const EventsId As String = "6D964EED-E4B9-49cb-916B-196097BB72CF"

    ''' <summary>
    ''' Loading and Executing are set by the thread starters and WaitingInQueue by SelectRows; the
    ''' workers end in DataReady or LoadFailed, which the aliases below share.
    ''' </summary>
    Public Enum DTStates As Integer
        NotLoaded = 0
        Loading = 1
        DataReady = 2
        LoadFailed = 3
        Executing = 4
        InInsertState = 5
        WaitingInQueue = 6
        ' The names its callers wait on: a load or command done, or failed.
        Complete = DataReady
        Idle = DataReady
        ErrorInLoad = LoadFailed
        ErrorWhileFetchData = LoadFailed
    End Enum

    Public Enum InsertStates As Integer
        NotInInsertState = 0
        WaitingForOnlineIDs = 1
        InsertComplete = 2
    End Enum

    ''' <summary>
    ''' Passed as Object to the loading thread; the worker reads its fields late-bound, and treats
    ''' rm after the call as the error text.
    ''' </summary>
    Public Structure GetDataTableParams
        Dim SqlStr As String
        Dim Params As ArrayList
        Dim rm As String
        Dim SuppressMsgBoxOnReturnConnection As Boolean  'if an error happens on retrieving this connection, dont show the error message
    End Structure

    ''' <summary>
    ''' Passed as Object to the command thread; ReturnIDInserted decides whether the server's
    ''' integer result is stored as the new ID or as a row count.
    ''' </summary>
    Public Structure ExecuteSqlCommandParams
        Dim SqlStr As String
        Dim Params As ArrayList
        Dim rm As String
        Dim ReturnIDInserted As Boolean
    End Structure

    ''' <summary>
    ''' Extra column added to every loaded table; 0 means the row has no pending insert, otherwise
    ''' it holds the pool transaction ID returned for that row's INSERT.
    ''' </summary>
    Public Const InsertTransactionIDColumnName As String = "__InsertTransactionID"

    Private curDTState As DTStates
    Private LoadStartTime As Date
    Private ErrorMessage As String
    Private RowsAffected As Integer
    Private IDInserted As Integer
    Public myServ As mySQLServer
    Public myDT As DataTable
    Public LoadingThread As Thread
    Private DTPool As AsyncDTPool
    Private mySQLServerHost As String
    Private mySQLUsers As String
    Private mySQLUsersPasswords As String

    ''' <summary>
    ''' Builds this object's own mySQLServer from the host and credentials; an external connection
    ''' string is applied only when the external server is chosen. The pool is kept so the edit
    ''' methods can queue transactions on it.
    ''' </summary>
    Public Sub New(ByVal mySQLServerHost As String, ByVal mySQLUsers As String, ByVal mySQLUsersPasswords As String, ByVal mySQLServerConn As mySQLServer.mySQLServers, ByRef DTPool As AsyncDTPool, Optional ByVal ExternalmySQLConnectionString As String = "")
        Me.mySQLServerHost = mySQLServerHost
        Me.mySQLUsers = mySQLUsers
        Me.mySQLUsersPasswords = mySQLUsersPasswords
        myServ = New mySQLServer(Me.mySQLServerHost, Me.mySQLUsers, Me.mySQLUsersPasswords, "00105105400100104<5<:04Z4<51049", mySQLServerConn, False)
        If mySQLServerConn = mySQLServer.mySQLServers.external Then
            myServ.SetExternalmySQLServer(ExternalmySQLConnectionString)
        End If
        curDTState = DTStates.NotLoaded
        Me.DTPool = DTPool
    End Sub

    ''' <summary>
    ''' Returns at once; callers poll GetCurrenctDataTableState until it leaves Loading, and
    ''' SecondsLoading measures from the LoadStartTime set here.
    ''' </summary>
    Public Sub GetDataTableInThread(ByVal SqlStr As String, ByVal Params As ArrayList, ByRef rm As String, Optional ByVal SuppressMsgBoxOnReturnConnection As Boolean = False)
        Dim p As New GetDataTableParams
        p.SqlStr = SqlStr
        curDTState = DTStates.Loading
        LoadStartTime = Now()
        p.Params = Params
        p.SuppressMsgBoxOnReturnConnection = SuppressMsgBoxOnReturnConnection
        LoadingThread = New Thread(AddressOf Me.GetDataTable)
        LoadingThread.Start(p)
    End Sub

    ''' <summary>
    ''' Runs on the loading thread; a Nothing table counts as failure and the rm text becomes
    ''' ErrorMessage.
    ''' </summary>
    Private Sub GetDataTable(ByVal dtParams As Object)
        Try
            Me.myDT = myServ.GetDataTable(dtParams.SqlStr, dtParams.Params, dtParams.rm, dtParams.SuppressMsgBoxOnReturnConnection)
            If Me.myDT IsNot Nothing Then
                ' A loaded table gets the transaction column with default 0, so existing rows read
                ' as having no pending insert.
                Dim x As New Data.DataColumn(InsertTransactionIDColumnName, Type.GetType("System.Int16"))
                x.DefaultValue = 0
                Me.myDT.Columns.Add(x)  'add the insert transaction column for dealing with offline inserts.
                curDTState = DTStates.DataReady
                Exit Sub
            End If
            curDTState = DTStates.LoadFailed
            ErrorMessage = dtParams.rm
        Catch ex As Exception
            curDTState = DTStates.LoadFailed
            MsgBox("GetDataTable : " & ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Like GetDataTableInThread, but the state is Executing and the result is read with
    ''' GetIDInserted or GetRowsAffectedCount.
    ''' </summary>
    Public Sub ExecuteSqlCommandInThread(ByVal SqlStr As String, ByVal Params As ArrayList, ByRef rm As String, ByVal ReturnIDInserted As Boolean)
        Dim p As New ExecuteSqlCommandParams
        p.SqlStr = SqlStr
        curDTState = DTStates.Executing
        LoadStartTime = Now()
        p.Params = Params
        p.ReturnIDInserted = ReturnIDInserted
        LoadingThread = New Thread(AddressOf Me.ExecuteSqlCommand)
        LoadingThread.Start(p)
    End Sub

    ''' <summary>
    ''' The local RowsAffected hides the field; Me.RowsAffected is the field the getter reads.
    ''' </summary>
    Private Sub ExecuteSqlCommand(ByVal dtParams As Object)
        Dim RowsAffected As Integer
        Try
            RowsAffected = Me.myServ.ExecuteSqlCommand(dtParams.SqlStr, dtParams.Params, dtParams.rm, dtParams.ReturnIDInserted)

            ' An empty rm means success; the single integer result goes to IDInserted or to the
            ' row count, never to both.
            If dtParams.rm = "" Then
                If dtParams.ReturnIDInserted Then
                    IDInserted = RowsAffected
                Else
                    Me.RowsAffected = RowsAffected
                End If
                curDTState = DTStates.DataReady
                Exit Sub
            End If
            ' On a reported error both results are set to -1, so a caller reading either one can
            ' tell the command failed.
            curDTState = DTStates.LoadFailed
            ErrorMessage = dtParams.rm
            IDInserted = -1
            Me.RowsAffected = -1
        Catch ex As Exception
            curDTState = DTStates.LoadFailed
            MsgBox("ExecuteSqlCommand : " & ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Drops the current table so nothing stale is read, then queues a select; the pool is expected
    ''' to reload this object's table when it runs.
    ''' </summary>
    Public Sub SelectRows(ByVal SqlStr As String, ByVal Params As ArrayList)
        'this sub will set the pool action to 'select'
        'then the pool must execute with mysql, then
        'call our DataTransaction callback sub to re-load this DT.

        'clear out our datatable if we have one already
        If Not Me.myDT Is Nothing Then
            Me.myDT.Clear()
            Me.myDT.Dispose()
            Me.myDT = Nothing
        End If
        curDTState = DTStates.WaitingInQueue
        Me.DTPool.AddDataTransaction(Me, SqlStr, Params, AsyncDTPool.TransactionTypes.SelectData)
    End Sub

    Public Sub UpdateRow(ByVal RowToUpdate As DataRow, ByVal UpdateList As ArrayList, Optional ByVal IDName As String = "ID")
        Dim SqlStr As String
        Dim Params As New ArrayList
        Dim sp As mySQLServer.SqlParam
        Dim UpdatedValue As Boolean
        Try
            SqlStr = "UPDATE `" & Me.myDT.TableName & "` SET"
            'build up our sql string and params arraylist
            'add the item on our update list
            For i As Integer = 0 To UpdateList.Count - 1
                sp = UpdateList.Item(i)
                ' Boolean columns take a real Boolean in the row, while the SQL parameter is given
                ' the integer text of that value.
                If RowToUpdate.Table.Columns(sp.ParamName).DataType.ToString = "System.Boolean" Then
                    UpdatedValue = CType(sp.ParamValue, Boolean)
                    RowToUpdate.Item(sp.ParamName) = UpdatedValue
                    sp.ParamValue = CStr(CInt(UpdatedValue))
                Else
                    RowToUpdate.Item(sp.ParamName) = sp.ParamValue
                End If
                SqlStr = SqlStr & " `" & sp.ParamName & "` = @" & sp.ParamName & ", "

                ' The @ prefix is added only after the name has been used to look up the column
                ' and to build the SET text.
                sp.ParamName = "@" & sp.ParamName
                Params.Add(sp)
            Next
            ' The local table is committed before the server update has run, so the row shows the
            ' new values at once.
            Me.myDT.AcceptChanges()
            ' Trims the trailing ", " left by the loop.
            SqlStr = SqlStr.Substring(0, SqlStr.Count - 2)
            'add the final piece to our sql command which is the WHERE statement
            SqlStr = SqlStr & " WHERE " & IDName & " = @Where" & IDName
            ' The WHERE parameter reuses sp, which still holds the last update entry, so only its
            ' name and value are replaced.
            sp.ParamName = "@Where" & IDName
            sp.ParamValue = RowToUpdate(IDName).ToString
            Params.Add(sp)

            'assuming everything is going smoothly, lets add our UPDATE transaction
            'on the transaction table, the pool should handle the rest.
            Me.DTPool.AddDataTransaction(Me, SqlStr, Params, AsyncDTPool.TransactionTypes.UpdateData)
        Catch ex As Exception
            Me.ErrorMessage = "AsyncDT.UpdateRow : " & ex.Message
            MsgBox(Me.ErrorMessage, MsgBoxStyle.Exclamation)
        End Try
    End Sub

    ''' <summary>
    ''' Sends every column except the ID column and the transaction column through UpdateRow, so the
    ''' whole row is rewritten on the server.
    ''' </summary>
    Public Sub UpdateEntireRow(ByVal RowToUpdate As DataRow, Optional ByVal IDName As String = "ID")
        Try
            Dim UpdateList As New ArrayList
            Dim UpdateParam As mySQLServer.SqlParam
            For i As Integer = 0 To RowToUpdate.Table.Columns.Count - 1
                Dim CurrentColumn As DataColumn = RowToUpdate.Table.Columns(i)
                If CurrentColumn.ColumnName <> IDName And CurrentColumn.ColumnName <> InsertTransactionIDColumnName Then
                    UpdateParam.ParamName = CurrentColumn.ColumnName
                    UpdateParam.ParamValue = RowToUpdate(CurrentColumn.ColumnName)
                    UpdateList.Add(UpdateParam)
                End If
            Next
            Me.UpdateRow(RowToUpdate, UpdateList, IDName)
        Catch ex As Exception
            Me.ErrorMessage = "AsyncDT.UpdateEntireRow : " & ex.Message
            MsgBox(Me.ErrorMessage, MsgBoxStyle.Exclamation)
        End Try
    End Sub

    ''' <summary>
    ''' InsertOffline adds the row to the local table and InsertOnline queues the INSERT; either can
    ''' run alone. step2 records how far the method got so the error message names the failing
    ''' stage.
    ''' </summary>
    Public Sub InsertRow(ByVal RowToInsert As DataRow, ByVal WaitForOnlineID As Boolean, Optional ByVal IDName As String = "ID", Optional ByVal InsertOffline As Boolean = True, Optional ByVal InsertOnline As Boolean = True)
        Dim SqlStr As String
        Dim Params As New ArrayList
        Dim sp As mySQLServer.SqlParam
        Dim SqlParamString As String
        Dim TransID As Integer
        Dim step2 As String = Nothing
        Try
            'we need to first loop through and make sure we have a value for each column that we 
            'will be inserting.  if we dont have a value and its a reqired column we will not be able to insert
            'we will check for that here

            If InsertOffline Then
                step2 = "1"
                For i As Integer = 0 To Me.myDT.Columns.Count - 1
                    Dim CurrentColumn As DataColumn = RowToInsert.Table.Columns(i)
                    If CurrentColumn.ColumnName <> IDName And CurrentColumn.ColumnName <> InsertTransactionIDColumnName Then
                        'now lets make sure we actually have a value for this column
                        If IsDBNull(RowToInsert.Item(CurrentColumn.ColumnName)) Then
                            If CurrentColumn.DataType Is GetType(String) Then
                                RowToInsert.Item(CurrentColumn.ColumnName) = ""
                            ElseIf CurrentColumn.DataType Is GetType(Boolean) Then
                                RowToInsert.Item(CurrentColumn.ColumnName) = False
                            ElseIf CurrentColumn.DataType Is GetType(Date) Then
                                RowToInsert.Item(CurrentColumn.ColumnName) = "2010-01-01 00:00:01"
                            Else
                                RowToInsert.Item(CurrentColumn.ColumnName) = "0"
                            End If
                        End If
                    End If
                Next

                ' New rows go to position 0, so they appear first in the table.
                Me.myDT.Rows.InsertAt(RowToInsert, 0)

                step2 = "2"
                Me.myDT.AcceptChanges()
            End If
            If InsertOnline Then
                'now we have the row inserted into the datatable, we can continue
                'lets build our insert sql command
                step2 = "3"
                ' The ID column is left out so the server assigns it; for columns ID, Name, Active
                ' and the transaction column this yields "INSERT INTO `t` (`Name`,`Active`) VALUES
                ' (@Name, @Active)".
                SqlStr = "INSERT INTO `" & Me.myDT.TableName & "` ("
                For i As Integer = 0 To RowToInsert.Table.Columns.Count - 1
                    Dim CurrentColumn As DataColumn = RowToInsert.Table.Columns(i)
                    If CurrentColumn.ColumnName <> IDName And CurrentColumn.ColumnName <> InsertTransactionIDColumnName Then
                        SqlStr = SqlStr & "`" & CurrentColumn.ColumnName & "`,"
                    End If
                Next
                ' Removes the trailing comma after the column list; the value list below ends in
                ' ", " and is trimmed by 2.
                SqlStr = SqlStr.Substring(0, SqlStr.Count - 1)
                SqlStr = SqlStr & ") VALUES ("
                For i As Integer = 0 To RowToInsert.Table.Columns.Count - 1
                    Dim CurrentColumn As DataColumn = RowToInsert.Table.Columns(i)
                    If CurrentColumn.ColumnName <> IDName And CurrentColumn.ColumnName <> InsertTransactionIDColumnName Then
                        SqlStr = SqlStr & "@" & CurrentColumn.ColumnName & ", "
                        sp.ParamName = "@" & CurrentColumn.ColumnName
                        If CurrentColumn.DataType Is GetType(Boolean) Then
                            SqlParamString = CStr(CInt(RowToInsert.Item(CurrentColumn.ColumnName)))
                        ElseIf CurrentColumn.DataType Is GetType(Date) Then
                            Dim currDateTime As New onlineDateTime
                            ' Dates are passed in the text form given by
                            ' onlineDateTime.ConvertDateTimeToMySQL.
                            SqlParamString = currDateTime.ConvertDateTimeToMySQL(CDate(RowToInsert.Item(CurrentColumn.ColumnName)))
                        Else
                            SqlParamString = RowToInsert.Item(CurrentColumn.ColumnName)
                        End If
                        sp.ParamValue = SqlParamString
                        Params.Add(sp)
                    End If
                Next
                SqlStr = SqlStr.Substring(0, SqlStr.Count - 2)
                SqlStr = SqlStr & ")"

                step2 = "4"
                'assuming everything is going smoothly, lets add our INSERT transaction
                'on the transaction table, the pool should handle the rest.
                TransID = Me.DTPool.AddDataTransaction(Me, SqlStr, Params, RowToInsert, IDName)

                step2 = "5"
                'lets tie this insert transaction with the row we inserted above.
                RowToInsert.Item(InsertTransactionIDColumnName) = TransID

                step2 = "6"
                ' Blocks the caller, checking every 10 ms, until the pool reports the transaction
                ' done; with no completion the loop does not end.
                If WaitForOnlineID Then
                    'we are going to wait for mysql to insert our row and return our new mysql id.
                    'when that happens, the pool will update our datatable and set the new
                    'id
                    Do
                        Thread.Sleep(10)
                    Loop Until Me.DTPool.IsDataTransactionComplete(TransID)
                End If
                step2 = "7"
            End If
        Catch ex As Exception
            Me.ErrorMessage = "AsyncDT.InsertRow (" & step2 & ")  : " & ex.Message
            MsgBox(Me.ErrorMessage, MsgBoxStyle.Exclamation)
        End Try
    End Sub

    ''' <summary>
    ''' The key value is read before the row is removed, and the row leaves the local table before
    ''' the DELETE is queued. Errors are not caught here and reach the caller.
    ''' </summary>
    Public Sub DeleteRow(ByVal RowToDelete As DataRow, Optional ByVal IDName As String = "ID")
        Dim SqlStr As String
        Dim Params As New ArrayList
        Dim sp As mySQLServer.SqlParam

        SqlStr = "DELETE FROM `" & Me.myDT.TableName & "` WHERE `" & IDName & "` = @" & IDName
        sp.ParamName = "@" & IDName
        sp.ParamValue = RowToDelete(IDName)
        Params.Add(sp)

        'assuming everything is going smoothly, lets add our DELETE transaction
        'on the transaction table, the pool should handle the rest.
        Me.myDT.Rows.Remove(RowToDelete)
        Me.myDT.AcceptChanges()
        Me.DTPool.AddDataTransaction(Me, SqlStr, Params, AsyncDTPool.TransactionTypes.DeleteData)
    End Sub

    ''' <summary>
    ''' Reading clears the message, so each error is returned once and a second call gives "".
    ''' </summary>
    Public Function GetErrorMessage() As String
        SyncLock (Me)
            GetErrorMessage = ErrorMessage
            ErrorMessage = ""
        End SyncLock
    End Function

    Public Function GetCurrenctDataTableState() As DTStates
        SyncLock (Me)
            GetCurrenctDataTableState = curDTState
        End SyncLock
    End Function

    ''' <summary>
    ''' Abort is used only while the worker thread is still alive.
    ''' </summary>
    Public Sub AbortLoading()
        If Me.LoadingThread.IsAlive Then
            Me.LoadingThread.Abort()
        End If
    End Sub

    Public Function GetIDInserted() As Integer
        SyncLock (Me)
            GetIDInserted = IDInserted
        End SyncLock
    End Function

    Public Function GetRowsAffectedCount() As Integer
        SyncLock (Me)
            GetRowsAffectedCount = Me.RowsAffected
        End SyncLock
    End Function

    ''' <summary>
    ''' Counts only during Loading; Executing and every other state give 0. DateDiff counts second
    ''' boundaries, so a load started 12.9 s ago may report 12 or 13.
    ''' </summary>
    Public Function SecondsLoading() As Integer
        If curDTState = DTStates.Loading Then
            Return DateDiff(DateInterval.Second, LoadStartTime, Now())
        Else
            Return 0
        End If
    End Function
End Class
