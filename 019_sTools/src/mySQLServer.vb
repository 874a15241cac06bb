' Wraps MySQL access behind one class. A mySQLServers value picks one of several fixed databases
' or an external connection string, and GetConnectionString builds the connection text from the
' Enc-decrypted host plus the current entry of parallel user and password arrays, which the retry
' paths rotate round-robin. ReturnConnection opens connections inside a time-based retry loop.
' GetDataTable, ExecuteSqlCommand and ExecuteStoredRoutine run statements on a connection of their
' own or on one the caller supplies; they retry on MySQL connection-limit errors and roll back a
' supplied transaction when they fail. Parameters travel as an ArrayList of SqlParam name/value
' pairs from GetParamArrayList, and shared helpers build INSERT and UPDATE text and turn .NET
' values into forms MySQL accepts. Most instance entry points first call IsUsagePasswordOk and
' return an empty result when the constructor got a different usage password.
Imports System.Data.OleDb
Imports System.Data.Odbc
Imports MySql.Data.MySqlClient
''' <summary>
''' ComClass makes Visual Basic generate COM interfaces for the public members, so COM clients can
''' create the class and call them.
''' </summary>
<ComClass()> _
Public Class mySQLServer
    ''' <summary>
    ''' Only GetDataTable's retry loop reads this: when it is True a failed query is not repeated.
    ''' ExecuteSqlCommand uses its own NoRetry argument instead, and the constructor resets this
    ''' field to False.
    ''' </summary>
    Public ForceNoRetry As Boolean

    ''' <summary>
    ''' IsUsagePasswordOk compares this with a fixed literal before most operations, and the
    ''' constructor also hands it to Encrypt as that object's constructor argument.
    ''' </summary>
    Private UsagePassword As String 'Κωδικός για να επιτραπεί η λειτουργία της κλάσης
    ''' <summary>
    ''' This is created only after the usage check passes, so after a failed check it stays Nothing;
    ''' the guarded methods stop before they reach it.
    ''' </summary>
    Private Enc As Encrypt 'Reference στην κλάση για encryption-decryption
    ''' <summary>
    ''' Only the ErrorMessage setter reads this, to decide whether to show a message box.
    ''' </summary>
    Private DebugMode As Boolean 'Αν είναι true θα μας ενημερώνει για σφάλματα
    ''' <summary>
    ''' SetDataBaseNameFromConnectionString sets this in lower case; GetAllDataTablesWithNameFormat
    ''' uses it as the information_schema table_schema filter.
    ''' </summary>
    Private DatabaseName As String 'Το όνομα της database του server
    'το connection string αν curmySQLServer = external
    Private ExternalmySQLConnectionString As String
    ''' <summary>
    ''' Selects the branch of GetConnectionString. Only the eight distinct numeric values below
    ''' matter, because every alias shares one of them.
    ''' </summary>
    Private curmySQLServer As mySQLServers 'Σε ποιον server συνδεόμαστε
    ''' <summary>
    ''' No member has the value 3, and GetConnectionString returns an empty string for any number it
    ''' does not handle. Several names share each number, so Enum.ToString on a value may return any
    ''' of the names with that number.
    ''' </summary>
    Public Enum mySQLServers
        external = 0
        mylessons = 1
        mylessons_applications = 2
        mylessons_schemas = 4
        mylessons_gymer = 5
        mylessons_sales = 6
        mylessons_ldb = 7
        mylessons_ldb_backstage = 8
        ' The names the callers use, each the value whose database their unqualified SQL needs.
        ' These callers call SetExternalmySQLServer for their member, as for external.
        Custom = external
        DTWEBTOOLSExternal = external
        mySQLExternal = external
        ' garnero_athina: students, codes, products, visits, and OrdersTools.ExecuteOrder, which
        ' the order forms call with their own server.
        garnero_athina = mylessons
        AGEIOY = mylessons
        athina = mylessons
        AthinaServer = mylessons
        belneriaMgrServer = mylessons
        Codes = mylessons
        cSch = mylessons
        customServer = mylessons
        defaultServer = mylessons
        DevServer = mylessons
        EvaGenSQL = mylessons
        GartaNixSales = mylessons
        GlobalSrv = mylessons
        GMDB = mylessons
        GMServer = mylessons
        Local = mylessons
        LocalServer = mylessons
        MainServer = mylessons
        myGartaNix_utf8 = mylessons
        mySQL_Online = mylessons
        mySQL5 = mylessons
        MySQL_Local = mylessons
        mySQLData = mylessons
        mySQLServer1 = mylessons
        MySQLServer_96 = mylessons
        mySQLServerMySQLC = mylessons
        nortevelGr = mylessons
        OnlineServer = mylessons
        Remote = mylessons
        Sales = mylessons
        SALES_DEPARTMENT_DATABASE = mylessons
        SchoolBranch = mylessons
        Server1 = mylessons
        ServerPlatform = mylessons
        sql02 = mylessons
        sToolsMySql = mylessons
        Users = mylessons
        ' garnero_applications: the applications and the Global Manager users and their links.
        garnero_applications = mylessons_applications
        Applications = mylessons_applications
        gm = mylessons_applications
        [Global] = mylessons_applications
        LSMYLESSONAPPS_DB = mylessons_applications
        LSUSERS_DB = mylessons_applications
        mySQLApplication = mylessons_applications
        SMS = mylessons_applications
        ' garnero_sales: the orders.
        garnero_sales = mylessons_sales
        gm_online = mylessons_sales
        mySQLSales = mylessons_sales
        OnlineSales = mylessons_sales
        ' mylesson_schemas: tbl_Schema and tbl_Relations.
        MySchema = mylessons_schemas
        Schema = mylessons_schemas
        ' The lesson database, which EduPlansCalc names itself.
        FREEWARE = mylessons_ldb
    End Enum
    ''' <summary>
    ''' Advances the round-robin index. With three users it goes 0, 1, 2 and back to 0. GetDataTable
    ''' and ReturnConnection call it after every attempt, so consecutive connections use different
    ''' credentials.
    ''' </summary>
    Public Sub GotoNextdbUser() 'Στον επόμενο χρήστη και αν είμαστε στο τέλος στον πρώτο
        If curUserToUse = Me.dbUsers.Count - 1 Then
            Me.curUserToUse = 0
        Else
            Me.curUserToUse += 1
        End If
    End Sub
    Public Sub SetdbUserRandom() 'Θα διαλέξουμε έναν τυχαίο χρήστη
        ' The current clock second modulo the user count gives an index from 0 to Count-1. At
        ' second 47 with three users, 47 Mod 3 = 2. Instances created in the same second start on
        ' the same user.
        Me.curUserToUse = Now.Second Mod Me.dbUsers.Count
    End Sub
    Private ErrMsg As String 'Θα κρατάμε εδώ ενημέρωση όταν συμβαίνει κάποιο μοιραίο για μελλοντικό ενδεχόμενο
    ''' <summary>
    ''' Setting a non-empty text shows a message box only in DebugMode, so resetting it to an empty
    ''' string never shows anything. ReturnConnection clears it after a successful connect, so it
    ''' holds the last failure only until the next success.
    ''' </summary>
    Public Property ErrorMessage() As String
        Set(ByVal value As String)
            ErrMsg = value
            If DebugMode Then
                If ErrMsg <> "" Then
                    MsgBox(ErrMsg, MsgBoxStyle.Exclamation)
                End If
            End If
        End Set
        Get
            Return ErrMsg
        End Get
    End Property
    ''' <summary>
    ''' dbUsers and dbPasswords are parallel arrays indexed by curUserToUse. The constructor
    ''' replaces both together, and only when their lengths match. GetConnectionString passes each
    ''' entry through Enc.DecryptString. The single empty entry is what remains when no usable users
    ''' are given.
    ''' </summary>
    Private dbUsers() As String = {""}
    Private dbPasswords() As String = {""}
    ''' <summary>
    ''' SetdbUserRandom and GotoNextdbUser keep this within 0 to dbUsers.Count-1.
    ''' </summary>
    Private curUserToUse As Integer
    ''' <summary>
    ''' The host as passed to the constructor, before GetConnectionString decrypts it; it stays
    ''' empty when the constructor receives an empty host.
    ''' </summary>
    Private mySQLServerHost As String = ""

    ' MariaDB sends information_schema and system-variable text as utf8mb3, a name MySql.Data 6.9 lacks: it gets the utf8 entry.
    Shared Sub New()
        ' CharSetMap is internal to the connector, so it is reached by name through reflection on
        ' the connector's assembly.
        Dim CharSetMapType As Type = GetType(MySqlConnection).Assembly.GetType("MySql.Data.MySqlClient.CharSetMap")
        ' Forces CharSetMap's own static initializer to run first, so its mapping dictionary is
        ' filled before it is read and changed below.
        System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor(CharSetMapType.TypeHandle)
        ' Reads the non-public static mapping field as a non-generic IDictionary, so an entry can
        ' be copied without naming its internal value type. If the connector has no such type or
        ' field, this shared constructor throws and the class cannot be used.
        Dim CharSets As IDictionary = CharSetMapType.GetField("mapping", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Static).GetValue(Nothing)
        ' Storing the utf8 entry under the utf8mb3 key makes the connector handle utf8mb3 text as
        ' it handles utf8.
        CharSets("utf8mb3") = CharSets("utf8")
    End Sub

    ''' <summary>
    ''' Υλοποιούμε την επαφή με τον sql server
    ''' </summary>
    ''' <param name="mySQLServerHost">Ο host του mySQL server (κρυπτογραφημένος)</param>
    ''' <param name="mySQLUsers">Ονόματα χρηστών για σύνδεση. Έχοντας πολλους θα γίνεται round robin μεταξύ τους</param>
    ''' <param name="mySQLUsersPasswords">Ο αριθμός των passwords πρέπει να είναι ίσος με αυτόν των χρηστών</param>
    ''' <param name="UsagePassword">ο κωδικός αυτός χρειάζεται για την χρήση της κλάσης. Δεν είναι πολύ ασφαλές αλλά πάντως καλύτερο από τίποτα</param>
    ''' <param name="SetmySQLServer">Σε ποιον server θα συνδεθεί</param>
    ''' <param name="DebugMode">Αν το βάλεις true εμφανίζει μηνύματα που αφορούν σε συναλλαγές με τον server</param>
    ''' <remarks></remarks>
    Public Sub New(ByVal mySQLServerHost As String, ByVal mySQLUsers As String, ByVal mySQLUsersPasswords As String, Optional ByVal UsagePassword As String = "", Optional ByVal SetmySQLServer As mySQLServers = mySQLServers.mylessons, Optional ByVal DebugMode As Boolean = False)
        Dim UsersALLarray, PasswordsArray As String()
        Me.UsagePassword = UsagePassword
        ' A wrong usage password leaves the instance unconfigured: Enc stays Nothing, and every
        ' guarded method returns its empty result.
        If Not Me.IsUsagePasswordOk() Then
            Exit Sub
        End If
        ' Enc is built from the usage password; GetConnectionString later uses it to decrypt the
        ' host, users and passwords.
        Me.Enc = New Encrypt(Me.UsagePassword)
        ' Picks the database branch for GetConnectionString; SetExternalmySQLServer can later
        ' switch the instance to external.
        Me.curmySQLServer = SetmySQLServer
        Me.DebugMode = DebugMode
        Me.ForceNoRetry = False 'Όταν το κάνουμε true αν αποτύχει κάποια εντολή δεν θα ξαναπροσπαθεί.
        ' Runs before the host and users are stored, so the connection string it parses is built
        ' from their initial values; only its database= part is used. For external there is no
        ' string yet, so DatabaseName stays unset until SetExternalmySQLServer.
        Me.SetDataBaseNameFromConnectionString()
        ' An empty host argument keeps the initial empty value.
        If mySQLServerHost <> "" Then Me.mySQLServerHost = mySQLServerHost
        ' A non-empty value in either list triggers the split. Both are split on commas and
        ' matched by position, so u1,u2 with p1,p2 gives two user/password pairs, and no name or
        ' password can contain a comma.
        If mySQLUsers <> "" OrElse mySQLUsersPasswords <> "" Then
            UsersALLarray = mySQLUsers.Split(",")
            PasswordsArray = mySQLUsersPasswords.Split(",")
            ' When the counts differ, the arrays keep their single-empty-entry defaults. DebugMode
            ' is already set at this point, so in debug the mismatch message shows in a box.
            If UsersALLarray.Count = PasswordsArray.Count Then
                Me.dbUsers = UsersALLarray
                Me.dbPasswords = PasswordsArray
                Me.SetdbUserRandom()
            Else
                Me.ErrorMessage = "New : Ο αριθμός των usernames που δόθηκαν (" & UsersALLarray.Count & ") δεν είναι ίδιος με τον αριθμός των passwords (" & PasswordsArray.Count & "). Θα χρησιμοποιηθούν τα εξ' ορισμού."
            End If
        End If
        ' Runs in every configured case, so the start index always fits whichever arrays are in
        ' place; with the one-entry default it is 0.
        Me.SetdbUserRandom()
    End Sub

