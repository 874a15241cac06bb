' Queues SQL requests against AscyncDT objects and runs them one at a time on a single background
' thread started by the constructor. Callers queue work through AddDataTransaction, which blocks
' while the queue is full and returns a sequential ID. WatchAndExecute dequeues an item, starts
' it, then polls its state until it reports DataReady or LoadFailed, retrying failures a fixed
' number of times. Callers poll IsDataTransactionComplete with the returned ID, and can pause,
' resume or stop the worker through flags it reads on each pass.
Imports System.Threading

<ComClass(AsyncDTPool.ClassId, AsyncDTPool.InterfaceId, AsyncDTPool.EventsId)> _
Public Class AsyncDTPool
    Implements System.IDisposable

#Region "COM GUIDs"
    Public Const ClassId As String = "D9AAF01C-C716-4d67-825C-6A786A36CA66"
    Public Const InterfaceId As String = "78DE7636-0495-418a-BDFD-DEB2B6719310"
    Public Const EventsId As String = "796F54F2-D990-4ee6-AC17-FA1483291F7E"
#End Region

    Protected disposed As Boolean = False

#Region "Transaction Handling"
    ''' <summary>
    ''' One queued request. For InsertOneRow the worker writes the new ID into DataRowInserted under
    ''' the column named by IDName.
    ''' </summary>
    Public Structure DataTransactionParams
        Public DataTransactionID As Integer
        Public myDT As AscyncDT
        Public SqlStr As String
        Public ParamsArray As ArrayList
        Public TransactionType As TransactionTypes
        Public rm As String
        Public DataRowInserted As DataRow
        Public IDName As String '--how to get ID for insertion.
    End Structure


    ''' <summary>
    ''' Only SelectData and InsertOneRow get their own branch in WatchAndExecute. UpdateData,
    ''' InsertData and DeleteData all take the command path with False as the last argument.
    ''' DeleteData has no explicit value, so it takes 5.
    ''' </summary>
    Public Enum TransactionTypes
        SelectData = 1
        UpdateData = 2
        InsertData = 3
        InsertOneRow = 4
        DeleteData

    End Enum

    Public Enum TransactionFailBehaviours
        GoToNextTransactionImmediatelly = 0
        TryAgainForALimitedCount = 1
        DontLeaveTransactionUnlessSuccessful = 2
    End Enum

    ''' <summary>
    ''' Callers enqueue and the worker thread dequeues, and both take SyncLock Me for those calls.
    ''' </summary>
    Private DTQueue As New Queue(Of DataTransactionParams)
    Private WatchThread As Threading.Thread
    Private StopSignal As Boolean = False
    Private MaxQueue As Integer
    ''' <summary>
    ''' Last ID handed out. It starts at 0, so the first ID is 1, and it only grows, which
    ''' IsDataTransactionComplete relies on.
    ''' </summary>
    Private DataTransactionCount As Integer
    ''' <summary>
    ''' ID of the item last dequeued by the worker. It stays 0 until the first dequeue.
    ''' </summary>
    Private CurrentDataTransactionID As Integer

    ''' <summary>
    ''' True from when the worker starts an item until the item reaches DataReady or uses up its
    ''' tries.
    ''' </summary>
    Private DataTransactionInProgress As Boolean
    Private StopAfterAllTransactionsAreComplete As Boolean = False
    Private PoolPaused As Boolean = False

    ''' <summary>
    ''' Maximum attempts per item, counting the first one.
    ''' </summary>
    Private NumberOfTriesPerDataTransaction As Integer
    ''' <summary>
    ''' Set by the worker after an item's final failure. GetErrorMessage reads and clears it.
    ''' </summary>
    Private ErrorMessage As String
#End Region ' Transaction Members

#Region "Constructor/Destructor"
    ''' <summary>
    ''' The worker thread starts here, so items can be queued right after construction. If
    ''' MaxQueueAllowed is 0 or less, the wait loop in AddDataTransactionToQueue never ends.
    ''' </summary>
    Public Sub New(ByVal MaxQueueAllowed As Integer)

        MaxQueue = MaxQueueAllowed
        DataTransactionCount = 0
        DataTransactionInProgress = False
        NumberOfTriesPerDataTransaction = 3 '--def.
        WatchThread = New Thread(AddressOf WatchAndExecute)
        WatchThread.Start()
    End Sub

    ' Protected implementation of Dispose pattern. 
    Protected Overridable Sub Dispose(ByVal disposing As Boolean)
        If Not disposed Then
            If WatchThread IsNot Nothing Then

                ' Abort ends the worker at once, even while an item is in flight.
                If WatchThread.IsAlive Then WatchThread.Abort()

            End If
        End If
        disposed = True

    End Sub


    Public Sub Dispose() Implements IDisposable.Dispose
        ' Do not remove this.
        Me.Dispose(True)
        ' Prevents finalization code for this object from executing a second time.
        GC.SuppressFinalize(Me)
    End Sub

#End Region

    ''' <summary>
    ''' Returns the last final-failure message and clears it, so a second call returns an empty
    ''' string.
    ''' </summary>
    Public Function GetErrorMessage() As String
        SyncLock Me
            GetErrorMessage = ErrorMessage 'this is why we use the sync lock here.
            ErrorMessage = ""
        End SyncLock
    End Function

    ''' <summary>
    ''' When the insert succeeds, the worker writes the inserted ID into DataRowInserted(IDName) and
    ''' sets its __InsertTransactionID column to 0, so the row must have both columns.
    ''' </summary>
    Public Function AddDataTransaction(ByVal aDT As AscyncDT, ByVal SqlStr As String, ByVal ParamsArray As ArrayList, ByRef DataRowInserted As DataRow, ByVal IDName As String) As Integer

        Dim DataTransactionID As Integer = AddDataTransactionToQueue(aDT, SqlStr, ParamsArray, TransactionTypes.InsertOneRow, DataRowInserted, IDName)

        Return DataTransactionID

    End Function


    ''' <summary>
    ''' Returns the new ID, or -1 if queuing failed. InsertOneRow passed here carries no row, so the
    ''' worker skips the ID write-back.
    ''' </summary>
    Public Function AddDataTransaction(ByVal aDT As AscyncDT, ByVal SqlStr As String, ByVal ParamsArray As ArrayList, ByVal TransactionType As TransactionTypes) As Integer
        '--external thread can queue up data transactions with this.

        AddDataTransaction = AddDataTransactionToQueue(aDT, SqlStr, ParamsArray, TransactionType, Nothing, "")

    End Function

    Private Function AddDataTransactionToQueue(ByVal aDT As AscyncDT, ByVal SqlStr As String, ByVal ParamsArray As ArrayList, ByVal TransactionType As TransactionTypes, ByRef DataRowInserted As DataRow, ByVal IDName As String) As Integer

        Dim dataTransaction As New DataTransactionParams
        Dim DataTransactionID As Integer = -1
        Dim waiting_time_seconds As Integer
        Dim time_out_in_seconds As DateTime

        Try
            ' Start of the current wait period. It is reset each time the warning is shown.
            time_out_in_seconds = CType(Now, DateTime)

            ' Blocks the caller in 200 ms steps until the worker has dequeued enough items. There
            ' is no overall limit, only a warning each period.
            Do While DTQueue.Count >= MaxQueue

                Thread.Sleep(200)

                waiting_time_seconds = DateDiff(DateInterval.Second, time_out_in_seconds, Now)

                ' DateDiff with Second counts whole-second boundaries, so a check at 31 s shows
                ' the warning and restarts the period.
                If DateDiff(DateInterval.Second, time_out_in_seconds, Now) > 30 Then

                    MsgBox("AsyncDTPool.AddDataTransactionToQueue : Υπάρχει αρκετή κίνηση στον server μας αυτή την ώρα. Θα χρειαστεί να περιμένετε λίγο.", MsgBoxStyle.Exclamation)

                    time_out_in_seconds = CType(Now, DateTime)
                End If

            Loop

            '-- dont use Do..until because when the pool is full it will cause a condition of infinite loop.

            If DTQueue.Count < MaxQueue Then

                ' Gives the item the next sequential ID, 1 for the first.
                DataTransactionCount += 1
                With dataTransaction
                    .DataTransactionID = DataTransactionCount
                    .myDT = aDT
                    .SqlStr = SqlStr
                    .ParamsArray = ParamsArray
                    .TransactionType = TransactionType
                    .rm = ""
                    .DataRowInserted = DataRowInserted
                    .IDName = IDName
                End With

                SyncLock Me
                    DTQueue.Enqueue(dataTransaction)
                End SyncLock
                DataTransactionID = dataTransaction.DataTransactionID

            Else
                ' Reached only if the queue filled again between the wait loop's last check and
                ' this one. The item is then dropped and -1 is returned.
                MsgBox("AddDataTransactionToQueue : Το μέγεθος της ουράς ξεπέρασε το όριο. Αυτή η λειτουργία δεν προστέθηκε στην ουρά. [ " & SqlStr & " ]")
            End If

        Catch ex As Exception
            ' Any exception while waiting or queuing is shown to the user and reported as -1.
            DataTransactionID = -1
            MsgBox("AddDataTransactionToQueue : " & ex.Message)
        End Try

        AddDataTransactionToQueue = DataTransactionID
    End Function


    Private Sub WatchAndExecute()

        Dim dataTransaction As New DataTransactionParams
        Dim DeQeueudCount As Integer = 0
        Dim AskedToRepeat As Boolean = False
        Dim NumberOfTries As Integer = 0

        DataTransactionInProgress = False
        ' The loop ends at once on StopSignal, or, when stopping after completion, as soon as the
        ' queue has no entries left and no request is running.
        Do

            If Not PoolPaused Then

                ' And binds tighter than Or, so this reads as (nothing in progress and queue
                ' non-empty) or a retry is pending. A retry reruns the same item without
                ' dequeuing.
                If Not DataTransactionInProgress And DTQueue.Count > 0 Or AskedToRepeat Then
                    DataTransactionInProgress = True
                    If Not AskedToRepeat Then
                        SyncLock Me
                            ' Tries are reset only for a newly dequeued item, so the retries of
                            ' one item accumulate.
                            NumberOfTries = 0
                            dataTransaction = DTQueue.Dequeue
                            CurrentDataTransactionID = dataTransaction.DataTransactionID
                        End SyncLock
                    End If
                    AskedToRepeat = False

                    If dataTransaction.TransactionType = TransactionTypes.SelectData Then

                        ' Each branch only starts the request. The outcome is picked up below by
                        ' polling the object's state.
                        dataTransaction.myDT.GetDataTableInThread(dataTransaction.SqlStr, dataTransaction.ParamsArray, dataTransaction.rm, True)

                    ElseIf dataTransaction.TransactionType = TransactionTypes.InsertOneRow Then

                        dataTransaction.myDT.ExecuteSqlCommandInThread(dataTransaction.SqlStr, dataTransaction.ParamsArray, dataTransaction.rm, True)

                    Else
                        dataTransaction.myDT.ExecuteSqlCommandInThread(dataTransaction.SqlStr, dataTransaction.ParamsArray, dataTransaction.rm, False)
                    End If

                End If

                If DataTransactionInProgress Then
                    ' Any state other than DataReady or LoadFailed leaves the item in progress,
                    ' and the next pass checks again after the 100 ms sleep.
                    If dataTransaction.myDT.GetCurrenctDataTableState = AscyncDT.DTStates.DataReady Then

                        If dataTransaction.TransactionType = TransactionTypes.InsertOneRow Then
                            If Not dataTransaction.DataRowInserted Is Nothing Then
                                dataTransaction.DataRowInserted.Item(dataTransaction.IDName) = dataTransaction.myDT.GetIDInserted()
                                dataTransaction.DataRowInserted.Item("__InsertTransactionID") = 0 '--successfully inserted.
                            End If

                        End If

                        DataTransactionInProgress = False
                        AskedToRepeat = False

                    ElseIf dataTransaction.myDT.GetCurrenctDataTableState = AscyncDT.DTStates.LoadFailed Then

                        ' With 3 tries, failures 1 and 2 set AskedToRepeat, so the next pass
                        ' reruns the item. Failure 3 stores and shows the message, and the worker
                        ' moves on.
                        NumberOfTries += 1
                        If NumberOfTries < NumberOfTriesPerDataTransaction Then
                            AskedToRepeat = True
                        Else
                            AskedToRepeat = False
                            DataTransactionInProgress = False

                            ErrorMessage = dataTransaction.myDT.GetErrorMessage
                            MsgBox("AsyncDTPool.WatchAndExecute : " & ErrorMessage)

                        End If
                    End If


                End If

            End If '--if the pool is paused or not.

            ' Sleeps when there is nothing new to start, so an idle or busy worker polls every 100
            ' ms. With queued items and nothing in flight it loops again at once.
            If DTQueue.Count = 0 Or DataTransactionInProgress Or PoolPaused Then
                Thread.Sleep(100)

            End If

        Loop Until StopSignal Or (StopAfterAllTransactionsAreComplete And DTQueue.Count = 0 And Not DataTransactionInProgress)

    End Sub

    ''' <summary>
    ''' For example, with CurrentDataTransactionID 5 and nothing in progress, IDs 1 to 5 count as
    ''' complete and 6 does not. A failed item also counts as complete, because using up its tries
    ''' clears DataTransactionInProgress.
    ''' </summary>
    Public Function IsDataTransactionComplete(ByVal DataTransactionID As Integer) As Boolean
        ' IDs are handed out as 1, 2, 3 and run in queue order, so completion is judged only
        ' against the last ID taken from the queue. The queue itself is not inspected.
        If CurrentDataTransactionID > DataTransactionID Then
            IsDataTransactionComplete = True
        ElseIf CurrentDataTransactionID = DataTransactionID Then

            If DataTransactionInProgress Then
                IsDataTransactionComplete = False
            Else
                IsDataTransactionComplete = True
            End If

        Else
            '--CurrentDataTransactionID < DataTransactionID ....you have asked a transaction which has not started yet.
            IsDataTransactionComplete = False
        End If

    End Function

    ''' <summary>
    ''' True lets the worker drain the queue and finish the running item first. False ends the loop
    ''' after the current pass, leaving queued items unrun. Neither waits for the thread to end.
    ''' </summary>
    Public Sub StopPool(ByVal AfterAllTransactionsAreComplete As Boolean)
        SyncLock Me
            If AfterAllTransactionsAreComplete Then
                StopAfterAllTransactionsAreComplete = True
            Else
                StopSignal = True
            End If
        End SyncLock
    End Sub

    ''' <summary>
    ''' While paused, the worker neither starts items nor polls the one in flight. Queuing still
    ''' works up to the limit.
    ''' </summary>
    Public Sub PausePool()
        SyncLock Me
            PoolPaused = True
        End SyncLock

    End Sub

    Public Sub ResumePool()
        SyncLock Me
            PoolPaused = False
        End SyncLock

    End Sub

    ''' <summary>
    ''' Counts only queued items. A running item is no longer in the queue, so this can be True
    ''' while work is still in flight.
    ''' </summary>
    Public Function IsPoolEmpty() As Boolean
        If DTQueue.Count = 0 Then
            IsPoolEmpty = True
        Else
            IsPoolEmpty = False
        End If
    End Function

    ''' <summary>
    ''' True when the queue holds exactly MaxQueue items, the point at which AddDataTransaction
    ''' starts to wait.
    ''' </summary>
    Public Function HasPoolReachedQueueLimit() As Boolean
        If DTQueue.Count = MaxQueue Then
            HasPoolReachedQueueLimit = True
        Else
            HasPoolReachedQueueLimit = False
        End If
    End Function

End Class
