''' <summary>
''' Loads each statement in TableLoadmySQLStatements into myDS on one background thread, in array
''' order. Statement i becomes the table named TableNames(i), so TableNames needs at least as many
''' entries as there are statements.
''' </summary>
Public Class mySQLDataLoader

    Public Enum DataLoadStatues
        NotStarted = 0 '############################################## Data has not begone loading yet
        DataLoading = 1 '############################################## Data is currently loading
        DataLoaded = 2 '############################################## The data finished loading without errors
        ''' <summary>
        ''' Also set when an exception is thrown while loading, and when the DataSet is Nothing at
        ''' the time loading starts.
        ''' </summary>
        LoadError = 3 '############################################## A mySQL query return no data, abort
        LoadAborted = 4 '############################################## We called the StopDataLoadThread sub to abort data loadinf process
    End Enum

    Public Event AllDataLoaded() '############################################## All the data we wished to load have been loaded good
    Public Event DataTableLoaded(DataTableName As String) '####################### One table has been loaded!
    Public Event DataTableReloadStart(DataTableName As String) '################## We are about to reload a dataTable
    Public Event DataTableReloadFinished(DataTableName As String) '############### We just finish reloading the data tabe

    Dim myServ As mySQLServer
    Dim StopDataLoad As Boolean
    Dim DataLoadStatus As DataLoadStatues
    Dim myDS As DataSet
    Dim TableLoadmySQLStatements() As String
    Dim TableNames() As String
    Dim ErrMsg As String
    Dim DebugMode As Boolean
    Private UsagePassword As String
    Private MaxSecondsToWaitForThreadToStop As Integer
    Private TimeoutSecondsPerTable As Integer
    Private DataThread As System.Threading.Thread
    Public RemoveDataAlreadyDownloadedOnError As Boolean
    '#######################################################################################################################################
    Public mySQLServerHost As String
    Public mySQLUsers As String
    Public mySQLUsersPasswords As String

    ''' <summary>Initialize this object and sets your load call. After initializing you should call the StartDataLoadASync Sub to start loading your DataTables asynchroniously</summary>
    ''' <param name="UsagePassword">Your given password in order to be able to use this software</param>
    ''' <param name="myDS">The DataSet to be filled with tables</param>
    ''' <param name="TableLoadmySQLStatements">The array of mySQL selectStatements to run</param>
    ''' <param name="TableNames">The array of DataTableNames to use for the downloaded tables</param>
    ''' <param name="mySQlServerToUse">The type of mySQL server to use search mySQLServer.mySQLServers for constant descriptions</param>
    ''' <param name="ExternalmySQLServer">The treble serperated list of the external mySQL servers to use in case mySQLServer type is external, serperated by ":::". In case you input nothing it will use the types designed connection string</param>
    ''' <param name="RemoveDataAlreadyDownloadedOnError">If the element is true it will remove the DataTables that had been already added to the DataSet until the load error occured. In case it's false it will not remove the DataTables that have already been loaded. Keep in mind that even when the value is false the DataSet variable will still be nothing if a DataTable loading error occurs while the loading operation is still in progress</param>
    ''' <param name="TimeoutSecondsPerTable">The timeout cap in seconds on executing a mySQL command. In case you input -1 it means that you input the mySQLServer Timeout Seconds Per Command element as infinite. In case the mySQLServer Timeout Seconds Per Command element is already infinite, and you input -1 then you pass the infinite value the same way as before.</param>
    ''' <param name="MaxSecondsToWaitForThreadToStop">The maximum amount of seconds to wait for the downloading thread to stop in case the StopDataLoadThread sub is called (default value is 30)</param>
    ''' <param name="DebugMode">The DebugMode param will raise events and messages</param>
    Public Sub New(UsagePassword As String, ByRef myDS As DataSet, TableLoadmySQLStatements() As String, TableNames() As String,
                   mySQlServerToUse As mySQLServer.mySQLServers,
                   mySQLServerHost As String, mySQLUsers As String, mySQLUsersPasswords As String,
                   Optional ExternalmySQLServer As String = "", Optional ByVal RemoveDataAlreadyDownloadedOnError As Boolean = False, Optional ByVal TimeoutSecondsPerTable As Integer = -1,
                   Optional ByVal MaxSecondsToWaitForThreadToStop As Integer = 30, Optional ByVal DebugMode As Boolean = False)
        Me.UsagePassword = UsagePassword
        If IsUsagePasswordOk() Then
            ' The DataSet reference is copied into a field. Setting myDS = Nothing later clears
            ' only this field, while Dispose acts on the object the caller still holds.
            Me.myDS = myDS
            Me.TableLoadmySQLStatements = TableLoadmySQLStatements
            Me.TableNames = TableNames
            StopDataLoad = False
            Me.RemoveDataAlreadyDownloadedOnError = RemoveDataAlreadyDownloadedOnError
            DataThread = Nothing
            Me.TimeoutSecondsPerTable = TimeoutSecondsPerTable
            Me.MaxSecondsToWaitForThreadToStop = MaxSecondsToWaitForThreadToStop
            Me.DebugMode = DebugMode
            Me.mySQLServerHost = mySQLServerHost
            Me.mySQLUsers = mySQLUsers
            Me.mySQLUsersPasswords = mySQLUsersPasswords
            ' mySQLServer receives the same string that IsUsagePasswordOk compares against.
            myServ = New mySQLServer(Me.mySQLServerHost, Me.mySQLUsers, Me.mySQLUsersPasswords, "00105105400100104<5<:04Z4<51049", mySQlServerToUse, Me.DebugMode)
            ' The external server list is used only for the external server type and is ignored
            ' otherwise.
            If mySQlServerToUse = mySQLServer.mySQLServers.external Then myServ.SetExternalmySQLServer(ExternalmySQLServer)
        End If
    End Sub

    Public Property ErrorMessage() As String
        Get
            Return ErrMsg
        End Get
        Set(ByVal value As String)
            ErrMsg = value
            ' In DebugMode this shows a modal box on whichever thread sets the message, so the
            ' loader thread stops until the box is dismissed.
            If DebugMode Then MsgBox(ErrMsg, MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly)
        End Set
    End Property

    ''' <summary> Waits here to return(from this sub) until all the DataTables of the DataSet have been loaded </summary>
    ''' <returns>Returns true if the DataTables have been loaded in the DataSet or false otherwhise.</returns>
    Public Function WaitForAllDataTablesToLoad() As Boolean
        If IsUsagePasswordOk() Then
            While (Not myDS Is Nothing) AndAlso DataLoadStatus = DataLoadStatues.DataLoading
                Threading.Thread.Sleep(100)
            End While
            Return ((Not myDS Is Nothing) AndAlso DataLoadStatus = DataLoadStatues.DataLoaded)
        Else
            Return False
        End If
    End Function

    ''' <summary> Waits here to return(from this sub) until the DataTable has been loaded in the DataSet </summary>
    ''' <param name="TableName">The DataTable name to wait for to load</param>
    ''' <param name="MaxSecondsToWait">The timeout in seconds to quit waiting for the DataTable to be loaded in the DataSet. In case you input -1, there is no timeout waiting for the datatable to be loaded</param>
    ''' <returns>Returns true if the DataTable has been loaded in the DataSet or false otherwhise</returns>
    Public Function WaitForDataTableToLoad(ByVal TableName As String, Optional ByVal MaxSecondsToWait As Integer = 30) As Boolean
        If IsUsagePasswordOk() Then
            Dim dtStart As DateTime = Now
            Console.WriteLine(DateDiff(DateInterval.Second, dtStart, Now))
            ' The loop ends when the table appears, when loading aborts or fails, or when myDS
            ' becomes Nothing. With MaxSecondsToWait = 30 it gives up once DateDiff reaches 31,
            ' and -1 never times out.
            While Not (myDS Is Nothing) AndAlso DataLoadStatus <> DataLoadStatues.LoadAborted AndAlso DataLoadStatus <> DataLoadStatues.LoadError AndAlso Not myDS.Tables.Contains(TableName)
                Threading.Thread.Sleep(100)
                If MaxSecondsToWait <> -1 AndAlso DateDiff(DateInterval.Second, dtStart, Now) > MaxSecondsToWait Then Exit While
            End While
            Return (Not (myDS Is Nothing) AndAlso myDS.Tables.Contains(TableName))
        Else
            Return False
        End If
    End Function


    ''' <summary>Start Loading the DataTables in a new thread.</summary>
    Public Sub StartDataLoadASync()
        If IsUsagePasswordOk() Then
            If Not (DataThread Is Nothing) Then
                ' A running load is stopped first, so only one loader thread writes into myDS at a
                ' time.
                If DataThread.IsAlive Then StopDataLoadThread()
            End If
            ' Nothing starts when myDS is Nothing or there are no statements, and the status keeps
            ' its previous value.
            If (Not myDS Is Nothing) And (TableLoadmySQLStatements.Count > 0) Then
                StopDataLoad = False
                myServ.ForceNoRetry = False
                DataLoadStatus = DataLoadStatues.DataLoading
                DataThread = New System.Threading.Thread(AddressOf DataLoadThread)
                DataThread.Start()
            End If
        End If
    End Sub

    ''' <summary>Gracefully tries to stop the data loading thread and if it doesn't returns after waiting MaxSecondsToWaitForThreadToStop seconds the method will use a last resore to forcefully abort the thread</summary>
    Public Sub StopDataLoadThread()
        If IsUsagePasswordOk() Then
            Console.WriteLine("Started efford to stop load thread > " & Now)
            ' Both flags are reset to False at the start of every load and reload, so a stop
            ' request applies only to the load that is currently running.
            SyncLock Me
                StopDataLoad = True
                myServ.ForceNoRetry = True
            End SyncLock
            Dim dtStart As DateTime = Now
            ' This polls every 100 ms. With the default of 30 it keeps waiting until DateDiff
            ' reaches 31 whole seconds.
            While Not (DataThread Is Nothing) AndAlso DataThread.IsAlive AndAlso DateDiff(DateInterval.Second, dtStart, Now) <= MaxSecondsToWaitForThreadToStop
                Threading.Thread.Sleep(100)
            End While
            If Not (DataThread Is Nothing) AndAlso DataThread.IsAlive Then

                Console.WriteLine("!!!!!!!!!! Thread was still alive, I had to abort > " & Now)
                ' The abort surfaces as ThreadAbortException in DataLoadThread. That catch only
                ' logs, so the status is set to LoadAborted here, and myDS stays as it was when
                ' the abort hit.
                DataThread.Abort()
                SyncLock Me
                    DataLoadStatus = DataLoadStatues.LoadAborted
                End SyncLock
            End If
        End If
    End Sub

    Private Sub DataLoadThread()
        If IsUsagePasswordOk() Then
            SyncLock Me
                DataLoadStatus = DataLoadStatues.DataLoading
            End SyncLock
            Dim ErrorDetails As String = ""
            If Not myDS Is Nothing Then
                Try
                    For i As Int32 = 0 To TableLoadmySQLStatements.Count - 1
                        ' The query runs to completion before StopDataLoad is checked. A stop
                        ' request therefore waits for the current query, and its result is
                        ' discarded.
                        Dim dt As DataTable = myServ.GetDataTable(TableLoadmySQLStatements(i), Nothing, ErrorDetails, False, TimeoutSecondsPerTable, False, Nothing, Nothing)
                        If Not StopDataLoad Then
                            If Not dt Is Nothing Then
                                SyncLock Me
                                    ' The name is set before Add. A name that already exists in
                                    ' myDS makes Add throw, which the general catch turns into
                                    ' LoadError.
                                    dt.TableName = TableNames(i)
                                    myDS.Tables.Add(dt)
                                End SyncLock
                                ' Events are raised on the loader thread, so Windows Forms
                                ' handlers must marshal to the UI thread before touching controls.
                                RaiseEvent DataTableLoaded(dt.TableName)
                            Else
                                SyncLock Me
                                    DataLoadStatus = DataLoadStatues.LoadError
                                End SyncLock
                                If RemoveDataAlreadyDownloadedOnError Then
                                    SyncLock Me
                                        ' Tables already added are removed before the DataSet is
                                        ' disposed, and the wait functions then return False
                                        ' because myDS is Nothing.
                                        RemoveLoadedTables(i)
                                        myDS.Dispose()
                                        myDS = Nothing
                                    End SyncLock
                                End If
                                ErrorMessage = "mySQLDataLoader.DataLoadThread [mysql statement : " & TableLoadmySQLStatements(i) & "] (" & ErrorDetails & ")"
                                Console.WriteLine(ErrorMessage)
                                ' Loading stops at the first failing statement, and the tables
                                ' after it are not attempted.
                                Exit For
                            End If
                        Else
                            SyncLock Me
                                DataLoadStatus = DataLoadStatues.LoadAborted
                            End SyncLock
                            If RemoveDataAlreadyDownloadedOnError Then
                                SyncLock Me
                                    RemoveLoadedTables(i)
                                    myDS.Dispose()
                                    myDS = Nothing
                                End SyncLock
                            End If
                            Exit For
                        End If
                    Next
                    ' AllDataLoaded fires only when no table failed and no stop was seen. It is
                    ' not raised after an abort or an error.
                    If DataLoadStatus = DataLoadStatues.DataLoading And Not StopDataLoad Then
                        SyncLock Me
                            DataLoadStatus = DataLoadStatues.DataLoaded
                        End SyncLock
                        RaiseEvent AllDataLoaded()
                    End If
                Catch te As Threading.ThreadAbortException
                    Console.WriteLine("thread aborted > " & Now)
                Catch ee As Exception
                    SyncLock Me
                        DataLoadStatus = DataLoadStatues.LoadError
                    End SyncLock
                    If RemoveDataAlreadyDownloadedOnError Then
                        SyncLock Me
                            myDS.Dispose()
                            myDS = Nothing
                        End SyncLock
                    End If
                    ErrorMessage = "mySQLDataLoader.DataLoadThread : " & ee.Message
                    Console.WriteLine(ErrorMessage)
                End Try
            Else
                SyncLock Me
                    DataLoadStatus = DataLoadStatues.LoadError
                End SyncLock
                ErrorMessage = "mySQLDataLoader.DataLoadThread : DataSet given was nothing"
                Console.WriteLine(ErrorMessage)
            End If
            Console.WriteLine("DataLoadThread End > " & Now)
        End If
    End Sub

    ''' <summary>Reloads a dataTable requested against the TableNames. PLEASE ONLY USE THIS SUB IF THE STARDATALOADASYNC is either not used at all of the DataLoading has already finished</summary>
    ''' <param name="DataTableName">The name of the dataTable to be reloaded</param>
    Public Sub ReloadDataTable(DataTableName As String)
        If IsUsagePasswordOk() Then
            ' If a name appears more than once in TableNames, only its first index is reloaded.
            If TableNames.Contains(DataTableName) Then
                Dim i As Integer = Array.IndexOf(TableNames, DataTableName)
                SyncLock Me
                    DataLoadStatus = DataLoadStatues.DataLoading
                    StopDataLoad = False
                    myServ.ForceNoRetry = False
                End SyncLock
                Dim ErrorDetails As String = ""
                If Not myDS Is Nothing Then
                    Try
                        ' The old table stays in myDS while the query runs and is replaced only
                        ' when the reload succeeds.
                        RaiseEvent DataTableReloadStart(DataTableName)
                        ' This runs synchronously on the caller's thread, so the caller is blocked
                        ' until the query returns.
                        Dim dt As DataTable = myServ.GetDataTable(TableLoadmySQLStatements(i), Nothing, ErrorDetails, False, TimeoutSecondsPerTable, False, Nothing, Nothing)
                        If Not StopDataLoad Then
                            If Not dt Is Nothing Then
                                SyncLock Me
                                    If myDS.Tables.Contains(DataTableName) Then
                                        myDS.Tables(DataTableName).Clear()
                                        myDS.Tables.Remove(DataTableName)
                                    End If
                                    dt.TableName = TableNames(i)
                                    myDS.Tables.Add(dt)
                                End SyncLock
                                RaiseEvent DataTableReloadFinished(dt.TableName)
                            Else
                                SyncLock Me
                                    DataLoadStatus = DataLoadStatues.LoadError
                                End SyncLock
                                If RemoveDataAlreadyDownloadedOnError Then
                                    SyncLock Me
                                        myDS.Dispose()
                                        myDS = Nothing
                                    End SyncLock
                                End If
                                ErrorMessage = "mySQLDataLoader.ReloadDataTable [mysql statement : " & TableLoadmySQLStatements(i) & "] (" & ErrorDetails & ")"
                                Console.WriteLine(ErrorMessage)
                            End If
                        Else
                            SyncLock Me
                                DataLoadStatus = DataLoadStatues.LoadAborted
                            End SyncLock
                            If RemoveDataAlreadyDownloadedOnError Then
                                SyncLock Me
                                    myDS.Dispose()
                                    myDS = Nothing
                                End SyncLock
                            End If
                        End If
                        If DataLoadStatus = DataLoadStatues.DataLoading And Not StopDataLoad Then
                            SyncLock Me
                                DataLoadStatus = DataLoadStatues.DataLoaded
                            End SyncLock
                            ' A successful reload also raises AllDataLoaded, after
                            ' DataTableReloadFinished.
                            RaiseEvent AllDataLoaded()
                        End If
                    Catch te As Threading.ThreadAbortException
                        Console.WriteLine("thread aborted > " & Now)
                    Catch ee As Exception
                        SyncLock Me
                            DataLoadStatus = DataLoadStatues.LoadError
                        End SyncLock
                        If RemoveDataAlreadyDownloadedOnError Then
                            SyncLock Me
                                myDS.Dispose()
                                myDS = Nothing
                            End SyncLock
                        End If
                        ErrorMessage = "mySQLDataLoader.ReloadDataTable : " & ee.Message
                        Console.WriteLine(ErrorMessage)
                    End Try
                Else
                    SyncLock Me
                        DataLoadStatus = DataLoadStatues.LoadError
                    End SyncLock
                    ErrorMessage = "mySQLDataLoader.ReloadDataTable : DataSet given was nothing"
                    Console.WriteLine(ErrorMessage)
                End If
                Console.WriteLine("ReloadDataTable End > " & Now)
            Else
                ' A name that is not in TableNames only shows this message, and myDS and the
                ' status are left unchanged.
                MsgBox("Ο πίνακας " & DataTableName & " δεν αποτελεί μέρος αυτού του DataLoader γιατί δεν δηλώθηκε από την αρχή.", MsgBoxStyle.Critical)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Every public member does nothing and returns False when this fails. With a wrong password
    ''' the constructor leaves all fields unset.
    ''' </summary>
    Private Function IsUsagePasswordOk() As Boolean
        If UsagePassword = "00105105400100104<5<:04Z4<51049" Then
            Return True
        Else
            Return False
        End If
    End Function

    Private Sub RemoveLoadedTables(ByVal Count As Integer)
        For j As Integer = 0 To Count - 1
            If myDS.Tables.Contains(TableNames(j)) Then myDS.Tables.Remove(TableNames(j))
        Next
    End Sub

End Class