#Region "Connection Functions"
    ''' <summary>
    ''' Returns False when constructing a connector connection throws, for example when the
    ''' MySql.Data assembly cannot be loaded. The construction sits in ConnectorTest, so that
    ''' failure is raised by the call inside this Try.
    ''' </summary>
    Public Function IsMySQLConnectorInstalled() As Boolean
        Try
            Me.ConnectorTest()
            Return True
        Catch
            Return False
        End Try
    End Function
    Private Sub ConnectorTest()
        ' The connection is never opened. Only the type's construction is tested, so no server is
        ' contacted.
        Dim testConn As New MySql.Data.MySqlClient.MySqlConnection()
        'Αν δεν είναι ο connector εγκατεστημένος θα σκάσει
    End Sub
#End Region
#Region "Δομή συναρτήσεων για SQL"
    ''' <summary>
    ''' Any exception yields ReturnIfNull. That covers a column missing from the row, and also a
    ''' DBNull value, whose conversion to String throws. Callers that leave the default get the text
    ''' null, not Nothing.
    ''' </summary>
    Public Shared Function GetStringFromField(ByVal myRow As DataRow, ByVal myfield As String, Optional ByVal ReturnIfNull As String = "null") As String
        Try
            Return myRow.Item(myfield)
        Catch ex As Exception
            Return ReturnIfNull
        End Try
    End Function
    Public Shared Function GetMySqlUpdateString(ByVal TableName As String, ByVal Fields() As String, ByVal WhereClause As String) As String
        'Κάθε πεδίο γράφεται με την μορφή `myfield` = @myfield
        Dim UpdateStr As String = "UPDATE `" & TableName & "` SET "
        Dim i As Integer
        For i = 0 To Fields.Count - 1
            UpdateStr &= "`" & Fields(i) & "` = @" & Fields(i) & ", "
        Next
        ' Removes the trailing comma and space left by the loop. With an empty Fields it would cut
        ' into the SET keyword instead, so at least one field is required.
        UpdateStr = UpdateStr.Substring(0, UpdateStr.Length - 2)
        UpdateStr &= " WHERE " & WhereClause
        Return UpdateStr
    End Function
    Public Shared Function GetMySqlInsertString(ByVal TableName As String, ByVal Fields() As String) As String
        'Η δημιουργία εντολής Insert Into
        Dim sqlStr As String = "INSERT INTO `" & TableName & "` ("
        Dim i As Integer
        For i = 0 To Fields.Count - 1
            sqlStr &= "`" & Fields(i) & "`, "
        Next
        ' Each Substring strips the trailing comma and space of its list, so Fields needs at least
        ' one entry for the text to stay well formed.
        sqlStr = sqlStr.Substring(0, sqlStr.Length - 2) & ") VALUES ("
        For i = 0 To Fields.Count - 1
            sqlStr &= "@" & Fields(i) & ", "
        Next
        sqlStr = sqlStr.Substring(0, sqlStr.Length - 2) & ")"
        Return sqlStr
    End Function
    ''' <summary>
    ''' Double.ToString follows the current culture, so under a comma-decimal culture 3.5 prints as
    ''' 3,5 and becomes 3.5 here. The default format adds no group separators, so the decimal comma
    ''' is the only comma to replace.
    ''' </summary>
    Public Shared Function ConvertDoubleToMySqlString(ByVal value As Double) As String
        'Σε sql πρέπει το decimal separator να είναι τελεία αντί του ελληνικού κόμμα
        Dim str As String = value.ToString.Replace(",", ".")
        Return str
    End Function
    ''' <summary>
    ''' Σε περίπτωση που θέλεις να γυρίσει `true` δεν είναι απαραίτητο να το ορίσεις
    ''' </summary>
    ''' <param name="value"></param>
    ''' <param name="ValueForTrue">Η default τιμή στο mysql είναι 1 ή 0, αλλά μπορεί να μην είναι ή στο μέλλον να αλλάξει</param>
    ''' <returns>0 για false, 1 για true (ή το οριζόμενο αποτέλεσμα από το παραμέτρο)</returns>
    ''' <remarks></remarks>
    Public Shared Function ConvertBooleanToMySqlValue(ByVal value As Boolean, Optional ByVal ValueForTrue As Integer = 1) As Integer
        If value Then
            Return ValueForTrue
        Else
            Return 0
        End If
    End Function
    ''' <summary>
    ''' A three-way mapping: True gives ValueForTrue, False gives 0, and no value gives
    ''' WhatToReturnIfValueNothing. With the defaults, an unset flag is stored the same way as
    ''' False.
    ''' </summary>
    Public Shared Function ConvertBooleanToMySqlValueNullable(ByVal value As Boolean?, Optional ByVal WhatToReturnIfValueNothing As Integer = 0, Optional ByVal ValueForTrue As Integer = 1) As Integer
        If value.HasValue Then
            If value Then
                Return ValueForTrue
            Else
                Return 0
            End If
        Else
            Return WhatToReturnIfValueNothing '0 default
        End If
    End Function
    ''' <summary>
    ''' Formats with a four-digit year, two-digit month and day, and a 24-hour clock to whole
    ''' seconds, so fractions of a second are dropped. No value gives Nothing rather than DBNull;
    ''' the return type is Object so either result fits.
    ''' </summary>
    Public Shared Function ConvertDateTimeToMySQLNullable(ByVal inDate As Date?) As Object
        If inDate.HasValue Then
            Dim dd As DateTime = inDate
            Return dd.ToString("yyyy-MM-dd HH:mm:ss") 'Ο σωστός τρόπος για το mysql. Εδώ οι συμβολισμοί είναι σημαντικοί
        Else
            Return Nothing
        End If
    End Function
    ''' <summary>
    ''' Copies every column of the row into ht, keyed by column name, and stores DBNull as Nothing.
    ''' When a name is already a key, ExcludeFieldsWithSameName True skips that column, while False
    ''' looks for a free name by appending a number. Null arguments, or any exception, show a
    ''' message box and return False.
    ''' </summary>
    Public Shared Function CopyDataRowToHashTable(ByRef dr As DataRow, ByRef ht As Hashtable, Optional ByVal ExcludeFieldsWithSameName As Boolean = True) As Boolean
        Dim success As Boolean = False
        Try
            If dr IsNot Nothing Then
                If Not ht Is Nothing Then
                    Dim fieldName As String = ""
                    For Each dc As DataColumn In dr.Table.Columns
                        If ht.ContainsKey(dc.ColumnName) Then
                            If ExcludeFieldsWithSameName Then
                                fieldName = ""
                            Else
                                If dc.Table.TableName <> "" Then
                                    If ht.ContainsKey(dc.Table.TableName & "." & dc.ColumnName) Then
                                        fieldName = dc.Table.TableName & "." & dc.ColumnName
                                    Else
                                        'Ψάχνουμε ένα όνομα που δεν υπάρχει
                                        Dim k As Integer = 0
                                        ' Tries suffixes 1, 2, 3 and so on: if Name and Name1 are
                                        ' taken, the column is stored as Name2. The loop stops
                                        ' once k passes 100, and if Name101 is also taken the
                                        ' column is skipped.
                                        Do
                                            k += 1
                                        Loop Until Not ht.ContainsKey(dc.ColumnName & k) Or k > 100
                                        If ht.ContainsKey(dc.ColumnName & k) Then
                                            fieldName = "" 'ok, if >100 is the same exclude also
                                        Else
                                            fieldName = dc.ColumnName & k
                                        End If
                                    End If
                                Else
                                    'Ψάχνουμε ένα όνομα που δεν υπάρχει
                                    Dim k As Integer = 0
                                    ' The same numbered search as above, used when the row's table
                                    ' has no name.
                                    Do
                                        k += 1
                                    Loop Until Not ht.ContainsKey(dc.ColumnName & k) Or k > 100
                                    If ht.ContainsKey(dc.ColumnName & k) Then
                                        fieldName = "" 'ok, if >100 is the same exclude also
                                    Else
                                        fieldName = dc.ColumnName & k
                                    End If
                                End If
                            End If
                        Else
                            fieldName = dc.ColumnName
                        End If
                        If fieldName <> "" Then
                            ' DBNull is stored as Nothing, so code reading the Hashtable should
                            ' test for Nothing, not DBNull.
                            If Not IsDBNull(dr.Item(dc.ColumnName)) Then
                                ht.Add(fieldName, dr.Item(dc.ColumnName))
                            Else
                                ht.Add(fieldName, Nothing)
                            End If
                        End If
                    Next
                    ' True only after every column has been visited. An exception part way through
                    ' returns False, and the earlier columns are already in ht.
                    success = True
                Else
                    MsgBox("CopyDataRowToHashTable : Hash table given is null.")
                End If
            Else
                MsgBox("CopyDataRowToHashTable : Data row given is null.")
            End If
        Catch ex As Exception
            MsgBox("CopyDataRowToHashTable : " & ex.Message, MsgBoxStyle.Exclamation)
        End Try
        Return success
    End Function
