' Reads properties from late-bound Access table, query and index objects and checks them against
' expected values. GetTableProperty and GetQueryProperty look up a property by the enum member's
' name and flatten its text by removing double quotes, line feeds and carriage returns. The two
' Check functions call these getters once per requested property and compare the results. Most
' errors are shown in message boxes instead of being thrown, so callers get an empty string,
' Nothing or False. The Check functions first need AppsRC.GetOpenAppObject to return True; then
' they either show properties in an editable box ("-2" mode) or compare parallel lists of names
' and expected values.
Imports Microsoft.Office.Interop
Imports System.Runtime.InteropServices

Partial Public Module AccessTools


    ''' <summary>
    ''' The property is looked up by the enum member's name, so each TablesProperties member must be
    ''' spelled exactly as the Access property it reads.
    ''' </summary>
    Public Function GetTableProperty(ByVal TableDef As Object, ByVal PropertyToGet As TablesProperties) As String
        Dim PropVal As String = ""
        Try
            ' If Value is Nothing, PropVal becomes Nothing and the next Replace throws
            ' NullReferenceException, which is swallowed silently, so the function returns
            ' Nothing. If Value cannot convert to String (for example DBNull),
            ' InvalidCastException leaves PropVal at "".
            PropVal = TableDef.Properties(PropertyToGet.ToString).Value
            PropVal = PropVal.Replace("""", "")
            PropVal = PropVal.Replace(vbLf, "")
            ' Line breaks are removed without putting a space in their place, so "a" & vbCrLf &
            ' "b" comes back as "ab".
            PropVal = PropVal.Replace(vbCr, "")
        Catch ex As COMException
            ' The two listed codes are ignored silently and the function returns ""; any other COM
            ' error is shown and also returns "".
            If ex.ErrorCode <> -2146824868 And ex.ErrorCode <> -2146825018 Then
                ' -2146824868 = Item not found in this collection
                ' -2146825018 = Either BOF Or EOF is True, Or the current record Has been delete
                ' Requested object no longer exists
                MsgBox("GetTableProperty (ErrorCode = " & ex.ErrorCode & ") : " & ex.Message, MsgBoxStyle.Exclamation)
            End If
        Catch ex As NullReferenceException

        Catch ex As InvalidCastException

        Catch ex As Exception
            MsgBox("GetTableProperty : " + ex.Message, MsgBoxStyle.Exclamation)
        End Try
        Return PropVal
    End Function

    ''' <summary>
    ''' Works the same way as GetTableProperty. The only extra rule is the SQL/SQLWithBrackets pair,
    ''' which read the same underlying property.
    ''' </summary>
    Public Function GetQueryProperty(ByVal QueryDef As Object, ByVal PropertyToGet As QueriesProperties) As String
        Dim PropVal As String = ""
        Try
            Dim OriginalPropertyToGet As QueriesProperties = PropertyToGet
            ' SQLWithBrackets is not a real property name, so it is read as SQL.
            ' OriginalPropertyToGet keeps the caller's choice for the bracket step below.
            If PropertyToGet = QueriesProperties.SQLWithBrackets Then PropertyToGet = QueriesProperties.SQL
            PropVal = QueryDef.Properties(PropertyToGet.ToString).Value
            PropVal = PropVal.Replace("""", "")
            PropVal = PropVal.Replace(vbLf, "")
            PropVal = PropVal.Replace(vbCr, "")
            ' Brackets are stripped only when plain SQL was requested. For "SELECT [Name] FROM
            ' [T];" the SQL request returns "SELECT Name FROM T;", while SQLWithBrackets returns
            ' the text with its brackets.
            If OriginalPropertyToGet = QueriesProperties.SQL Then
                PropVal = PropVal.Replace("[", "")
                PropVal = PropVal.Replace("]", "")
            End If
        Catch ex As COMException
            If ex.ErrorCode <> -2146824868 And ex.ErrorCode <> -2146825018 Then
                ' -2146824868 = Item not found in this collection
                ' -2146825018 = Either BOF Or EOF is True, Or the current record Has been delete
                ' Requested object no longer exists
                MsgBox("GetQueryProperty [" & PropertyToGet.ToString & "] (ErrorCode = " & ex.ErrorCode & ") : " & ex.Message, MsgBoxStyle.Exclamation)
            End If
        Catch ex As NullReferenceException

        Catch ex As InvalidCastException

        Catch ex As Exception
            MsgBox("GetQueryProperty : " + ex.Message, MsgBoxStyle.Exclamation)
        End Try
        Return PropVal
    End Function

    ''' <summary>
    ''' Unlike the table and query getters, this one keeps quotes and line breaks and shows every
    ''' exception in a message box.
    ''' </summary>
    Public Function GetIndexProperty(ByVal Index As Object, ByVal PropertyToGet As IndexProperties) As String
        Dim PropVal As String = ""
        Try
            PropVal = Index.Properties(PropertyToGet.ToString).Value
        Catch ex As Exception
            MsgBox("GetIndexProperty : " + ex.Message, MsgBoxStyle.Exclamation)
        End Try
        Return PropVal
    End Function

    ''' <summary>
    ''' Returns True only when the lookup by name and the read of Name both succeed. On any
    ''' exception found stays False, and only the listed COM code is left without a message.
    ''' </summary>
    Public Function IndexExistsInTableDef(ByVal myTableDef As Object, ByVal IndexNameToTest As String) As Boolean
        Dim found As Boolean = False
        Try
            Dim strT As String = myTableDef.Indexes(IndexNameToTest).Name ' if index not found exception is caused
            ' πρέπει να κάνω access την ιδιότητα name ώστε αν υπάρξει exception να μπει στο κατάλληλο catch {-2146825023}
            found = True
        Catch ex As COMException
            If ex.ErrorCode <> -2146825023 Then ' -2146825023 = Either BOF or EOF is True
                MsgBox("IndexExistsInTableDef : " + ex.Message, MsgBoxStyle.Exclamation)
            End If

        Catch ex As Exception
            MsgBox("IndexExistsInTableDef : " + ex.Message, MsgBoxStyle.Exclamation)

        End Try
        Return found
    End Function

    ''' <summary>
    ''' Returns True only when every listed property matches its expected value. UserAnswerData
    ''' reports why a check did not pass: the first mismatching property, a count mismatch, a
    ''' missing table or Access not being open.
    ''' </summary>
    Public Function CheckAccessTableProperties(ByVal aApp As Object, ByVal TableDef As Object, ByVal PropertiesNamesStr As String, ByVal PropertiesValuesToCheckStr As String,
                                               ByVal MatchExactStr As String, ByRef UserAnswerData As String) As Boolean
        CheckAccessTableProperties = False
        UserAnswerData = ""
        Dim PropToGet As TablesProperties
        Dim PropValue As String
        Dim MatchExact As Boolean

        Dim PropertiesText As String
        Dim NameOfPropertiesStrToShow As String

        Try
            ' When this returns False, only UserAnswerData is set and the result stays False.
            If AppsRC.GetOpenAppObject(aApp, AppsRC.ApplicationsAutomated.Access, False) Then

                If TableDef IsNot Nothing Then
                    PropertiesText = "Ιδιότητες πίνακα " & TableDef.Name & vbCrLf
                    ' In "-2" mode the function only shows the properties and returns False. The
                    ' loop runs from index 1 to Count - 1, so the property at index 0 of the
                    ' collection is not listed.
                    If PropertiesNamesStr = "-2" Then ' έλεγχος όλων των ιδιοτήτων του πίνακα (για αντιγραφή από κλειστό αρχείο Access ή κατά τη δημιουργία κλάσης).
                        Dim i As Object
                        For i = 1 To TableDef.Properties.Count - 1
                            Try
                                ' Enum.Parse throws for any name not in TablesProperties. The
                                ' catch shows it, and the property is still added to the list with
                                ' an empty value.
                                PropToGet = [Enum].Parse(GetType(TablesProperties), TableDef.Properties(i).Name)
                                PropValue = GetTableProperty(TableDef, PropToGet)

                            Catch ex As Exception
                                ' επειδή ανάμεσα στις ήδη υπάρχουσες τιμές υπάρχει το Name της ιδιότητας, μπορεί να μην υπάρχει αντίστοιχη ιδιότητα στη Enum TablesProperties
                                MsgBox("Η ιδιότητα " & TableDef.Properties(i).Name & " δεν περιλαμβάνεται στις υποστηριζόμενες ιδιότητες. " & ex.Message, MsgBoxStyle.Exclamation, Nothing)
                                Console.WriteLine(ex.Message)
                                PropValue = ""
                            End Try

                            ' GetTableProperty can return Nothing when the property value is
                            ' Nothing, so it is turned into "" before being concatenated.
                            If PropValue Is Nothing Then
                                PropValue = ""
                            End If
                            PropertiesText = PropertiesText & TableDef.Properties(i).Name & " : |" & PropValue & "|" & vbCrLf
                        Next
                    End If
                    If PropertiesNamesStr = "-2" Then
                        NameOfPropertiesStrToShow = "Ιδιότητες Πίνακα : " & TableDef.Name
                        frmTools.FormTools.MsgBoxEditable(NameOfPropertiesStrToShow, PropertiesText, Nothing)
                    Else
                        ' The names and the expected values are two parallel lists: item i of
                        ' ValuesToCheck is the expected value for item i of Properties.
                        Dim Properties() As String = CheckersLS.StringTools.GetItemsFromString(PropertiesNamesStr, ",", """")
                        Dim ValuesToCheck() As String = CheckersLS.StringTools.GetItemsFromString(PropertiesValuesToCheckStr, ",", """")
                        ' This pass only builds the display text. In the checking path below, each
                        ' property is read again, so every property is fetched twice.
                        For i As Integer = 0 To Properties.Count - 1
                            ' This Parse is outside any inner Try, so an unknown name goes to the
                            ' outer catch, which shows a message, and the result stays False.
                            PropToGet = [Enum].Parse(GetType(TablesProperties), Properties(i))
                            PropValue = GetTableProperty(TableDef, PropToGet)
                            PropertiesText = PropertiesText & Properties(i) & " : |" & PropValue & "|" & vbCrLf
                        Next

                        ' A values string of "-2" shows the requested properties instead of
                        ' checking them. The result then stays False.
                        If PropertiesValuesToCheckStr = "-2" Then
                            NameOfPropertiesStrToShow = "Ιδιότητες Πίνακα : " & TableDef.Name
                            frmTools.FormTools.MsgBoxEditable(NameOfPropertiesStrToShow, PropertiesText, Nothing)
                        Else
                            If Properties.Count = ValuesToCheck.Count Then
                                ' An empty list of names leaves the result False, even though
                                ' nothing failed.
                                If Properties.Count > 0 Then
                                    ' The implicit String-to-Boolean conversion accepts strings
                                    ' such as "True" or "False". Any other text throws and ends in
                                    ' the outer catch.
                                    MatchExact = MatchExactStr
                                    Dim PropertiesValues(Properties.Count) As String
                                    Dim AllPropertiesOk As Boolean = True
                                    For i As Integer = 0 To Properties.Count - 1
                                        PropToGet = [Enum].Parse(GetType(TablesProperties), Properties(i))
                                        PropertiesValues(i) = GetTableProperty(TableDef, PropToGet)
                                        ' An expected value of "-1" skips that property, so it
                                        ' always passes.
                                        If ValuesToCheck(i) <> "-1" Then
                                            If MatchExact = True Then
                                                If PropertiesValues(i) = ValuesToCheck(i) Then
                                                    ' everything nice
                                                Else
                                                    UserAnswerData = PropToGet & " : " & PropertiesValues(i)
                                                    AllPropertiesOk = False
                                                    ' The loop stops at the first mismatch, so
                                                    ' UserAnswerData names only that property and later
                                                    ' ones are not checked.
                                                    Exit For ' the one wrong is enough for the entire check to fail
                                                End If
                                            Else
                                                ' For non-exact matching the flags are fixed here,
                                                ' unlike in CheckAccessQueryProperties, where case
                                                ' sensitivity and exactness come from the caller.
                                                If CheckersLS.StringCheckers.CheckStrings(PropertiesValues(i), ValuesToCheck(i), True, False, False, True, "|", "&") = True Then
                                                    ' everything nice
                                                Else
                                                    UserAnswerData = PropToGet & " : " & PropertiesValues(i)
                                                    AllPropertiesOk = False
                                                    Exit For ' the one wrong is enough for the entire check to fail
                                                End If
                                            End If
                                        End If

                                    Next
                                    If AllPropertiesOk = True Then
                                        CheckAccessTableProperties = True
                                    End If
                                End If
                            Else
                                UserAnswerData = "properties count to check not equal with properties count of table"
                                MsgBox("CheckAccessTableProperties : Το πλήθος των ιδιοτήτων είναι διαφορετικό από το πλήθος των τιμών προς έλεγχο.", MsgBoxStyle.Exclamation)
                            End If
                        End If
                    End If
                Else
                    UserAnswerData = "table is nothing"
                End If
            Else
                UserAnswerData = "access not open"
            End If
        Catch ex As Exception
            MsgBox("CheckAccessTableProperties : " + ex.Message, MsgBoxStyle.OkOnly, Nothing)
        End Try

    End Function

    ''' <summary>
    ''' Follows the same modes as CheckAccessTableProperties. Two things differ: UserAnswerData
    ''' collects all read values instead of the failing one, and case sensitivity is set by
    ''' MatchCaseStr.
    ''' </summary>
    Public Function CheckAccessQueryProperties(ByVal aApp As Object, ByVal QueryDef As Object, ByVal PropertiesNamesStr As String, ByVal PropertiesValuesToCheckStr As String,
                                               ByVal MatchExactStr As String, ByVal MatchCaseStr As String, ByRef UserAnswerData As String) As Boolean
        CheckAccessQueryProperties = False
        ' This text is left unchanged when GetOpenAppObject returns False, when QueryDef is
        ' Nothing, and in "-2" mode.
        UserAnswerData = "Access not open" ' This should be modified in every line for the needs of the user. The initial text is suitable for the user if he calls this function to compare every single property

        Dim MatchCase As Boolean
        Dim PropToGet As QueriesProperties
        Dim PropValue As String
        Dim MatchExact As Boolean

        Dim PropertiesText As String
        Dim NameOfPropertiesStrToShow As String


        Try
            If AppsRC.GetOpenAppObject(aApp, AppsRC.ApplicationsAutomated.Access, False) Then
                ' Converted before the QueryDef check, so a MatchCaseStr that cannot become a
                ' Boolean ends in the outer catch even when there is no query.
                MatchCase = MatchCaseStr
                If QueryDef IsNot Nothing Then
                    PropertiesText = "Ιδιότητες ερωτήματος " & QueryDef.Name & vbCrLf
                    If PropertiesNamesStr = "-2" Then ' έλεγχος όλων των ιδιοτήτων του ερωτήματος (για αντιγραφή από κλειστό αρχείο Access ή κατά τη δημιουργία κλάσης).
                        Dim i As Object
                        ' Same listing as for tables. It starts at index 1, and names not in
                        ' QueriesProperties still appear with an empty value.
                        For i = 1 To QueryDef.Properties.Count - 1
                            Try
                                PropToGet = [Enum].Parse(GetType(QueriesProperties), QueryDef.Properties(i).Name)
                                PropValue = GetQueryProperty(QueryDef, PropToGet)

                            Catch ex As Exception
                                ' επειδή ανάμεσα στις ήδη υπάρχουσες τιμές υπάρχει το Name της ιδιότητας, μπορεί να μην υπάρχει αντίστοιχη ιδιότητα στη Enum QueriesProperties
                                MsgBox("Η ιδιότητα " & QueryDef.Properties(i).Name & " δεν περιλαμβάνεται στις υποστηριζόμενες ιδιότητες. " & ex.Message, MsgBoxStyle.Exclamation, Nothing)
                                Console.WriteLine(ex.Message)
                                PropValue = ""
                            End Try

                            If PropValue Is Nothing Then
                                PropValue = ""
                            End If
                            PropertiesText = PropertiesText & QueryDef.Properties(i).Name & " : |" & PropValue & "|" & vbCrLf
                        Next
                    End If
                    If PropertiesNamesStr = "-2" Then
                        NameOfPropertiesStrToShow = "Ιδιότητες Ερωτήματος : " & QueryDef.Name
                        frmTools.FormTools.MsgBoxEditable(NameOfPropertiesStrToShow, PropertiesText, Nothing)
                    Else
                        Dim Properties() As String = CheckersLS.StringTools.GetItemsFromString(PropertiesNamesStr, ",", """")
                        Dim ValuesToCheck() As String = CheckersLS.StringTools.GetItemsFromString(PropertiesValuesToCheckStr, ",", """")
                        UserAnswerData = ""
                        For i As Integer = 0 To Properties.Count - 1
                            PropToGet = [Enum].Parse(GetType(QueriesProperties), Properties(i))
                            PropValue = GetQueryProperty(QueryDef, PropToGet)
                            ' Values are joined with "|" in the order of the names. For values
                            ' "A", "" and "C" the result after the trim below is "A||C".
                            UserAnswerData = UserAnswerData & PropValue & "|"
                            PropertiesText = PropertiesText & Properties(i) & " : |" & PropValue & "|" & vbCrLf
                        Next
                        ' TrimEnd removes every trailing "|", so empty values at the end disappear
                        ' too. For values "A", "" and "" the result is "A", not "A||".
                        UserAnswerData = UserAnswerData.TrimEnd("|"c)

                        If PropertiesValuesToCheckStr = "-2" Then
                            NameOfPropertiesStrToShow = "Ιδιότητες Ερωτήματος : " & QueryDef.Name
                            frmTools.FormTools.MsgBoxEditable(NameOfPropertiesStrToShow, PropertiesText, Nothing)
                        Else
                            If Properties.Count = ValuesToCheck.Count Then
                                If Properties.Count > 0 Then
                                    MatchExact = MatchExactStr
                                    Dim PropertiesValues(Properties.Count) As String
                                    Dim AllPropertiesOk As Boolean = True
                                    For i As Integer = 0 To Properties.Count - 1
                                        PropToGet = [Enum].Parse(GetType(QueriesProperties), Properties(i))
                                        PropertiesValues(i) = GetQueryProperty(QueryDef, PropToGet)
                                        If ValuesToCheck(i) <> "-1" Then
                                            ' MatchCase and MatchExact come from the caller, and
                                            ' the sixth argument is the inverse of MatchExact. A
                                            ' mismatch does not change UserAnswerData, which still
                                            ' holds the joined list of read values.
                                            If CheckersLS.StringCheckers.CheckStrings(PropertiesValues(i), ValuesToCheck(i), MatchCase, MatchExact, False, Not MatchExact, "|", "&") = True Then
                                                ' everything nice
                                            Else
                                                AllPropertiesOk = False
                                                Exit For ' the one wrong is enough for the entire check to fail
                                            End If
                                        End If

                                    Next
                                    If AllPropertiesOk = True Then
                                        CheckAccessQueryProperties = True
                                    End If
                                End If
                            Else
                                ' A count mismatch leaves UserAnswerData holding the read values
                                ' and the result False.
                                MsgBox("CheckAccessQueryProperties : Το πλήθος των ιδιοτήτων είναι διαφορετικό από το πλήθος των τιμών προς έλεγχο.", MsgBoxStyle.Exclamation)
                            End If
                        End If
                    End If
                End If
            End If
        Catch ex As Exception
            MsgBox("CheckAccessQueryProperties : " + ex.Message, MsgBoxStyle.OkOnly, Nothing)
        End Try

    End Function

End Module
