Imports MySql.Data.MySqlClient

Partial Public Class Security

#Region "Constants"
    'number of the session info values
    Private Const SessionInfoValuesCount As Integer = 10
#End Region

#Region "Types"
    'enumeration for session clocks to start
    Enum SessionClocks
        LessonVideosPlaySeconds                     'clock that runs every time that a Lesson video is playing
        LessonQuestionsSeconds                      'clock that runs every time that a Lesson video is playing
        LessonQuestionsAnswerVideosPlaySeconds      'clock that runs every time that a Lesson video is playing
        ExamTestsSeconds                            'clock that runs every time that an Exam Test is unchecked
        ExamTestsQuestionsAnswerVideosPlaySeconds   'clock that runs every time that an Exam Test answer video is playing
    End Enum
    ''' <summary>
    ''' This is a value type, so a copy taken from the SessionClocks array does not change the array
    ''' element.
    ''' </summary>
    Private Structure SessionClock
        Dim StartDT As Date         'date time that the seconds calculation is starting
        Dim IsClockRunning As Boolean   'flag that if its true the clock is counting seconds - false otherwise
        Dim AssociatedWith As SessionInfo
    End Structure
    'enumeration for session info to gather information regarding the program's codeconcurenceID usage
    Enum SessionInfo
        ''' <summary>
        ''' Members take the values 0 to 9 in declaration order, and their count matches
        ''' SessionInfoValuesCount.
        ''' </summary>
        LessonVideosPlaySeconds                         'add them to the one found on the database (if any)
        LessonVideosViewsCount                          'add 1 at the end
        LessonQuestionsSeconds                          'add them to the one found on the database (if any)
        LessonQuestionsMarked                           'add 1 every time the lesson control is being unchecked
        LessonQuestionsAnswerVideosViewsCount
        LessonQuestionsAnswerVideosPlaySeconds
        ExamTestsSeconds                                'add them to the one found on the database (if any)
        ExamQuestionsMarked                             'add 1 every time the exam Test control is being unchecked
        ExamQuestionsAnswerVideosViewsCount
        ExamTestsQuestionsAnswerVideosPlaySeconds       'add them to the one found on the database (if any)
    End Enum
    'structure that holds the codesessioninfo (clocksCollection, usagesessioninfovalues, etc)
    Private Structure PrCodeSessionInfo
        Dim prcoID As Integer               'ID of the prcoID record on the database
        Dim SecsToAdd As Integer            'seconds to add on the prcoID record to record the clock time to the database (after every minute passes)
        Dim IsDownloading As Boolean            'if true the files download function is running
        Dim KBDownloaded As Integer            'amount of KB downloaded since the application started 
        Dim UsageSessionInfo() As Integer   'array holding the values that we want to record to the database on the codesessioninfo for the prcoid record
        Dim SessionClocks() As SessionClock 'array holding different cycle_running clocks usefull for this area (exams/lessons) of the application
    End Structure
#End Region

#Region "Variables"
    Public GPData_Params As DataSet                 'dataset holding the General Params and Variables that can change
    Public ProductParams As DataSet                 'dataset holding Product Params and Variables that can change
#End Region

End Class

'enumeration for the conconcurrency variable in order to be communicated from gpcode and controls in the forms
Partial Public Class Security
    Enum CodeConcurreny
        NoConnection 'not yet connected to server - maybe temporary no connection
        ActiveOnCurrentPC
        ActiveOnDifferentPC
        ProductCodeSignError 'the product code record Sign did not covered the requested fields - error check database for tampering
        cboPCsRecordedIDIsNotNumeric 'the cboPCsRecordedID is not numeric - error check database for tampering
        PCsRecordedSignError 'the pcgp record Sign did not covered the requested fields - error check database for tampering
        ExceptionError
        ActivationOfSecondDemoCode
        ProductCodeDoesNotExist
        ProductCodeNotConnectedToAnyPCYet
    End Enum
    '================================================================================================================================================================
    '** status of the code variable
    Enum CodeStates
        NoConnection
        Active
        Expired
        Suspended
        NotDefined
        HoursEnded
        ExceptionError
    End Enum
End Class