#End Region
#Region "Build Connection String"
    ''' <summary>
    ''' Για να χρησιμοποιηθεί αντί της default από το sTools
    ''' </summary>
    ''' <param name="mySQLConnStr">να δωθεί ολόκληρο το connection string</param>
    ''' <remarks>Πλέον ο SetmySQLServer δε θα έχει ισχύ</remarks>
    Public Sub SetExternalmySQLServer(ByVal mySQLConnStr As String)
        'Δεν άλλαξα το όνομα της μεθόδου λόγω του κλασσικού ASP
        If Not IsUsagePasswordOk() Then Exit Sub
        ' From here on, GetConnectionString returns mySQLConnStr unchanged and ignores the host
        ' and user lists, so the round-robin rotation no longer changes the credentials.
        Me.curmySQLServer = mySQLServers.external
        Me.ExternalmySQLConnectionString = mySQLConnStr
        ' Re-derives DatabaseName from the new string: Server=h;Database=Shop gives shop, in lower
        ' case. If the string has no database key, the previous name is kept.
        Me.SetDataBaseNameFromConnectionString()
    End Sub
    ''' <summary>
    ''' Lower-cases the current connection string, splits it on semicolons, and takes the part after
    ''' the first equals sign of the first segment that contains database anywhere. For
    ''' ...;database=garnero_athina;... that is garnero_athina. An empty or unset connection string
    ''' leaves DatabaseName unchanged.
    ''' </summary>
    Private Sub SetDataBaseNameFromConnectionString()
        Dim ConStr As String = Me.GetConnectionString
        Dim ConStrArray() As String
        Dim DBArray() As String
        Dim i As Integer
        If ConStr <> "" Then
            ConStr = ConStr.ToLower
            ConStrArray = ConStr.Split(";")
            For i = 0 To ConStrArray.Count - 1
                If ConStrArray(i).Contains("database") Then
                    DBArray = ConStrArray(i).Split("=")
                    ' Trim removes spaces only, so database = Shop still yields shop.
                    Me.DatabaseName = DBArray(1).Trim(" ")
                    Exit For
                End If
            Next
        End If
    End Sub
#End Region
#Region "Build Params ArrayList"
    Structure SqlParam
        Dim ParamName As String
        Dim ParamValue As String
    End Structure
    'Βάζουμε μέχρι 56 παραμέτρους
    Public Function GetParamArrayList(ByVal ParamName1 As String, ByVal ParamValue1 As String, Optional ByVal ParamName2 As String = "", Optional ByVal ParamValue2 As String = "", Optional ByVal ParamName3 As String = "", Optional ByVal ParamValue3 As String = "", Optional ByVal ParamName4 As String = "", Optional ByVal ParamValue4 As String = "", Optional ByVal ParamName5 As String = "", Optional ByVal ParamValue5 As String = "", Optional ByVal ParamName6 As String = "", Optional ByVal ParamValue6 As String = "", Optional ByVal ParamName7 As String = "", Optional ByVal ParamValue7 As String = "", Optional ByVal ParamName8 As String = "", Optional ByVal ParamValue8 As String = "", Optional ByVal ParamName9 As String = "", Optional ByVal ParamValue9 As String = "", Optional ByVal ParamName10 As String = "", Optional ByVal ParamValue10 As String = "", Optional ByVal ParamName11 As String = "", Optional ByVal ParamValue11 As String = "", Optional ByVal ParamName12 As String = "", Optional ByVal ParamValue12 As String = "", Optional ByVal ParamName13 As String = "", Optional ByVal ParamValue13 As String = "", Optional ByVal ParamName14 As String = "", Optional ByVal ParamValue14 As String = "", Optional ByVal ParamName15 As String = "", Optional ByVal ParamValue15 As String = "", Optional ByVal ParamName16 As String = "", Optional ByVal ParamValue16 As String = "", Optional ByVal ParamName17 As String = "", Optional ByVal ParamValue17 As String = "", Optional ByVal ParamName18 As String = "", Optional ByVal ParamValue18 As String = "", Optional ByVal ParamName19 As String = "", Optional ByVal ParamValue19 As String = "", Optional ByVal ParamName20 As String = "", Optional ByVal ParamValue20 As String = "", Optional ByVal ParamName21 As String = "", Optional ByVal ParamValue21 As String = "", Optional ByVal ParamName22 As String = "", Optional ByVal ParamValue22 As String = "", Optional ByVal ParamName23 As String = "", Optional ByVal ParamValue23 As String = "", Optional ByVal ParamName24 As String = "", Optional ByVal ParamValue24 As String = "", Optional ByVal ParamName25 As String = "", Optional ByVal ParamValue25 As String = "", Optional ByVal ParamName26 As String = "", Optional ByVal ParamValue26 As String = "", Optional ByVal ParamName27 As String = "", Optional ByVal ParamValue27 As String = "", Optional ByVal ParamName28 As String = "", Optional ByVal ParamValue28 As String = "", Optional ByVal ParamName29 As String = "", Optional ByVal ParamValue29 As String = "", Optional ByVal ParamName30 As String = "", Optional ByVal ParamValue30 As String = "", Optional ByVal ParamName31 As String = "", Optional ByVal ParamValue31 As String = "", Optional ByVal ParamName32 As String = "", Optional ByVal ParamValue32 As String = "", Optional ByVal ParamName33 As String = "", Optional ByVal ParamValue33 As String = "", Optional ByVal ParamName34 As String = "", Optional ByVal ParamValue34 As String = "", Optional ByVal ParamName35 As String = "", Optional ByVal ParamValue35 As String = "", Optional ByVal ParamName36 As String = "", Optional ByVal ParamValue36 As String = "", Optional ByVal ParamName37 As String = "", Optional ByVal ParamValue37 As String = "", Optional ByVal ParamName38 As String = "", Optional ByVal ParamValue38 As String = "", Optional ByVal ParamName39 As String = "", Optional ByVal ParamValue39 As String = "", Optional ByVal ParamName40 As String = "", Optional ByVal ParamValue40 As String = "", Optional ByVal ParamName41 As String = "", Optional ByVal ParamValue41 As String = "", Optional ByVal ParamName42 As String = "", Optional ByVal ParamValue42 As String = "", Optional ByVal ParamName43 As String = "", Optional ByVal ParamValue43 As String = "", Optional ByVal ParamName44 As String = "", Optional ByVal ParamValue44 As String = "", Optional ByVal ParamName45 As String = "", Optional ByVal ParamValue45 As String = "", Optional ByVal ParamName46 As String = "", Optional ByVal ParamValue46 As String = "", Optional ByVal ParamName47 As String = "", Optional ByVal ParamValue47 As String = "", Optional ByVal ParamName48 As String = "", Optional ByVal ParamValue48 As String = "", Optional ByVal ParamName49 As String = "", Optional ByVal ParamValue49 As String = "", Optional ByVal ParamName50 As String = "", Optional ByVal ParamValue50 As String = "", Optional ByVal ParamName51 As String = "", Optional ByVal ParamValue51 As String = "", Optional ByVal ParamName52 As String = "", Optional ByVal ParamValue52 As String = "", Optional ByVal ParamName53 As String = "", Optional ByVal ParamValue53 As String = "", Optional ByVal ParamName54 As String = "", Optional ByVal ParamValue54 As String = "", Optional ByVal ParamName55 As String = "", Optional ByVal ParamValue55 As String = "", Optional ByVal ParamName56 As String = "", Optional ByVal ParamValue56 As String = "") As ArrayList
        ' The first pair is always added, even with an empty name. Each later pair is added only
        ' when its own name is non-empty, checked independently, so an empty slot does not stop
        ' later ones. A value given with an empty name is dropped without notice.
        Dim PA As New ArrayList
        Dim param As SqlParam
        param.ParamName = ParamName1
        param.ParamValue = ParamValue1
        ' param is a Structure, so Add boxes a copy, and reusing the variable for the next pair
        ' leaves this entry unchanged.
        PA.Add(param)

        ' For example, arguments ID, 5, Name, Ann yield two entries in that order, and the other
        ' slots, whose names default to empty, are skipped.
        If ParamName2 <> "" Then
            param.ParamName = ParamName2
            param.ParamValue = ParamValue2
            PA.Add(param)
        End If

        If ParamName3 <> "" Then
            param.ParamName = ParamName3
            param.ParamValue = ParamValue3
            PA.Add(param)
        End If

        If ParamName4 <> "" Then
            param.ParamName = ParamName4
            param.ParamValue = ParamValue4
            PA.Add(param)
        End If

        If ParamName5 <> "" Then
            param.ParamName = ParamName5
            param.ParamValue = ParamValue5
            PA.Add(param)
        End If

        If ParamName6 <> "" Then
            param.ParamName = ParamName6
            param.ParamValue = ParamValue6
            PA.Add(param)
        End If

        If ParamName7 <> "" Then
            param.ParamName = ParamName7
            param.ParamValue = ParamValue7
            PA.Add(param)
        End If

        If ParamName8 <> "" Then
            param.ParamName = ParamName8
            param.ParamValue = ParamValue8
            PA.Add(param)
        End If

        If ParamName9 <> "" Then
            param.ParamName = ParamName9
            param.ParamValue = ParamValue9
            PA.Add(param)
        End If

        If ParamName10 <> "" Then
            param.ParamName = ParamName10
            param.ParamValue = ParamValue10
            PA.Add(param)
        End If

        If ParamName11 <> "" Then
            param.ParamName = ParamName11
            param.ParamValue = ParamValue11
            PA.Add(param)
        End If

        If ParamName12 <> "" Then
            param.ParamName = ParamName12
            param.ParamValue = ParamValue12
            PA.Add(param)
        End If

        If ParamName13 <> "" Then
            param.ParamName = ParamName13
            param.ParamValue = ParamValue13
            PA.Add(param)
        End If

        If ParamName14 <> "" Then
            param.ParamName = ParamName14
            param.ParamValue = ParamValue14
            PA.Add(param)
        End If

        If ParamName15 <> "" Then
            param.ParamName = ParamName15
            param.ParamValue = ParamValue15
            PA.Add(param)
        End If

        If ParamName16 <> "" Then
            param.ParamName = ParamName16
            param.ParamValue = ParamValue16
            PA.Add(param)
        End If

        If ParamName17 <> "" Then
            param.ParamName = ParamName17
            param.ParamValue = ParamValue17
            PA.Add(param)
        End If

        If ParamName18 <> "" Then
            param.ParamName = ParamName18
            param.ParamValue = ParamValue18
            PA.Add(param)
        End If

        If ParamName19 <> "" Then
            param.ParamName = ParamName19
            param.ParamValue = ParamValue19
            PA.Add(param)
        End If

        If ParamName20 <> "" Then
            param.ParamName = ParamName20
            param.ParamValue = ParamValue20
            PA.Add(param)
        End If

        If ParamName21 <> "" Then
            param.ParamName = ParamName21
            param.ParamValue = ParamValue21
            PA.Add(param)
        End If

        If ParamName22 <> "" Then
            param.ParamName = ParamName22
            param.ParamValue = ParamValue22
            PA.Add(param)
        End If

        If ParamName23 <> "" Then
            param.ParamName = ParamName23
            param.ParamValue = ParamValue23
            PA.Add(param)
        End If

        If ParamName24 <> "" Then
            param.ParamName = ParamName24
            param.ParamValue = ParamValue24
            PA.Add(param)
        End If

        If ParamName25 <> "" Then
            param.ParamName = ParamName25
            param.ParamValue = ParamValue25
            PA.Add(param)
        End If

        If ParamName26 <> "" Then
            param.ParamName = ParamName26
            param.ParamValue = ParamValue26
            PA.Add(param)
        End If

        If ParamName27 <> "" Then
            param.ParamName = ParamName27
            param.ParamValue = ParamValue27
            PA.Add(param)
        End If

        If ParamName28 <> "" Then
            param.ParamName = ParamName28
            param.ParamValue = ParamValue28
            PA.Add(param)
        End If

        If ParamName29 <> "" Then
            param.ParamName = ParamName29
            param.ParamValue = ParamValue29
            PA.Add(param)
        End If

        If ParamName30 <> "" Then
            param.ParamName = ParamName30
            param.ParamValue = ParamValue30
            PA.Add(param)
        End If

        If ParamName31 <> "" Then
            param.ParamName = ParamName31
            param.ParamValue = ParamValue31
            PA.Add(param)
        End If

        If ParamName32 <> "" Then
            param.ParamName = ParamName32
            param.ParamValue = ParamValue32
            PA.Add(param)
        End If

        If ParamName33 <> "" Then
            param.ParamName = ParamName33
            param.ParamValue = ParamValue33
            PA.Add(param)
        End If

        If ParamName34 <> "" Then
            param.ParamName = ParamName34
            param.ParamValue = ParamValue34
            PA.Add(param)
        End If

        If ParamName35 <> "" Then
            param.ParamName = ParamName35
            param.ParamValue = ParamValue35
            PA.Add(param)
        End If

        If ParamName36 <> "" Then
            param.ParamName = ParamName36
            param.ParamValue = ParamValue36
            PA.Add(param)
        End If

        If ParamName37 <> "" Then
            param.ParamName = ParamName37
            param.ParamValue = ParamValue37
            PA.Add(param)
        End If

        If ParamName38 <> "" Then
            param.ParamName = ParamName38
            param.ParamValue = ParamValue38
            PA.Add(param)
        End If

        If ParamName39 <> "" Then
            param.ParamName = ParamName39
            param.ParamValue = ParamValue39
            PA.Add(param)
        End If

        If ParamName40 <> "" Then
            param.ParamName = ParamName40
            param.ParamValue = ParamValue40
            PA.Add(param)
        End If


        ' Slots 41 to 56 follow the same rule as the earlier ones; each adds its pair only when
        ' its own name is non-empty.
        If ParamName41 <> "" Then
            param.ParamName = ParamName41
            param.ParamValue = ParamValue41
            PA.Add(param)
        End If

        If ParamName42 <> "" Then
            param.ParamName = ParamName42
            param.ParamValue = ParamValue42
            PA.Add(param)
        End If

        If ParamName43 <> "" Then
            param.ParamName = ParamName43
            param.ParamValue = ParamValue43
            PA.Add(param)
        End If

        If ParamName44 <> "" Then
            param.ParamName = ParamName44
            param.ParamValue = ParamValue44
            PA.Add(param)
        End If

        If ParamName45 <> "" Then
            param.ParamName = ParamName45
            param.ParamValue = ParamValue45
            PA.Add(param)
        End If

        If ParamName46 <> "" Then
            param.ParamName = ParamName46
            param.ParamValue = ParamValue46
            PA.Add(param)
        End If

        If ParamName47 <> "" Then
            param.ParamName = ParamName47
            param.ParamValue = ParamValue47
            PA.Add(param)
        End If

        If ParamName48 <> "" Then
            param.ParamName = ParamName48
            param.ParamValue = ParamValue48
            PA.Add(param)
        End If

        If ParamName49 <> "" Then
            param.ParamName = ParamName49
            param.ParamValue = ParamValue49
            PA.Add(param)
        End If

        If ParamName50 <> "" Then
            param.ParamName = ParamName50
            param.ParamValue = ParamValue50
            PA.Add(param)
        End If

        If ParamName51 <> "" Then
            param.ParamName = ParamName51
            param.ParamValue = ParamValue51
            PA.Add(param)
        End If

        If ParamName52 <> "" Then
            param.ParamName = ParamName52
            param.ParamValue = ParamValue52
            PA.Add(param)
        End If

        If ParamName53 <> "" Then
            param.ParamName = ParamName53
            param.ParamValue = ParamValue53
            PA.Add(param)
        End If

        If ParamName54 <> "" Then
            param.ParamName = ParamName54
            param.ParamValue = ParamValue54
            PA.Add(param)
        End If

        If ParamName55 <> "" Then
            param.ParamName = ParamName55
            param.ParamValue = ParamValue55
            PA.Add(param)
        End If

        ' The last slot. A statement with more than 56 parameters needs an ArrayList filled
        ' directly with SqlParam values, which the executing methods accept just the same.
        If ParamName56 <> "" Then
            param.ParamName = ParamName56
            param.ParamValue = ParamValue56
            PA.Add(param)
        End If

        ' Entries keep the argument order, and ExecuteSqlCommand, GetDataTable and
        ' ExecuteStoredRoutine add them to the command in that order.
        Return PA
    End Function
    ''' <summary>
    ''' For a statement without parameters.
    ''' </summary>
    Public Function GetParamArrayList() As ArrayList
        ' An empty list adds no parameters; the executing methods treat Nothing in Params the same
        ' way.
        Return New ArrayList
    End Function
#End Region
#Region "Insert new Record and get ID inserted"
    ''' <summary>
    ''' Θα στείλει ένα insert απλό με τη νέα λογική και θα επιστρέψει το ID που του ανατέθηκε
    ''' </summary>
    ''' <param name="SqlStr"></param>
    ''' <param name="Params"></param>
    ''' <param name="rm">Ενδέχεται να επιστρέψει και μήνυμα σφάλματος αν συμβεί κάτι απρόβλεπτο</param>
    ''' <returns>Θα επιστρέψει το ID το οποίο ανατέθηκε κατά την εισαγωγή με ένα auto incremental field</returns>
    ''' <remarks></remarks>
    Public Function InsertOneRow(ByVal SqlStr As String, ByVal Params As ArrayList, ByRef rm As String) As Integer
        ' Returns the new auto-increment ID. It returns -1 when the statement fails, affects other
        ' than exactly one row, or contains no INSERT, and 0 when the usage check fails. rm
        ' receives the error text on failure.
        Dim ResInt As Integer
        If Not IsUsagePasswordOk() Then Return 0
        ' Uses ExecuteSqlCommand's defaults: its own connection, no transaction, and retries for
        ' up to 10 seconds, but only until the statement has run once.
        ResInt = Me.ExecuteSqlCommand(SqlStr, Params, rm, True)
        Return ResInt
    End Function
    ''' <summary>
    ''' Runs a non-query and returns the affected row count, or with ReturnIDInserted the new
    ''' auto-increment ID. Returns -1 on failure and 0 when the usage check fails. NoRetry makes
    ''' one attempt only.
    ''' </summary>
    Public Function ExecuteSqlCommand(ByVal SqlStr As String, Optional ByVal Params As ArrayList = Nothing, Optional ByRef rm As String = "", Optional ByVal ReturnIDInserted As Boolean = False, Optional ByVal ConnectionToUse As MySqlConnection = Nothing, Optional ByVal TransactionToUse As MySqlTransaction = Nothing, Optional ByVal TimeOutSeconds As Integer = -1, Optional ByVal SuppressMsgBoxOnReturnConnection As Boolean = False, Optional ByVal NoRetry As Boolean = False) As Integer
        'Οι παράμετροι είναι ένα array list
        'Αρχικά στα SqlStr θα δίνουμε απλώς το όνομα της παραμέτρου με το @. Για παράδειγμα:
        'select * from table where Field = @Field And OtherField = @OtherField
        'Κατόπιν στο ArrayList θα δίνουμε αυτό το άλλο χωρίς το @. Για παράδειγμα:
        'Θα δίνουμε "Field", "MyFieldValue" και "OtherField". "OtherFieldValue"
        'Ξαναδοκιμάζουμε για 10 δευτερόλεπτα (κάθε 2 δευτερόλεπτα) για να αποφύγουμε timeout limit exceeded

        If Not IsUsagePasswordOk() Then Return 0

        Dim success As Boolean
        Dim ReturnConn As MySqlConnection
        Dim ReturnInt As Integer
        Dim eachParam As SqlParam
        Dim AffectedRows As Integer
        Dim sqlCom As MySqlCommand

        ' The retry window is measured from here, and each connection-limit error below restarts
        ' it.
        Dim timeIn As Date = Now 'Για να δούμε αν έχω ξεπεράσει το διάστημα μέγιστης αποδεκτής αποτυχίας
        success = False
        Dim maxtries As Integer = 10 'Δευτερόλεπτα που δοκιμάζουμε
        Dim trytimeout As Integer = 2000 '2 δευτερόλεπτα αναμονή για να δοκιμάσουμε ξανά

        ' A caller's connection is used as it is and left open afterwards; only a connection
        ' obtained here is closed at the end.
        If ConnectionToUse Is Nothing Then
            ReturnConn = Me.ReturnConnection(, SuppressMsgBoxOnReturnConnection)
        Else
            ReturnConn = ConnectionToUse
        End If

        If Not ReturnConn Is Nothing Then 'Αν γυρίσει Nothing μην χάνουμε το χρόνο μας
            Do
                Try
                    ' Opens a connection that is closed, including a caller's connection handed in
                    ' closed, which then stays open.
                    If ReturnConn.State = ConnectionState.Closed Then ReturnConn.Open()
                    success = False 'Εδώ κυρίως για το transaction
                    If TransactionToUse Is Nothing Then
                        sqlCom = New MySqlCommand(SqlStr, ReturnConn)
                    Else
                        sqlCom = New MySqlCommand(SqlStr, ReturnConn, TransactionToUse)
                    End If
                    ' Names are added as given in the SqlParam entries and matched to @name in
                    ' SqlStr. A new command is built on each attempt, so the parameters are added
                    ' again every time.
                    If Params IsNot Nothing Then
                        For Each eachParam In Params
                            sqlCom.Parameters.AddWithValue(eachParam.ParamName, eachParam.ParamValue)
                        Next
                    End If
                    'Τίθεται η μέγιστη διάρκειά της σε δευτερόλεπτα
                    If TimeOutSeconds >= 0 Then
                        sqlCom.CommandTimeout = TimeOutSeconds
                    Else
                        TimeOutSeconds = sqlCom.CommandTimeout
                    End If
                    AffectedRows = sqlCom.ExecuteNonQuery()
                    ' The statement ran, so it is not sent again whatever the result below.
                    NoRetry = True
                    If ReturnIDInserted Then
                        ' The INSERT check is a case-insensitive substring test on the whole text,
                        ' so it rejects only statements with no INSERT anywhere in them.
                        If SqlStr.ToUpper.Contains("INSERT") Then
                            ' Any result other than exactly one affected row, or a statement
                            ' without INSERT, leaves success False, and -1 is returned.
                            If AffectedRows = 1 Then
                                success = True
                                ' CInt throws for IDs above 2,147,483,647, and the general Catch
                                ' then treats that as a failure.
                                ReturnInt = CInt(sqlCom.LastInsertedId)
                            Else
                                ReturnInt = -1
                            End If
                        Else
                            ReturnInt = -1
                        End If
                    Else
                        success = True
                        ReturnInt = AffectedRows
                    End If
                Catch ex As MySqlException
                    ' 1203 and 1040 are MySQL's per-user and server-wide connection-limit errors,
                    ' tested both as Number and as ErrorCode. They restart the window and leave rm
                    ' unchanged, so attempts continue as long as each one meets such an error
                    ' within 10 seconds of the previous one.
                    If ex.Number = 1203 OrElse ex.Number = 1040 OrElse ex.ErrorCode = 1203 OrElse ex.ErrorCode = 1040 Then
                        Console.WriteLine("ExecuteSqlCommand : max user connections error !!!!!!!!!!!!!!!!!!!!!!!!")
                        timeIn = Now 'μετράμε από εδώ και πέρα και όχι από το παρελθόν
                    Else
                        ' Other MySQL errors keep the window. With the 2-second sleep, a statement
                        ' that keeps failing is tried about six times, at roughly 0, 2, 4, 6, 8
                        ' and 10 seconds.
                        rm = "(mysql) Σφάλμα κατά την εκτέλεση της εντολής. " & ex.Message
                    End If
                    ReturnInt = -1
                Catch ex As Exception
                    rm = "Σφάλμα κατά την εκτέλεση της εντολής. " & ex.Message
                    ReturnInt = -1
                End Try
                ' The sleep is skipped once the window has run out or retrying is off, so the last
                ' failure returns at once.
                If Not success AndAlso Not NoRetry AndAlso DateDiff(DateInterval.Second, timeIn, Now()) < maxtries Then 'αν είσαι μέσα στο χρόνο
                    System.Threading.Thread.Sleep(trytimeout)
                End If
            Loop Until success OrElse NoRetry OrElse DateDiff(DateInterval.Second, timeIn, Now()) >= maxtries
            ' A supplied transaction is rolled back on any failure. That includes an INSERT with
            ' ReturnIDInserted that affected other than one row, which ran but still counts as not
            ' successful.
            If Not success Then
                'Αν πέρασε το time diff
                If Not TransactionToUse Is Nothing Then
                    Try
                        TransactionToUse.Rollback()
                    Catch ex As Exception
                        rm = "ExecuteSqlCommand Rollback error : " & ex.Message & " (rm = " & rm & ")"
                    End Try
                End If
            End If
            ' Only a connection obtained from ReturnConnection is closed and disposed; a caller's
            ' connection stays open for its next statement.
            If ConnectionToUse Is Nothing Then
                ReturnConn.Close()
                ReturnConn.Dispose()
            End If
        Else
            ' When no connection could be had, rm is emptied and -1 is returned. ReturnConnection
            ' reports the failure itself unless SuppressMsgBoxOnReturnConnection is set.
            rm = ""
            ReturnInt = -1
        End If
        Return ReturnInt
    End Function
#End Region
#Region "Stored Procedure (νέα λογική)"
    ''' <summary>
    ''' Calls the stored routine RoutineName, passing every SqlParam as a nullable InputOutput
    ''' parameter. On success it replaces ParamsReturned with a new Hashtable of each parameter name
    ''' and its value after the call, and returns True. It retries every 2 seconds for up to 10
    ''' seconds and rolls back a supplied transaction on failure.
    ''' </summary>
    Public Function ExecuteStoredRoutine(ByVal RoutineName As String, ByVal Params As ArrayList, ByRef rm As String, ByRef ParamsReturned As Hashtable, Optional ByVal ConnectionToUse As MySqlConnection = Nothing, Optional ByVal TransactionToUse As MySqlTransaction = Nothing) As Boolean
        Dim success As Boolean
        Dim ReturnConn As MySqlConnection

        Dim timeIn As Date = Now 'Για να δούμε αν έχω ξεπεράσει το διάστημα μέγιστης αποδεκτής αποτυχίας
        success = False
        Dim maxtries As Integer = 10 'Δευτερόλεπτα που δοκιμάζουμε
        Dim trytimeout As Integer = 2000 '2 δευτερόλεπτα αναμονή για να δοκιμάσουμε ξανά
        Dim trysuccess As Boolean = False
        If Not IsUsagePasswordOk() Then Return False
        ' Uses ReturnConnection with its defaults, so a failure to connect shows the message box.
        If ConnectionToUse Is Nothing Then
            ReturnConn = Me.ReturnConnection
        Else
            ReturnConn = ConnectionToUse
        End If
        If Not ReturnConn Is Nothing Then 'Αν είναι Nothing εμφανίζει ήδη λάθος η ReturnConn
            Do
                Try
                    If ReturnConn.State = ConnectionState.Closed Then ReturnConn.Open()
                    success = False
                    Dim RoutineCommand As MySqlCommand
                    If TransactionToUse Is Nothing Then
                        RoutineCommand = New MySqlCommand(RoutineName, ReturnConn)
                    Else
                        RoutineCommand = New MySqlCommand(RoutineName, ReturnConn, TransactionToUse)
                    End If
                    RoutineCommand.CommandType = CommandType.StoredProcedure
                    If Params IsNot Nothing Then
                        For Each eachParam As SqlParam In Params
                            Dim myparam As New MySqlParameter
                            myparam.ParameterName = eachParam.ParamName
                            myparam.Value = eachParam.ParamValue
                            ' Every parameter is sent as InputOutput, so the values of OUT and
                            ' INOUT parameters are read back into Value after the call.
                            myparam.Direction = ParameterDirection.InputOutput
                            myparam.IsNullable = True
                            RoutineCommand.Parameters.Add(myparam)
                        Next
                    End If
                    RoutineCommand.ExecuteNonQuery()
                    'Εδώ θα επιστρέψουμε τις παραμέτρους που είναι output
                    If Not ParamsReturned Is Nothing Then ParamsReturned.Clear()
                    ParamsReturned = New Hashtable
                    Dim p As MySqlParameter
                    For Each p In RoutineCommand.Parameters
                        ' Keys are the names as given in Params; values are whatever the connector
                        ' left in each parameter after the call.
                        ParamsReturned.Add(p.ParameterName, p.Value)
                    Next
                    success = True
                    trysuccess = True

                Catch ex As MySqlException
                    ' Only ErrorCode 1203 restarts the window here; 1040 and all other errors
                    ' count against the 10 seconds.
                    If ex.ErrorCode = 1203 Then
                        timeIn = Now 'μετράμε από εδώ και πέρα και όχι από το παρελθόν
                    Else
                        rm = "Σφάλμα κατά την εκτέλεση της εντολής. " & ex.Message
                    End If
                    trysuccess = False
                Catch ex As Exception
                    rm = "Σφάλμα κατά την εκτέλεση της εντολής. " & ex.Message
                    trysuccess = False
                End Try
                ' Unlike ExecuteSqlCommand, there is no NoRetry here, so any exception, even one
                ' raised after the routine has run, leads to another call while time remains.
                If Not success AndAlso DateDiff(DateInterval.Second, timeIn, Now()) < maxtries Then
                    System.Threading.Thread.Sleep(trytimeout)
                End If
            Loop Until success OrElse DateDiff(DateInterval.Second, timeIn, Now()) >= maxtries
            If Not success Then
                'Αν πέρασε το time diff
                If Not TransactionToUse Is Nothing Then
                    Try
                        TransactionToUse.Rollback()
                    Catch ex As Exception
                        rm = "ExecuteStoredRoutine Rollback error : " & ex.Message & " (rm = " & rm & ")"
                    End Try
                End If
            End If
            If ConnectionToUse Is Nothing Then
                ReturnConn.Close()
                ReturnConn.Dispose()
            End If
        Else
            rm = ""
            trysuccess = False
        End If
        ' trysuccess equals success on every path, so True means the routine ran and its
        ' parameters were collected.
        Return trysuccess
    End Function
#End Region
#Region "Stored Procedure (παλαιά λογική)"

    ''' <summary>
    ''' Commits sTrans and then closes and disposes Conn, ending the pair that TransactionStart
    ''' returned. A closed connection is reopened before the commit. On an exception, rm receives
    ''' the message and False is returned.
    ''' </summary>
    Public Function TransactionEnd(ByRef Conn As MySqlConnection, ByRef sTrans As MySqlTransaction, ByRef rm As String) As Boolean
        Dim success As Boolean = False
        If Not IsUsagePasswordOk() Then Return False
        Try
            If Conn.State = ConnectionState.Closed Then
                Conn.Open()
            End If
            sTrans.Commit()
            Conn.Close()
            Conn.Dispose()
            success = True
        Catch ex As Exception
            rm = "TransactionEnd : " & ex.Message
        End Try
        Return success
    End Function
    ''' <summary>
    ''' Gets an open connection from ReturnConnection, begins a transaction on it, and hands both
    ''' back through Conn and sTrans. Pass them as ConnectionToUse and TransactionToUse to
    ''' GetDataTable, ExecuteSqlCommand or ExecuteStoredRoutine, which then leave the connection
    ''' open, and finish with TransactionEnd. With no connection, False is returned and rm is left
    ''' unchanged.
    ''' </summary>
    Public Function TransactionStart(ByRef Conn As MySqlConnection, ByRef sTrans As MySqlTransaction, ByRef rm As String) As Boolean
        Dim success As Boolean = False
        If Not IsUsagePasswordOk() Then Return False
        Try
            ' Whatever connection Conn held before is replaced, not closed.
            Conn = Me.ReturnConnection
            If Not Conn Is Nothing Then
                sTrans = Conn.BeginTransaction
                success = True
            End If
        Catch ex As Exception
            rm = "TransactionStart : " & ex.Message
        End Try
        Return success
    End Function


#End Region
#Region "Εντολές με odbc connection (δεν δουλέυουν αυτοματοποιημένα)"
    ''' <summary>
    ''' Runs SqlStr through ODBC against a fixed server and database, with credentials taken from
    ''' two fixed strings passed through Enc.DecryptString. Returns the affected row count or -1. It
    ''' takes no parameters, so SqlStr must be complete text.
    ''' </summary>
    Public Function ExecuteSqlCommandNortevelGr(ByVal SqlStr As String, ByRef rm As String) As Integer
        'Αυτόματη επανάληψη για να μην ανησυχείς για max user connections
        'Ξαναδοκιμάζουμε για 10 δευτερόλεπτα (κάθε 2 δευτερόλεπτα) για να αποφύγουμε timeout limit exceeded
        Dim success As Boolean
        If Not IsUsagePasswordOk() Then Return 0
        Dim ReturnInt As Integer
        Dim connStr As String = "DRIVER={MySQL ODBC 3.51 Driver};SERVER=db.lessons-host.example;DATABASE=xangr_athina;UID=" & Me.Enc.DecryptString("ENCRYPTED_ODBC_USER_PLACEHOLDER") & ";PASSWORD=" & Me.Enc.DecryptString("ENCRYPTED_ODBC_PASSWORD_PLACEHOLDER") & ";OPTION=3;PORT=3306;"
        Dim ReturnConn As New OdbcConnection(connStr)
        Dim sqlCom As New OdbcCommand
        Dim AffectedRows As Integer
        Dim timeIn As Date = Now 'Για να δούμε αν έχω ξεπεράσει το διάστημα μέγιστης αποδεκτής αποτυχίας
        Try
            ' If opening fails, control jumps to the outer Catch, which shows a message box and
            ' returns -1 without retrying.
            ReturnConn.Open()
            If ReturnConn IsNot Nothing AndAlso ReturnConn.State = ConnectionState.Open Then
                Do
                    If ReturnConn.State = ConnectionState.Closed Then ReturnConn.Open()
                    success = False 'Εδώ κυρίως για το transaction
                    sqlCom = New OdbcCommand(SqlStr, ReturnConn)
                    ' Every execution error is retried the same way, every 2 seconds, until 10
                    ' seconds have passed since timeIn; rm keeps the latest error.
                    Try
                        AffectedRows = sqlCom.ExecuteNonQuery()
                        success = True
                        ReturnInt = AffectedRows
                    Catch ex As Exception
                        ReturnInt = -1
                        rm = "Σφάλμα κατά την εκτέλεση της εντολής. " & ex.Message
                    End Try
                    If Not success AndAlso DateDiff(DateInterval.Second, timeIn, Now()) < 10 Then
                        System.Threading.Thread.Sleep(2000)
                    End If
                Loop Until success OrElse DateDiff(DateInterval.Second, timeIn, Now()) >= 10
                ReturnConn.Close()
                ReturnConn.Dispose()
            Else
                rm = ""
                ReturnInt = -1
            End If
        Catch ex As Exception
            MsgBox("ExecuteSqlCommandNortevelGr. " & ex.Message)
            ReturnInt = -1
        End Try
        Return ReturnInt
    End Function