'signing and encrypting functions for database records
Partial Public Class Security


    ''' <summary>
    ''' Re-reads the record and checks each listed field against the values stored, encrypted, in
    ''' its sign field, in the same order. Returns False when the usage password check fails, when
    ''' the ID matches other than one row, on any mismatch, or when any step throws.
    ''' </summary>
    Public Function IsRecordSignOk(ByVal TableName As String, ByVal recID As Integer, ByVal FieldsNames() As String, Optional SignFieldName As String = "Sign") As Boolean
        If Not IsUsagePasswordOk() Then
            'usagepassword mismatch no valid service allowed !!!
            Return False
        Else
            Dim isValidSign As Boolean
            Dim FieldsValues(), FieldsValuesFromSign() As String
            Dim i As Integer
            Dim isok As Boolean = False
            Dim aRecords As Integer = 0
            Dim dErrors As Integer = 0
            Dim MyDS As DataTable
            Dim sqlStr As String
            Dim myDate As Date
            Dim fileDate As Date
            Dim signFieldValue As String = ""
            Dim d As String = ""
            Dim ErrStr As String = ""
            Dim fileDateParts() As String
            Dim timeParts() As String
            Dim dateTimeParts() As String

            ' Backticks in the table name are doubled so it stays one quoted identifier, and the
            ' ID goes in as a parameter.
            sqlStr = "SELECT * FROM `" & Replace(TableName, "`", "``") & "` WHERE (`ID`=@id)"
            Try
                MyDS = myServer.GetDataTable(sqlStr, myServer.GetParamArrayList("@id", recID), ErrStr, False, -1, False, Nothing, Nothing)
                If Not MyDS Is Nothing Then
                    ' Zero rows and several rows with this ID both count as a failed check.
                    If Not MyDS.Rows.Count = 1 Then
                        Return False
                    End If
                    ' d holds the last step reached, and the Catch shows it in the message box to
                    ' tell where the check stopped.
                    d = "RecID : " & recID & " TableName : " & TableName

                    signFieldValue = ""
                    ReDim FieldsValues(FieldsNames.Count - 1)
                    i = 0
                    d = "fieldsnames.count : " & FieldsNames.Count
                    For i = 0 To FieldsNames.Count - 1
                        ' Assigning a DBNull field into the String array throws, so a NULL in any
                        ' listed column makes the check fail through the Catch.
                        FieldsValues(i) = MyDS.Rows(0)(FieldsNames(i))
                    Next

                    d = "SignFieldName : " & SignFieldName
                    signFieldValue = Enc.DecryptString(MyDS.Rows(0)(SignFieldName), False)
                    FieldsValuesFromSign = mySplit(signFieldValue, ",", """", True)
                    For i = 0 To FieldsValuesFromSign.Count - 1
                        ' This drops the surrounding double quotes that mySplit keeps. Each piece
                        ' must be at least two characters long, or Substring throws and the check
                        ' returns False.
                        FieldsValuesFromSign(i) = FieldsValuesFromSign(i).Substring(1, FieldsValuesFromSign(i).Length - 2)
                    Next

                    'began checking records
                    isValidSign = True
                    d = "start check FieldsValues.Count = " & FieldsValues.Count & " | FieldsValuesFromSign.Count = " & FieldsValuesFromSign.Count
                    ' Only FieldsValues drives the loop, so the sign must hold at least as many
                    ' values, in the same order. A shorter sign throws and ends in False, and
                    ' extra signed values are never looked at.
                    For i = 0 To FieldsValues.Count - 1

                        'if it is not a date compare the values as they are
                        If Not IsDate(FieldsValues(i)) Then
                            If Not FieldsValues(i) = FieldsValuesFromSign(i) Then
                                isValidSign = False
                                Exit For
                            Else
                                Continue For
                            End If
                        End If

                        ' The stored value goes through Date.Parse, while the signed value is
                        ' rebuilt by hand from its d/m/yyyy[ H:m:s] text, so the signed side does
                        ' not depend on the machine's date format.
                        myDate = Date.Parse(FieldsValues(i))
                        ' Years before 2000 are moved forward a century here and for the signed
                        ' date alike, so 1999 compares as 2099 on both sides.
                        If myDate < #1/1/2000# Then
                            myDate = DateAdd(DateInterval.Year, 100, myDate)
                        End If
                        dateTimeParts = FieldsValuesFromSign(i).Split(" ")
                        fileDateParts = dateTimeParts(0).Split("/")
                        ' CDate("00:00") gives midnight on 1 January of year 1, so adding year-1,
                        ' month-1 and day-1 rebuilds the signed date. For example, "5/3/2021"
                        ' becomes 1/1/0001 plus 2020 years, 2 months and 4 days, which is 5 March
                        ' 2021.
                        fileDate = CDate("00:00")
                        fileDate = fileDate.AddYears(Int(fileDateParts(2)) - 1)
                        fileDate = fileDate.AddMonths(Int(fileDateParts(1)) - 1)
                        fileDate = fileDate.AddDays(Int(fileDateParts(0)) - 1)
                        Console.WriteLine(fileDate.ToString)
                        ' SignRecord leaves out the time at midnight, so a single part means
                        ' 00:00:00.
                        If dateTimeParts.Count = 2 Then
                            timeParts = dateTimeParts(1).Split(":")
                            fileDate = fileDate.AddHours(Int(timeParts(0)))
                            fileDate = fileDate.AddMinutes(Int(timeParts(1)))
                            fileDate = fileDate.AddSeconds(Int(timeParts(2)))
                        End If

                        If fileDate < #1/1/2000# Then
                            fileDate = DateAdd(DateInterval.Year, 100, fileDate)
                        End If

                        If Not myDate = fileDate Then
                            isValidSign = False
                            Exit For
                        End If
                    Next

                    If isValidSign Then
                        isok = True
                    Else
                        isok = False
                    End If

                Else
                    ErrorMessage = "IsRecordSignOk : " & ErrStr
                    isok = False
                End If

            Catch ex As Exception
                MsgBox("IsRecordSignOk (" & d & ") : " & ex.Message)
                isok = False
            End Try

            Return isok
        End If
    End Function

    ''' <summary>
    ''' Returns the stored, still encrypted sign text, or "" when the usage password check fails,
    ''' the ID matches other than one row, or the query fails. There is no Try here, so a conversion
    ''' error on the sign value reaches the caller.
    ''' </summary>
    Public Function GetSignField(ByVal TableName As String, ByVal recID As Integer, Optional SignFieldName As String = "Sign") As String
        If Not IsUsagePasswordOk() Then
            'usagepassword mismatch no valid service allowed !!!
            Return ""
        Else
            Dim isok As Boolean = False
            Dim aRecords As Integer = 0
            Dim dErrors As Integer = 0
            Dim MyDS As DataTable
            Dim SqlStr As String
            Dim SignString As String = ""
            Dim ErrStr As String = ""

            SqlStr = "SELECT `" & Replace(SignFieldName, "`", "``") & "` FROM `" & Replace(TableName, "`", "``") & "` WHERE (`ID`=@id)"
            MyDS = myServer.GetDataTable(SqlStr, myServer.GetParamArrayList("@id", recID), ErrStr, False, -1, False, Nothing, Nothing)
            If Not MyDS Is Nothing Then
                If MyDS.Rows.Count = 1 Then
                    SignString = MyDS.Rows(0)(SignFieldName)
                End If
            Else
                ErrorMessage = "GetSignField : " & ErrStr
            End If

            Return SignString

        End If
    End Function

    ''' <summary>
    ''' Stores in the sign field an encrypted, comma-separated list of the listed fields' values,
    ''' each wrapped in double quotes. IsRecordSignOk must later be given FieldsNames in this same
    ''' order.
    ''' </summary>
    Public Function SignRecord(ByVal TableName As String, ByVal recID As Integer, ByVal FieldsNames() As String, Optional SignFieldName As String = "Sign") As Boolean
        If Not IsUsagePasswordOk() Then
            'usagepassword mismatch no valid service allowed !!!
            Return False
        Else
            Dim isok As Boolean = False
            Dim aRecords As Integer = 0
            Dim dErrors As Integer = 0
            Dim MyDS As DataTable
            Dim SqlStr As String
            Dim SignString As String
            Dim ErrStr As String = ""
            Dim fieldValue As DateTime
            Dim ok As Boolean

            SqlStr = "SELECT * FROM `" & Replace(TableName, "`", "``") & "` WHERE (`ID`=@id)"
            Try
                MyDS = myServer.GetDataTable(SqlStr, myServer.GetParamArrayList("@id", recID), ErrStr, False, -1, False, Nothing, Nothing)
                If Not MyDS Is Nothing Then
                    If Not MyDS.Rows.Count = 1 Then
                        Return False
                    Else
                        SignString = ""
                        For Each tF As String In FieldsNames
                            ' IsDate is true both for Date columns and for text that parses as a
                            ' date, and both take the date path.
                            If Not IsDate(MyDS.Rows(0)(tF)) Then
                                ' Values are wrapped in double quotes so that commas inside a
                                ' value survive mySplit in IsRecordSignOk.
                                SignString = SignString & """" & MyDS.Rows(0)(tF) & ""","
                            Else
                                'field is date type - put it in sign with the time when it has one
                                fieldValue = MyDS.Rows(0)(tF)
                                ' Parts are not zero-padded and the time is left out at midnight.
                                ' 5 March 2021 14:07:09 gives "5/3/2021 14:7:9" and midnight gives
                                ' "5/3/2021". The parser in IsRecordSignOk reads exactly this
                                ' layout.
                                If fieldValue.Hour > 0 Or fieldValue.Minute > 0 Or fieldValue.Second > 0 Then
                                    SignString = SignString & """" & fieldValue.Day & "/" & fieldValue.Month & "/" & fieldValue.Year & " " & fieldValue.Hour & ":" & fieldValue.Minute & ":" & fieldValue.Second & ""","
                                Else
                                    SignString = SignString & """" & fieldValue.Day & "/" & fieldValue.Month & "/" & fieldValue.Year & ""","
                                End If
                            End If
                        Next tF
                        ' With an empty FieldsNames, SignString is empty, so this Substring throws
                        ' and the call returns False.
                        SignString = SignString.Substring(0, SignString.Length - 1) 'remove the last comma ","
                        SignString = Enc.EncryptString(SignString, ok)

                        ' The sign is written only when ok is True after EncryptString.
                        If ok Then
                            SqlStr = "UPDATE `" & Replace(TableName, "`", "``") & "` SET `" & Replace(SignFieldName, "`", "``") & "` = @sv WHERE ID=@id"
                            aRecords = aRecords + myServer.ExecuteSqlCommand(SqlStr, myServer.GetParamArrayList("@sv", SignString, "@id", recID), ErrStr, False, Nothing, Nothing, -1)
                            ' Success means exactly one row was changed.
                            If aRecords = 1 Then isok = True
                        End If
                    End If

                Else
                    ErrorMessage = "SignRecord (tDT) : " & ErrStr
                End If
            Catch ex As Exception
                MsgBox("SignRecord : " & ex.Message)
                isok = False
            End Try

            Return isok

        End If
    End Function


#Region "myMethods"
    'Gets the path to the program folder from the registry
    Public Function GetPathToProgramFolder(ByVal ProgramRegKey As String) As String
        'Reading the registry key AthinaFolder
        Dim PathString As String = My.Computer.Registry.GetValue("HKEY_CURRENT_USER\" & ProgramRegKey, "AthinaFolder", "")
        ' GetValue returns Nothing when the key is missing and the "" default when only the value
        ' is missing, and both end as an empty path.
        If PathString Is Nothing Then PathString = ""
        ' The returned path never ends in a backslash.
        PathString = PathString.TrimEnd("\"c)
        GetPathToProgramFolder = PathString
    End Function

#End Region

#Region "Load Params From mySQL db to GP application (server,br,user,pass)"

    Public Function GetAllApp_Params() As Boolean
        ' This uses And rather than AndAlso, so the data params still load when the app params
        ' fail. The result is True only if both succeed.
        Return GetAllGPApp_Params() And GetAllGPData_Params()
    End Function

    Public Function GetAllGPApp_Params() As Boolean
        Dim IsOk As Boolean = False
        Try
            Dim GPAppBaseTableName As String = "tblGPApp_"
            Dim MyDT, MyDS As DataTable
            Dim ErrStr As String = ""
            Dim sqlStr As String
            Console.WriteLine(Now() & " : " & "GetApp_Params Start")

            ' Tables whose names start with tblGPApp_CenterParams are left out.
            sqlStr = "SELECT TABLE_NAME FROM information_schema.TABLES where table_schema = ""garnero_athina"" AND TABLE_NAME LIKE """ & GPAppBaseTableName & "%"" AND NOT TABLE_NAME LIKE ""tblGPApp_CenterParams%"""
            MyDT = myServer.GetDataTable(sqlStr, Nothing, ErrStr, False, -1, False, Nothing, Nothing)
            Console.WriteLine(Now() & " : " & "Loaded Params Tables Names")
            If Not MyDT Is Nothing Then
                Dim cnn As MySqlConnection

                ' When no matching tables are found, IsOk stays False and no ErrorMessage is set.
                If MyDT.Rows.Count > 0 Then

                    'prepare cnn connection object to open once for more than one read DataTable (myServer.GetDataTable) replicating and upgrading the sqldatareader concept
                    cnn = myServer.ReturnConnection(True, False)

                    ' One connection serves every read in the loop. If it cannot be opened,
                    ' nothing is loaded.
                    If Not cnn Is Nothing Then
                        Try
                        For Each r As DataRow In MyDT.Rows
                            sqlStr = "SELECT * FROM " & r("TABLE_NAME")
                            MyDS = myServer.GetDataTable(sqlStr, Nothing, ErrStr, False, -1, False, cnn, Nothing)
                            If Not MyDS Is Nothing Then
                                ' Each params table is expected to hold one row. A table with any
                                ' other row count is skipped without changing IsOk, and IsOk turns
                                ' True once any table loads.
                                If MyDS.Rows.Count = 1 Then
                                    Dim gpr As DataRow = MyDS.Rows(0)
                                    For Each dc As DataColumn In MyDS.Columns
                                        If Not dc.ColumnName = "ID" Then
                                            ' Hashtable.Add throws on a key already present. A
                                            ' column name repeated across tables, or a second call
                                            ' without clearing GPApp_Params, therefore ends in the
                                            ' Catch with IsOk left as it was. GPApp_Params must
                                            ' already exist.
                                            GPApp_Params.Add(dc.ColumnName, gDBTools.GetFieldValueIfNotDBNull(gpr, dc.ColumnName, False))
                                        End If
                                    Next dc
                                    IsOk = True
                                End If
                            Else
                                IsOk = False
                                ErrorMessage = "GetAllGPApp_Params : Error getting the record from the application extended params table " & r("TABLE_NAME") & " (" & ErrStr & ")"
                                ' The first failed read stops the loop, and later tables are not
                                ' loaded.
                                Exit For
                            End If
                            Console.WriteLine(Now() & " : " & "Loaded [ " & r("TABLE_NAME") & " ]")
                        Next r
                        Finally
                            cnn.Dispose()
                        End Try
                    Else
                        IsOk = False
                        ErrorMessage = "GetAllGPApp_Params : Error opening the connection to mySQL server."
                    End If
                End If
            Else
                IsOk = False
                ErrorMessage = "GetAllGPApp_Params : Error getting the application extended params tables names (" & ErrStr & ")"
            End If
        Catch ex As Exception
            ErrorMessage = "GetAllGPApp_Params (error) : " & ex.Message
        End Try
        Return IsOk
    End Function

    Public Function GetAllGPData_Params() As Boolean
        Dim IsOk As Boolean = False
        Try
            GPData_Params = myServer.GetAllDataTablesWithNameFormat("tblGPData_%", "")
            ' IsOk only means that no exception was thrown, because the returned DataSet is not
            ' checked.
            IsOk = True
        Catch ex As Exception
            ErrorMessage = "GetAllGPData_Params (error) : " & ex.Message
        End Try
        Return IsOk
    End Function

    Public Function GetAllProduct_Params(ProductID As Integer) As Boolean
        Dim IsOk As Boolean = False
        Try
            ' ProductID is an Integer, so only a number goes into the WHERE text used for every
            ' tblProductsParams_ table.
            ProductParams = myServer.GetAllDataTablesWithNameFormat("tblProductsParams_%", "WHERE cboAvailableProductsID = " & ProductID)
            IsOk = True
        Catch ex As Exception
            ErrorMessage = "GetAllProduct_Params (error) : " & ex.Message
        End Try
        Return IsOk
    End Function

#End Region

    'splits the expression on the delimiter, ignoring delimiters found between qualifiers
    Private Function mySplit(ByVal expression As String, ByVal delimiter As String, ByVal qualifier As String, ByVal ignoreCase As Boolean) As String()
        ' Every qualifier toggles the quoted state and stays in the output, and delimiters count
        ' only outside quotes. With , and ", the text "a,b","c" splits into "a,b" and "c", quotes
        ' included.
        Dim qualifierState As Boolean = False
        Dim returnValues() As String
        Dim startIndex As Integer = 0
        Dim values As New ArrayList

        For charIndex As Integer = 0 To expression.Length - 1
            ' Qualifier and delimiter are expected to be one character. Longer ones make Substring
            ' run past the end of the text.
            If Not qualifier Is Nothing AndAlso String.Compare(expression.Substring(charIndex, qualifier.Length), qualifier, ignoreCase) = 0 Then
                qualifierState = Not qualifierState
            ElseIf Not qualifierState AndAlso Not delimiter Is Nothing AndAlso String.Compare(expression.Substring(charIndex, delimiter.Length), delimiter, ignoreCase) = 0 Then
                values.Add(expression.Substring(startIndex, charIndex - startIndex))
                ' startIndex moves just one past the delimiter.
                startIndex = charIndex + 1
            End If
        Next

        ' An empty field after a final delimiter is not added, and an empty expression gives an
        ' empty array.
        If startIndex < expression.Length Then
            values.Add(expression.Substring(startIndex, expression.Length - startIndex))
        End If

        ReDim returnValues(values.Count - 1)
        values.CopyTo(returnValues)
        Return returnValues
    End Function

End Class