#End Region
#Region "Data Table"
    ''' <summary>
    ''' Runs the query and merges InTable's rows into the newly read table, returning that new
    ''' table; InTable itself is only read. When the query fails, Nothing is returned.
    ''' TimeOutSeconds is ByRef here, but GetDataTable receives a copy, so the caller's variable is
    ''' not updated.
    ''' </summary>
    Public Function GetDataTableAndAddToExisting(ByVal SqlStr As String, ByVal Params As ArrayList, ByRef rm As String, ByRef InTable As DataTable, Optional ByVal SuppressMsgBoxOnReturnConnection As Boolean = False, Optional ByRef TimeOutSeconds As Integer = -1) As DataTable
        Dim tempTable As DataTable
        tempTable = Me.GetDataTable(SqlStr, Params, rm, SuppressMsgBoxOnReturnConnection, TimeOutSeconds)
        If tempTable IsNot Nothing Then tempTable.Merge(InTable)
        Return tempTable
    End Function
    Public Function GetAllDataTablesWithNameFormat(ByVal TablesNamesFormat As String, ByVal WhereClauseForEachTable As String) As DataSet
        'Και το tables names format σίγουρα, και ίσως ορίσεις και WhereClauseForEachTable ("where Active=true")
        Dim DS As System.Data.DataSet = Nothing
        If Not IsUsagePasswordOk() Then Return Nothing
        Dim dt, dt2 As DataTable
        Dim rm As String
        Try
            rm = ""
            DS = New DataSet
            ' Clears the previous message; the setter shows no box for empty text.
            Me.ErrorMessage = "" 'Σε ότι κάνουμε με τον mysql server να σβήνουμε το προηγούμενο μήνυμα σφάλματος
            Dim connectionToUse As MySqlConnection
            connectionToUse = Me.ReturnConnection
            If connectionToUse IsNot Nothing Then
                ' TablesNamesFormat is a LIKE pattern, and _ is itself a wildcard there, so tbl_%
                ' matches every name that starts with tbl followed by any character. The schema is
                ' DatabaseName, the lower-cased database of the current connection string.
                Dim SqlStrTables As String = "SELECT TABLE_NAME FROM information_schema.TABLES where table_schema = @TableSchema AND TABLE_NAME LIKE @TablesNamesFormat"
                ' This name query opens its own connection through GetDataTable; only the
                ' per-table queries below share connectionToUse.
                dt = Me.GetDataTable(SqlStrTables, Me.GetParamArrayList("TableSchema", Me.DatabaseName, "TablesNamesFormat", TablesNamesFormat), rm)
                If dt IsNot Nothing Then
                    If dt.Rows.Count > 0 Then
                        Dim row As DataRow
                        For Each row In dt.Rows
                            ' Each table name is used unquoted and followed by
                            ' WhereClauseForEachTable exactly as written, for example WHERE Active
                            ' = 1, so the clause must be complete SQL or empty.
                            SqlStrTables = "SELECT * FROM " & row.Item("TABLE_NAME") & " " & WhereClauseForEachTable
                            dt2 = Me.GetDataTable(SqlStrTables, Nothing, rm, , , , connectionToUse)
                            If Not dt2 Is Nothing Then
                                ' GetDataTable leaves TableName empty, so the DataSet names the
                                ' tables Table1, Table2 and so on in load order, and callers find
                                ' them by position.
                                DS.Tables.Add(dt2)
                            Else
                                Me.ErrorMessage = "GetAllDataTablesWithNameFormat : Error getting the records from the table " & row.Item("TABLE_NAME") & " (" & rm & ")"
                                ' The first failing table stops the loop. The tables loaded so far
                                ' are still returned, and ErrorMessage describes the failure.
                                Exit For
                            End If
                        Next
                    End If
                Else
                    Me.ErrorMessage = "GetAllDataTablesWithNameFormat : Error getting the tables names with format " & TablesNamesFormat & " (" & rm & ")"
                End If
                ' The connection that the per-table queries shared is closed before returning.
                connectionToUse.Close()
            Else
                ' Appends the failure text that ReturnConnection recorded on its first attempt.
                Me.ErrorMessage = "GetAllDataTablesWithNameFormat : Error opening the connection to mySQL server : " & Me.ErrorMessage
            End If
        Catch ex As Exception
            Me.ErrorMessage = "GetAllDataTablesWithNameFormat : " & ex.Message
            DS.Dispose() : DS = Nothing
        End Try
        Return DS
    End Function
    Public Function GetAllDataTablesWithNames(ByVal TablesNames() As String, ByVal WhereClauseForEachTable As String) As DataSet
        'Θα επιστρέψει ένα dataset με πολλούς πίνακες οι οποίοι αντλούνται με απλό select * από το όνομα που του δίνουμε
        'Συνήθως θα χρησιμοποιούμε αυτή για να ανακτήσουμε ένα σύνολο πινάκων το οποίο χρησιμοποιείται από αρκετά φορμάκια
        Dim DS As System.Data.DataSet = Nothing
        If Not IsUsagePasswordOk() Then Return Nothing
        Dim dt As DataTable 'Ο πίνακας που θα γεμίζουμε
        Dim rm As String
        Dim FieldID As Integer
        Dim TmpStr As String
        Try
            rm = ""
            DS = New DataSet
            Dim connectionToUse As MySqlConnection
            connectionToUse = Me.ReturnConnection
            If connectionToUse IsNot Nothing Then
                ' Tables load in array order over the one connection, so DataSet position i holds
                ' TablesNames(i) until the first failure ends the loop.
                For FieldID = 0 To TablesNames.Count - 1
                    TmpStr = "SELECT * FROM " & TablesNames(FieldID) & " " & WhereClauseForEachTable
                    dt = Me.GetDataTable(TmpStr, Nothing, rm, , , , connectionToUse)
                    If Not dt Is Nothing Then
                        DS.Tables.Add(dt)
                    Else
                        Me.ErrorMessage = "GetAllDataTablesWithNames : Error getting the records from the table " & TablesNames(FieldID) & " (" & rm & ")"
                        Exit For
                    End If
                Next
                ' The connection that the per-table queries shared is closed before returning.
                connectionToUse.Close()
            Else
                ' As above, the text ReturnConnection recorded is appended to explain the failed
                ' connect.
                Me.ErrorMessage = "GetAllDataTablesWithNames : Error opening the connection to mySQL server : " & Me.ErrorMessage
            End If
        Catch ex As Exception
            Me.ErrorMessage = "GetAllDataTablesWithNames : " & ex.Message
            DS.Dispose() : DS = Nothing
        End Try
        Return DS
    End Function
    Public Function GetAllDataTablesWithmySQLStatements(ByVal mySQLStatements() As String, Optional ByVal KeepOnLoadingOnError As Boolean = False) As DataSet
        'Θα επιστρέψει ένα dataset με πολλούς πίνακες οι οποίοι αντλούνται με τις εντολές που του δίνουμε
        'Πως τους γεμίζουμε:
        '"SELECT * FROM test.invoice where stnt_ExpenseId=""6185"" order by InvoiceDate Desc, ApotId Desc limit 0,5000"
        Dim mdataset As System.Data.DataSet = Nothing
        If Not IsUsagePasswordOk() Then Return Nothing
        Dim rm As String
        Dim FieldID As Integer
        Dim tmpTable As DataTable
        Try
            rm = ""
            mdataset = New DataSet
            Dim connectionToUse As MySqlConnection
            connectionToUse = Me.ReturnConnection
            If connectionToUse IsNot Nothing Then
                For FieldID = 0 To mySQLStatements.Count - 1
                    Try
                        ' Every statement reuses the one connection, and each result becomes the
                        ' next table, named by position as in the methods above.
                        tmpTable = Me.GetDataTable(mySQLStatements(FieldID), Nothing, rm, , , , connectionToUse)
                        If Not tmpTable Is Nothing Then
                            mdataset.Tables.Add(tmpTable)
                        Else
                            Me.ErrorMessage = "GetAllDataTablesWithmySQLStatements : Error getting the records from the mysql statement [ " & mySQLStatements(FieldID) & " ] (" & rm & ")"
                            ' With KeepOnLoadingOnError, a failing statement is skipped and
                            ' loading continues, so later tables move up one position. Without it,
                            ' the whole DataSet is discarded and Nothing is returned.
                            If Not KeepOnLoadingOnError Then
                                mdataset.Dispose() : mdataset = Nothing : Exit For
                            End If
                        End If
                    Catch ex As Exception
                        ' An exception while KeepOnLoadingOnError is set is passed over without
                        ' writing any ErrorMessage.
                        If Not KeepOnLoadingOnError Then
                            Me.ErrorMessage = "GetAllDataTablesWithmySQLStatements : Error getting the records from the mysql statement [ " & mySQLStatements(FieldID) & " ] (" & ex.Message & ")"
                            mdataset.Dispose() : mdataset = Nothing : Exit For
                        End If
                    End Try
                Next
                ' The connection that the per-table queries shared is closed before returning.
                connectionToUse.Close()
            Else
                Me.ErrorMessage = "GetAllDataTablesWithmySQLStatements : Error opening the connection to mySQL server : " & Me.ErrorMessage
            End If
        Catch ex As Exception
            Me.ErrorMessage = "GetAllDataTablesWithmySQLStatements : " & ex.Message
            mdataset.Dispose() : mdataset = Nothing
        End Try
        Return mdataset
    End Function
    ''' <summary>
    ''' Επιστρέφει έναν datatable με μια εντολή sql.
    ''' </summary>
    ''' <param name="SqlStr">Ολόκληρη η εντολή. Αν είναι με parameters οι παράμετροι ταιριάζουν με το όνομα που είναι μέσα στο Sql και στο ArrayList Params</param>
    ''' <param name="Params">Ένα arraylist με SQLParam struct αντικείμενα - name,value</param>
    ''' <param name="rm">Εδώ θα επιστρέψει μήνυμα σφάλματος σε περίπτωση που γίνει κάποιο</param>
    ''' <param name="SuppressMsgBoxOnReturnConnection">True αν δεν θέλεις να εμφανίσει μήνυμα για όταν δεν μπορεί να συνδεθεί στον server</param>
    ''' <returns>τον datatable</returns>
    ''' <remarks>Αν πάει κάτι στραβά συνεχίζει να προσπαθεί μέχρι να εξαντληθούν τα tries.</remarks>
    Public Function GetDataTable(ByVal SqlStr As String, Optional ByVal Params As ArrayList = Nothing, Optional ByRef rm As String = "", Optional ByVal SuppressMsgBoxOnReturnConnection As Boolean = False, Optional ByVal TimeOutSeconds As Integer = -1, Optional ByVal IgnoreDataConstrains As Boolean = False, Optional ByVal ConnectionToUse As MySqlConnection = Nothing, Optional ByVal TransactionToUse As MySqlTransaction = Nothing) As DataTable
        Dim ReturnConn As MySqlConnection
        ' Filled by DataTable.Load; it is returned only when success is True, otherwise Nothing.
        Dim theDataTable As New DataTable
        Dim eachParam As SqlParam
        Dim success As Boolean
        If Not IsUsagePasswordOk() Then Return Nothing
        ' Counts failed attempts of the counted kinds. Three of them end the loop, but
        ' connection-limit errors never advance tries.
        Dim maxtries As Integer = 3 'Δοκιμάζουμε 3 φορές
        success = False
        If ConnectionToUse Is Nothing Then
            ReturnConn = Me.ReturnConnection(, SuppressMsgBoxOnReturnConnection)
        Else
            ReturnConn = ConnectionToUse
        End If

        If Not ReturnConn Is Nothing Then
            Dim sqlCom As MySqlCommand
            Dim da As MySqlDataReader
            Dim tries As Integer = 1
            Do
                Try
                    ' A caller's connection handed in closed is opened here and is not closed by
                    ' this method.
                    If ReturnConn.State = ConnectionState.Closed Then ReturnConn.Open()
                    If TransactionToUse Is Nothing Then
                        sqlCom = New MySqlCommand(SqlStr, ReturnConn)
                    Else
                        sqlCom = New MySqlCommand(SqlStr, ReturnConn, TransactionToUse)
                    End If

                    ' A new command is built on each attempt, so the parameters are added again
                    ' every time.
                    If Params IsNot Nothing Then
                        For Each eachParam In Params
                            sqlCom.Parameters.AddWithValue(eachParam.ParamName, eachParam.ParamValue)
                        Next
                    End If
                    'Τίθεται η μέγιστη διάρκειά της σε δευτερόλεπτα
                    If TimeOutSeconds >= 0 Then
                        sqlCom.CommandTimeout = TimeOutSeconds
                    Else
                        TimeOutSeconds = sqlCom.CommandTimeout
                    End If

                    ' The reader is loaded whole into theDataTable, whose columns and types come
                    ' from the reader's schema.
                    da = sqlCom.ExecuteReader()
                    theDataTable.Load(da)
                    da.Close()
                    success = True
                    rm = ""
                    ' Exit Try jumps to Finally, which still rotates the user and closes a
                    ' connection opened here.
                    Exit Try
                Catch ex As MySqlException
                    ' Connection-limit errors sleep one second here and do not count as tries.
                    ' With the sleep below, they repeat about every two seconds for as long as
                    ' ForceNoRetry stays False.
                    If ex.Number = 1203 OrElse ex.Number = 1040 OrElse ex.ErrorCode = 1203 OrElse ex.ErrorCode = 1040 Then
                        Console.WriteLine("GetDataTable : max user connections error !!!!!!!!!!!!!!!!!!!!!!!!")
                        System.Threading.Thread.Sleep(1000)
                    ElseIf Not ex.InnerException Is Nothing Then
                        If ex.InnerException.GetType Is GetType(TimeoutException) Then
                            ' Only the first attempt's error is kept in rm, so a later, different
                            ' error does not replace it.
                            If tries = 1 Then rm = "GetDataTable : " & ex.Message
                            ' Each timeout doubles the limit for the next attempt, so a 30-second
                            ' limit becomes 60 and then 120 across the three tries.
                            TimeOutSeconds = TimeOutSeconds * 2
                            tries += 1
                            Console.WriteLine("GetDataTable (timeout) : " & ex.Message)
                        Else
                            If tries = 1 Then rm = "GetDataTable (mysql inner exception) :" & ex.InnerException.Message
                            tries += 1
                            Console.WriteLine("GetDataTable (mysql inner exception) :" & ex.InnerException.Message)
                        End If
                    Else
                        If tries = 1 Then rm = "GetDataTable (mysql exception) :" & ex.Message
                        tries += 1
                        Console.WriteLine("GetDataTable (mysql exception) :" & ex.Message)
                    End If
                Catch ex As ConstraintException
                    ' With IgnoreDataConstrains, the table's constraints are cleared and the
                    ' table, as it stands, is returned as a success.
                    If IgnoreDataConstrains Then
                        If theDataTable IsNot Nothing Then
                            theDataTable.Constraints.Clear()
                            success = True
                            rm = ""
                        End If
                    Else
                        theDataTable = Nothing
                        'π.χ. Not Null Constraint σε κάποια στήλη
                        rm = "GetDataTable : " & ex.Message
                        ' Setting tries past maxtries ends the loop without another attempt.
                        tries = maxtries + 1
                    End If
                Catch ex As Exception
                    If tries = 1 Then rm = "GetDataTable : " & ex.Message
                    tries += 1
                Finally
                    ' Rotates to the next user after every attempt, successful or not, so the next
                    ' connection built by GetConnectionString uses other credentials.
                    Me.GotoNextdbUser()
                    ' A connection opened here is closed and disposed after each attempt.
                    If ConnectionToUse Is Nothing Then
                        ReturnConn.Close()
                        ReturnConn.Dispose()
                    End If
                End Try
                ' ForceNoRetry ends the loop after the first attempt, whatever its outcome.
                If Not success AndAlso tries <= maxtries AndAlso Not ForceNoRetry Then
                    System.Threading.Thread.Sleep(1000)
                End If
            Loop Until tries > maxtries OrElse success OrElse ForceNoRetry
        Else
            ' ReturnConnection gave Nothing, so no attempt is made and Nothing is returned.
            rm = "GetDataTable. Connection retured Nothing"
            theDataTable = Nothing
        End If
        If ConnectionToUse Is Nothing Then
            If Not ReturnConn Is Nothing Then
                ReturnConn.Close()
                ReturnConn.Dispose()
                ReturnConn = Nothing
            End If
        End If
        ' Follows the same rollback rule as ExecuteSqlCommand; the rollback error text here also
        ' begins with ExecuteSqlCommand.
        If Not success AndAlso Not TransactionToUse Is Nothing Then
            Try
                TransactionToUse.Rollback()
            Catch ex As Exception
                rm = "ExecuteSqlCommand Rollback error : " & ex.Message & " (rm = " & rm & ")"
            End Try
        End If
        ' IIf evaluates both arguments, but both are plain variables, so the result is simply
        ' Nothing unless success is True.
        Return CType(IIf(success, theDataTable, Nothing), DataTable)
    End Function

    Public Function RemoveNullValuesFromDataTable(ByRef dt As DataTable) As Boolean
        'Για να κάνεις για κάθε κελί που είναι DBNull μετατροπή σε τυπικό κενό για την έκδοση xml1.0
        If Not IsUsagePasswordOk() Then Return False
        Dim i, j As Integer
        Try
            ' Walks every cell and replaces DBNull with a default for the column's type, matched
            ' on the type's full name: empty text, False, a fixed date, 0 for Int16, Int32 and
            ' Int64, 0 for Decimal, or an empty byte array.
            For i = 0 To dt.Rows.Count - 1
                For j = 0 To dt.Columns.Count - 1
                    If IsDBNull(dt.Rows(i)(dt.Columns(j).ColumnName)) Then
                        If dt.Columns(j).DataType.ToString = Type.GetType("System.String").ToString Then
                            dt.Rows(i)(dt.Columns(j).ColumnName) = ""
                        ElseIf dt.Columns(j).DataType.ToString = "System.Boolean" Then
                            dt.Rows(i)(dt.Columns(j).ColumnName) = False
                        ElseIf dt.Columns(j).DataType.ToString = "System.DateTime" Then
                            dt.Rows(i)(dt.Columns(j).ColumnName) = "21/9/1974"
                        ElseIf dt.Columns(j).DataType.ToString.Contains("System.Int") Then
                            dt.Rows(i)(dt.Columns(j).ColumnName) = 0
                        ElseIf dt.Columns(j).DataType.ToString = "System.Decimal" Then
                            dt.Rows(i)(dt.Columns(j).ColumnName) = 0.0
                        ElseIf dt.Columns(j).DataType.ToString = "System.Byte[]" Then
                            dt.Rows(i)(dt.Columns(j).ColumnName) = New Byte() {}
                        Else
                            ' Any other type, such as Double or Single, shows one message box for
                            ' each null cell and leaves the DBNull in place.
                            MsgBox("Ο τύπος " & dt.Columns(j).DataType.ToString & " δεν έχει οριστεί πως θα διαχειρίζεται όταν είναι null. Βρέθηκε στην στήλη με όνομα " & dt.Columns(j).ColumnName & " του τρέχοντα πίνακα.", MsgBoxStyle.Exclamation)
                        End If
                    End If
                Next
            Next
            ' True even when the unhandled-type branch left some cells null.
            Return True
        Catch ex As Exception
            MsgBox("RemoveNullValuesFromDataTable. " & ex.Message)
            Return False
        End Try
    End Function
#End Region
#Region "Παράμετροι για σύνδεση"

    ''' <summary>
    ''' Builds a MySqlConnection from GetConnectionString and, when OpenConnection is True, opens
    ''' it. It retries until it succeeds or the elapsed whole seconds reach maxtries, a limit that
    ''' starts at 9 and grows with failures. Each attempt ends with GotoNextdbUser, so retries cycle
    ''' through the configured users. It returns Nothing, after a message box unless SuppressMsgBox
    ''' is set.
    ''' </summary>
    Public Function ReturnConnection(Optional ByVal OpenConnection As Boolean = True, Optional ByVal SuppressMsgBox As Boolean = False) As MySqlConnection
        'Δοκιμάζουμε να συνδεθεί για όσα δευτερόλεπτα ορίζει το maxtries
        Dim success As Boolean
        Dim connectingStartTime As Date = Now()
        Dim tries As Integer = 1
        'Όριο σε δευτερόλεπτα. Αυξάνεται σε κάθε αποτυχία
        Dim maxtries As Single = 9

        Dim connReturned As Single
        Dim maxWaitTimeBeforeUserIsAlerted As Single = 1
        Dim AlreadyReturnedNothingNoTries As Integer = 0
        Dim WaitFormThingy As Integer = 100 'δευτερόλεπτα πριν εμφανιστεί η φόρμα αναμονής
        Dim mySqlConnecting As mySQLServerConnectionWaitForm = Nothing
        Dim rndTimes As Integer
        Dim tryNo As Integer = 1
        Dim ww As WindowsTools.WinTools = New WindowsTools.WinTools 'Για να δω αν υπάρχει ήδη το παράθυρο αναμονής
        Dim ReturnConn As MySqlConnection = Nothing
        Do
            Randomize(Now.Second)
            Try
                'Αν μετά από αρκετά δευτερόλεπτα δεν έχει συνδεθεί ενημερώνουμε τον user
                If DateDiff(DateInterval.Second, connectingStartTime, Now()) > WaitFormThingy AndAlso ww.getWinHnd("Αναμονή για σύνδεση με τον mySQL Server", False, "") = 0 Then
                    mySqlConnecting = New mySQLServerConnectionWaitForm : mySqlConnecting.Show() : System.Threading.Thread.Sleep(1000) : mySqlConnecting.Refresh()
                End If
                If tries <= 0 Then
                    rndTimes = Int(2000 * Rnd() + 100)
                    System.Threading.Thread.Sleep(rndTimes)
                    Throw New Exception
                End If
                ' A new connection object is made on each attempt, with the user that the
                ' round-robin index now points at.
                ReturnConn = New MySqlConnection(Me.GetConnectionString())
                ' With OpenConnection False, only the construction is attempted, and the unopened
                ' connection is returned.
                If OpenConnection Then ReturnConn.Open()
                success = True
            Catch ex As MySqlException
                ' Connection-limit errors add one second to the limit and make no sleep. The next
                ' attempt follows at once with the next user's credentials.
                If ex.Number = 1203 OrElse ex.Number = 1040 OrElse ex.ErrorCode = 1203 OrElse ex.ErrorCode = 1040 Then
                    AlreadyReturnedNothingNoTries += 1
                    ' The console line names the user just tried, because curUserToUse moves on
                    ' only after the Try.
                    Console.WriteLine(Now & " user : " & dbUsers(curUserToUse) & " ReturnConnection (TryNo = " & tries & ") : " & ex.Message)
                    If tries = 1 Then ErrorMessage = "ReturnConnection (TryNo = " & tries & ") : " & ex.Message
                    maxtries += 1 'Αύξησε κατά ένα το maxtries ώστε να συνεχίσει να προσπαθεί
                    connReturned = DateDiff(DateInterval.Second, connectingStartTime, Now())
                    Console.WriteLine(connReturned & " -- " & maxtries)
                    tries += 1
                ElseIf ex.Message.Contains("Timeout expired") Then
                    Console.WriteLine(Now & " > ReturnConnection : Timeout expired")
                    System.Threading.Thread.Sleep(3000)
                    maxtries += DateDiff(DateInterval.Second, connectingStartTime, Now()) + 9
                ElseIf ex.Number = 1042 OrElse ex.ErrorCode = 1042 Then
                    Console.WriteLine(Now & " > ReturnConnection : unable to connect to mysql host")
                    ' The network message box appears on attempts 2, 4, 8, 12 and every fourth
                    ' attempt after that, and it holds the loop until it is closed.
                    If tryNo = 2 OrElse (tryNo >= 4 AndAlso tryNo Mod 4 = 0) Then
                        MsgBox("Φαίνεται ότι υπάρχει κάποιο πρόβλημα στην σύνδεσή σας στο internet. Είτε έχει διακοπεί είτε είναι εξαιρετικά χαμηλής ταχύτητας και η πλατφόρμα δεν μπορεί να συνδεθεί με τον server μας. Δείτε τι συμβαίνει και πατήστε ok εδώ ώστε να προσπαθήσουμε να συνεχίσουμε. Αν το πρόβλημα επιμένει απενεργοποιήστε το router σας περιμένετε 5 λεπτά και ενεργοποιήστε το πάλι.", MsgBoxStyle.Exclamation, "unable to connect to mysql host")
                    End If
                    System.Threading.Thread.Sleep(2000) 'Περίμενε...
                    ' As in the timeout path, the limit grows by more than the time each attempt
                    ' takes, so these failures keep the loop running until a connect works or
                    ' another error path ends it.
                    maxtries += DateDiff(DateInterval.Second, connectingStartTime, Now()) + 9
                ElseIf ex.Number = 1129 OrElse ex.ErrorCode = 1129 Then 'mysql host is blocked because of too many connect errors
                    If tries = 1 Then ErrorMessage = "ReturnConnection (TryNo = " & tries & ") : " & ex.Message
                    Console.WriteLine("ReturnConnection (TryNo = " & tries & ") : " & ex.Message)
                    MsgBox("Θα χρειαστεί να σβήσετε το router σας ώστε να μην έχετε internet και να το ανάψετε πάλι σε μερικά δευτερόλεπτα. Αν μετά από αυτή την ενέργεια αυτό το μήνυμα εμφανιστεί ξανά επικοινωνήστε μαζί μας. Κλείστε την εφαρμογή πριν σβήσετε το router σας.")
                    SuppressMsgBox = True 'Δεν θα δείξει και το μήνυμα αποτυχίας σύνδεσης
                    ' A zero limit ends the loop at the next check. SuppressMsgBox was set above,
                    ' so only the router message is shown.
                    maxtries = 0
                    tries += 1
                Else
                    If tries = 1 Then ErrorMessage = " (mysql Exception) ReturnConnection (TryNo = " & tries & ") : " & ex.Message
                    Console.WriteLine(" (mysql Exception) ReturnConnection (TryNo = " & tries & ") : " & ex.Message)
                    ' Each such failure sleeps 2 seconds but adds only 1.5 to the limit, so the
                    ' gap closes by about half a second per attempt. Failures that come at once
                    ' end the loop after about 18 attempts, some 36 seconds in.
                    maxtries += 1.5 : System.Threading.Thread.Sleep(2000) : tries += 1
                End If
                ' The failed attempt's connection is closed if open and then disposed, so only a
                ' successful connection is ever returned.
                If Not ReturnConn Is Nothing Then
                    If ReturnConn.State = ConnectionState.Open Then ReturnConn.Close()
                    ReturnConn.Dispose()
                    ReturnConn = Nothing
                End If
            Catch ex As Exception
                ' Non-MySQL exceptions get the same 2-second sleep and 1.5-second extension as
                ' unclassified MySQL errors.
                If tries = 1 Then ErrorMessage = "ReturnConnection (exception) (TryNo = " & tries & ") : " & ex.Message
                Console.WriteLine("ReturnConnection (exception) (TryNo = " & tries & ") : " & ex.Message)
                tries += 1
                If Not ReturnConn Is Nothing Then
                    If ReturnConn.State = ConnectionState.Open Then ReturnConn.Close()
                    ReturnConn.Dispose()
                    ReturnConn = Nothing
                End If
                maxtries += 1.5 : System.Threading.Thread.Sleep(2000)
            End Try
            Me.GotoNextdbUser()
            tryNo += 1
        Loop Until success OrElse DateDiff(DateInterval.Second, connectingStartTime, Now()) >= maxtries
        If Not mySqlConnecting Is Nothing Then mySqlConnecting.Close()
        If ReturnConn Is Nothing Then
            Console.WriteLine("ReturnConnection : ReturnConn is Nothing")
            If Not SuppressMsgBox Then
                MsgBox("Η σύνδεση με τον mySQL server δεν ήταν δυνατή. Βεβαιωθείτε ότι ο υπολογιστής σας είναι συνδεδεμένος στο internet και δεν έχετε ενεργοποιήσει κάποιο firewall ή αντιβιοτικό που μπορεί να μπλοκάρει την πρόσβαση ", MsgBoxStyle.Critical)
            End If
        Else
            ' A success clears the failure text recorded by earlier attempts, so ErrorMessage is
            ' empty after a connect that needed retries.
            ErrorMessage = ""
        End If
        Return ReturnConn
    End Function

    ''' <summary>
    ''' Returns the connection text for curmySQLServer. For external it is the stored string as is.
    ''' For each built-in database it is the decrypted host, the decrypted user and password at
    ''' curUserToUse, and fixed options that name the database. A failed usage check, or a value not
    ''' handled below, gives an empty string.
    ''' </summary>
    Public Function GetConnectionString() As String
        If Not IsUsagePasswordOk() Then Return ""
        Dim connStr As String
        Dim extractFromEnc As Boolean = True
        connStr = ""
        If Me.curmySQLServer = mySQLServers.external Then
            connStr = Me.ExternalmySQLConnectionString
        ElseIf Me.curmySQLServer = mySQLServers.mylessons Then
            ' Convert zero datetime makes zero dates come back as DateTime.MinValue instead of
            ' failing. Allow User Variables lets statements use @variables that are not command
            ' parameters; this string and the sales, ldb and ldb_backstage ones set it, while the
            ' applications, schemas and gymer ones do not.
            connStr = "server=" & Me.Enc.DecryptString(Me.mySQLServerHost) & _
            ";User Id=" & Me.Enc.DecryptString(Me.dbUsers(Me.curUserToUse)) & _
            ";Password=" & Me.Enc.DecryptString(Me.dbPasswords(Me.curUserToUse)) & _
            ";Charset=utf8;convert zero datetime=True;Persist Security Info=True;database=garnero_athina;Ssl Mode=Required;Allow User Variables=True;Connect Timeout=30;"
            If Not extractFromEnc Then connStr = ""
        ElseIf Me.curmySQLServer = mySQLServers.mylessons_applications Then
            connStr = "server=" & Me.Enc.DecryptString(Me.mySQLServerHost) & _
            ";User Id=" & Me.Enc.DecryptString(Me.dbUsers(Me.curUserToUse)) & _
            ";Password=" & Me.Enc.DecryptString(Me.dbPasswords(Me.curUserToUse)) & _
            ";Charset=utf8;convert zero datetime=True;Persist Security Info=True;Persist Security Info=True;database=garnero_applications;Ssl Mode=Required;Connect Timeout=30;"
            If Not extractFromEnc Then connStr = ""
        ElseIf Me.curmySQLServer = mySQLServers.mylessons_schemas Then
            connStr = "server=" & Me.Enc.DecryptString(Me.mySQLServerHost) & _
            ";User Id=" & Me.Enc.DecryptString(Me.dbUsers(Me.curUserToUse)) & _
            ";Password=" & Me.Enc.DecryptString(Me.dbPasswords(Me.curUserToUse)) & _
            ";Charset=utf8;convert zero datetime=True;Persist Security Info=True;Persist Security Info=True;database=mylesson_schemas;Ssl Mode=Required;Connect Timeout=30;"
            If Not extractFromEnc Then connStr = ""
        ElseIf Me.curmySQLServer = mySQLServers.mylessons_gymer Then
            ' The gymer string sets no Connect Timeout, so the connector's default applies to it.
            connStr = "server=" & Me.Enc.DecryptString(Me.mySQLServerHost) & _
            ";User Id=" & Me.Enc.DecryptString(Me.dbUsers(Me.curUserToUse)) & _
            ";Password=" & Me.Enc.DecryptString(Me.dbPasswords(Me.curUserToUse)) & _
            ";Charset=utf8;convert zero datetime=True;Persist Security Info=True;Persist Security Info=True;database=mylesson_gymer;Ssl Mode=Required;"
            If Not extractFromEnc Then connStr = ""
        ElseIf Me.curmySQLServer = mySQLServers.mylessons_sales Then
            connStr = "server=" & Me.Enc.DecryptString(Me.mySQLServerHost) & _
            ";User Id=" & Me.Enc.DecryptString(Me.dbUsers(Me.curUserToUse)) & _
            ";Password=" & Me.Enc.DecryptString(Me.dbPasswords(Me.curUserToUse)) & _
            ";Charset=utf8;convert zero datetime=True;Persist Security Info=True;Persist Security Info=True;database=garnero_sales;Ssl Mode=Required;Allow User Variables=True;Connect Timeout=30;"
            If Not extractFromEnc Then connStr = ""
        ElseIf Me.curmySQLServer = mySQLServers.mylessons_ldb Then
            connStr = "server=" & Me.Enc.DecryptString(Me.mySQLServerHost) & _
            ";User Id=" & Me.Enc.DecryptString(Me.dbUsers(Me.curUserToUse)) & _
            ";Password=" & Me.Enc.DecryptString(Me.dbPasswords(Me.curUserToUse)) & _
            ";Charset=utf8;convert zero datetime=True;Persist Security Info=True;database=mylesson_ldb;Ssl Mode=Required;Allow User Variables=True;Connect Timeout=30;"
        ElseIf Me.curmySQLServer = mySQLServers.mylessons_ldb_backstage Then
            connStr = "server=" & Me.Enc.DecryptString(Me.mySQLServerHost) & _
            ";User Id=" & Me.Enc.DecryptString(Me.dbUsers(Me.curUserToUse)) & _
            ";Password=" & Me.Enc.DecryptString(Me.dbPasswords(Me.curUserToUse)) & _
            ";Charset=utf8;convert zero datetime=True;Persist Security Info=True;database=mylesson_ldb_backstage;Ssl Mode=Required;Allow User Variables=True;Connect Timeout=30;"
        End If
        Return connStr
    End Function
#End Region
    Private Function IsUsagePasswordOk() As Boolean
        ' Compares with a fixed literal. The default empty UsagePassword and any other value fail,
        ' and the guarded methods then return 0, False, Nothing or an empty string.
        If Me.UsagePassword = "00105105400100104<5<:04Z4<51049" Then
            Return True
        Else
            Return False
        End If
    End Function
End Class
