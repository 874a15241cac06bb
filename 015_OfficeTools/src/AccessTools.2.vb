' Inspects tables and queries of an Access database driven through late-bound COM automation,
' finding a table or query definition by a name pattern and then reading or comparing properties
' of its fields. CheckAccessTableOrQueryFieldsProperty is the main check: it uses
' FieldExistsInTableOrQueryDef to confirm each field and GetFieldProperty to read the named
' property as text, then compares those values with expected ones. The string "-2" works as a
' display request in several places, showing the collected names or values in an editable message
' box. Each function catches its own errors and reports them with MsgBox, so callers get a default
' result (False, an empty string or Nothing) instead of an exception.
Imports System.Runtime.InteropServices

Partial Public Module AccessTools

    ''' <summary>
    ''' Returns True only when every listed field exists and each expected value other than "-1"
    ''' equals that field's property text; otherwise UserAnswerData holds a short reason, or the
    ''' first mismatching field with its actual value. Field names and expected values are
    ''' comma-separated lists, with quotes grouping items, and they are paired by position: for
    ''' names "A,B" and values "5,-1", only A is compared, against "5".
    ''' </summary>
    Public Function CheckAccessTableOrQueryFieldsProperty(ByVal aApp As Object, ByVal TableOrQueryDef As Object, ByVal FieldsNamesStr As String, ByVal FieldsPropertyToCheck As String, ByVal FieldsPropertyValuesToCheck As String, ByRef UserAnswerData As String) As Boolean

        Dim tmpValueOK As Boolean = False

        ' Cleared first so callers never see an earlier answer, even when the function exits early
        ' or fails.
        UserAnswerData = ""
        Try

            ' Nothing is done unless GetOpenAppObject returns True for the Access application; the
            ' result then stays False with an empty answer.
            If AppsRC.GetOpenAppObject(aApp, AppsRC.ApplicationsAutomated.Access, False) Then

                ' Despite its name, this flag stays True only while every requested field exists;
                ' the first missing field sets it False, and that blocks the comparison below.
                Dim ErrorOccured As Boolean = True

                If Not TableOrQueryDef Is Nothing Then

                    Dim i As Integer
                    Dim tmpS As String
                    Dim FieldsNames() As String = CheckersLS.StringTools.GetItemsFromString(FieldsNamesStr, ",", """")

                    ' "-2" as the property name is a listing mode: it shows every property of the
                    ' first named field and never sets the result to True.
                    If FieldsPropertyToCheck = "-2" Then

                        If (FieldExistsInTableOrQueryDef(TableOrQueryDef, FieldsNames(0))) Then

                            tmpS = "Όλες οι ιδιότητες του πεδίου " & FieldsNames(0) & vbNewLine

                            For i = 0 To TableOrQueryDef.Fields(FieldsNames(0)).Properties.Count - 1

                                ' Some properties throw when their Value is read; those entries
                                ' are listed with "???" so one failure does not abort the whole
                                ' listing.
                                Try
                                    tmpS = tmpS & TableOrQueryDef.Fields(FieldsNames(0)).Properties(i).Name & " : " & TableOrQueryDef.Fields(FieldsNames(0)).Properties(i).Value & vbNewLine
                                Catch ex As System.Exception
                                    tmpS = tmpS & TableOrQueryDef.Fields(FieldsNames(0)).Properties(i).Name & " : " & "???" & vbNewLine
                                End Try

                            Next
                        Else
                            tmpS = "Το πεδίο " & FieldsNames(0) & " δεν υπάρχει."
                        End If
                        frmTools.FormTools.MsgBoxEditable("Table/Query Fields Properties", tmpS, Nothing)

                    Else

                        ' The property name must match a FieldsProperties member; otherwise
                        ' Enum.Parse throws, the outer Catch reports it, and the result stays
                        ' False.
                        Dim FieldProperty As Integer = [Enum].Parse(GetType(FieldsProperties), FieldsPropertyToCheck)

                        tmpS = "Ιδιότητα : " & FieldsPropertyToCheck & vbNewLine

                        Dim FieldsPropertiesToCheck() As String

                        For i = 0 To FieldsNames.Count - 1
                            If (FieldExistsInTableOrQueryDef(TableOrQueryDef, FieldsNames(i))) Then
                                tmpS = tmpS & FieldsNames(i) & " = " & GetFieldProperty(TableOrQueryDef.Fields(FieldsNames(i)), FieldProperty) & vbNewLine
                            Else
                                ErrorOccured = False
                                tmpS = tmpS & FieldsNames(i) & " = " & "** δεν υπάρχει ** " & vbNewLine
                            End If
                        Next

                        ' "-2" as expected values only shows the collected values; the comparison
                        ' below still runs with "-2" as the single expected item, so with more
                        ' than one field it ends in the count mismatch without the warning box.
                        If FieldsPropertyValuesToCheck = "-2" Then

                            frmTools.FormTools.MsgBoxEditable("Table/Query Field Property", tmpS, Nothing)

                        End If

                        ' "-1" expands to one "-1" per field, so three fields give "-1,-1,-1"; the
                        ' counts then match and every comparison is skipped, which means the call
                        ' only tests that the fields exist.
                        If FieldsPropertyValuesToCheck = "-1" Then

                            FieldsPropertyValuesToCheck = ""
                            For i = 0 To FieldsNames.Count - 1
                                FieldsPropertyValuesToCheck = FieldsPropertyValuesToCheck & "-1,"
                            Next

                            FieldsPropertyValuesToCheck = FieldsPropertyValuesToCheck.TrimEnd(",")

                        End If

                        FieldsPropertiesToCheck = CheckersLS.StringTools.GetItemsFromString(FieldsPropertyValuesToCheck, ",", """")

                        'Εδώ έλεγχος των ιδιοτήτων : 
                        '# (ErrorOccured = False) : Αν δεν υπάρχει το/τα ζητουμένο/α πεδίο/α τότε έξοδος (The End).

                        If ErrorOccured Then

                            Dim tmpValueOKFlag As Boolean = True

                            ' Names and expected values must have equal counts; otherwise nothing
                            ' is compared and the result stays False.
                            If FieldsNames.Count = FieldsPropertiesToCheck.Count Then

                                Dim tmpValue As String

                                For i = 0 To FieldsNames.Count - 1

                                    tmpValue = GetFieldProperty(TableOrQueryDef.Fields(FieldsNames(i)), FieldProperty)

                                    If (FieldsPropertiesToCheck(i) <> "-1") Then

                                        If (tmpValue <> FieldsPropertiesToCheck(i)) Then

                                            UserAnswerData = FieldsNames(i) & " (property=" & FieldProperty & "):" & tmpValue
                                            tmpValueOKFlag = False

                                            ' Stops at the first mismatch, so UserAnswerData
                                            ' describes only that field.
                                            Exit For

                                        End If

                                    End If

                                Next

                                If (tmpValueOKFlag) Then

                                    tmpValueOK = True

                                End If

                            Else

                                UserAnswerData = "fields count not equal to fields to be checked"
                                If FieldsPropertyValuesToCheck <> "-2" Then
                                    MsgBox("Το πλήθος των πεδίων δεν είναι ίδιο με το πλήθος των ιδιοτήτων προς έλεγχο.", MsgBoxStyle.Exclamation)
                                End If


                            End If

                        Else

                            UserAnswerData = "not all fields exist"

                        End If

                    End If

                End If

            End If

        Catch ex As System.Exception
            MsgBox("CheckAccessTableOrQueryFieldsProperty : " & ex.Message)
        End Try

        Return tmpValueOK

    End Function

    ''' <summary>
    ''' Looks up the property whose name equals the enum member's name and returns its value as text
    ''' with all double quotes removed, so a stored value of "abc" in quotes comes back as abc. On
    ''' failure it returns an empty string; the two COM error codes tested below pass silently, and
    ''' other errors are shown in a message box.
    ''' </summary>
    Public Function GetFieldProperty(ByVal Field As Object, ByVal PropertyToGet As FieldsProperties) As String

        Dim PropertyValue As String = ""

        Try

            PropertyValue = Field.Properties(PropertyToGet.ToString).Value
            PropertyValue = PropertyValue.Replace(Chr(34), "")

        Catch ex As COMException
            If (Not (((ex.ErrorCode = -2146824868)) Or ((ex.ErrorCode = -2146825018)))) Then
                MsgBox("GetFieldProperty (ErrorCode = " & ex.ErrorCode & ") : " & ex.Message, MsgBoxStyle.Exclamation)
            End If
        Catch ex As System.Exception
            MsgBox("GetFieldProperty : " & ex.Message, MsgBoxStyle.Exclamation)
        End Try

        Return PropertyValue

    End Function

    ''' <summary>
    ''' Walks the database's TableDefs in order and returns the first one whose name CheckStrings
    ''' accepts against the pattern, passing "|" and "&amp;" to it. Returns Nothing when no name
    ''' matches, when aApp or the database is Nothing, or when an error occurs.
    ''' </summary>
    Public Function GetTableDefWithNameLike(ByVal aApp As Object, ByVal TableNameLike As String) As Object

        Dim TableDef As Object = Nothing

        Try

            If Not aApp Is Nothing Then

                Dim i As Integer
                Dim db As Object = aApp.CurrentDb()
                ' Names are collected only up to and including a match, so with "-2" the list
                ' shows every table only when no table name matches "-2".
                Dim tmpS As String = ""

                If Not db Is Nothing Then

                    For i = 0 To db.TableDefs.Count - 1
                        tmpS = tmpS & db.TableDefs(i).Name & vbNewLine
                        If CheckersLS.StringCheckers.CheckStrings(db.TableDefs(i).Name, TableNameLike, False, False, False, True, "|", "&") Then
                            TableDef = db.TableDefs(i)
                            Exit For
                        End If
                    Next

                    If TableNameLike = "-2" Then

                        frmTools.FormTools.MsgBoxEditable("Ονόματα πινάκων", tmpS, Nothing)

                    End If

                End If

            End If

        Catch ex As System.Exception
            MsgBox("GetTableDefWithNameLike : " & ex.Message, MsgBoxStyle.Exclamation)
        End Try

        Return TableDef

    End Function

    ''' <summary>
    ''' Performs the same search as GetTableDefWithNameLike, but over QueryDefs, returning the first
    ''' matching query definition or Nothing.
    ''' </summary>
    Public Function GetQueryDefWithNameLike(ByVal aApp As Object, ByVal QueryNameLike As String) As Object

        Dim QueryDef As Object = Nothing

        Try

            If Not aApp Is Nothing Then

                Dim i As Integer
                Dim db As Object = aApp.CurrentDb
                Dim tmpS As String = ""

                If Not db Is Nothing Then

                    For i = 0 To db.QueryDefs.Count - 1
                        tmpS = tmpS & db.QueryDefs(i).Name & vbNewLine
                        If CheckersLS.StringCheckers.CheckStrings(db.QueryDefs(i).Name, QueryNameLike, False, False, False, True, "|", "&") Then
                            QueryDef = db.QueryDefs(i)
                            Exit For
                        End If
                    Next

                    ' As with tables, the names shown are only those read before the loop stopped.
                    If QueryNameLike = "-2" Then

                        frmTools.FormTools.MsgBoxEditable("Ονόματα ερωτημάτων", tmpS, Nothing)

                    End If

                End If

            End If

        Catch ex As System.Exception
            MsgBox("GetQueryDefWithNameLike : " & ex.Message, MsgBoxStyle.Exclamation)
        End Try

        Return QueryDef

    End Function

    ''' <summary>
    ''' Tests for a field by reading its Name through the Fields collection, so any exception gives
    ''' False. The one COM error code tested is not reported; other failures appear in a message box
    ''' and also give False.
    ''' </summary>
    Public Function FieldExistsInTableOrQueryDef(ByVal myTableOrQueryDef As Object, ByVal FieldNameToTest As String) As Boolean

        Dim ExistsFlag As Boolean = False

        Try

            Dim tmpFieldname As String = myTableOrQueryDef.Fields(FieldNameToTest).Name

            ExistsFlag = True

        Catch ex As COMException
            If (ex.ErrorCode <> -2146825023) Then
                MsgBox("FieldExistsInTableOrQueryDef (ErrorCode = " & ex.ErrorCode & ") : " & ex.Message, MsgBoxStyle.Exclamation)
            End If
        Catch ex As System.Exception
            MsgBox("FieldExistsInTableOrQueryDef : " & ex.Message, MsgBoxStyle.Exclamation)
        End Try

        Return ExistsFlag

    End Function

    ''' <summary>
    ''' Unlike GetTableDefWithNameLike, searches the AllTables collection of CurrentData and returns
    ''' the first matching item or Nothing. aApp is not checked for Nothing first, so a missing
    ''' application ends in the Catch message and a result of Nothing.
    ''' </summary>
    Public Function GetTableWithNameLike(ByVal aApp As Object, ByVal TableNameLike As String) As Object

        Dim TableData As Object = Nothing

        Try

            Dim i As Integer

            For i = 0 To aApp.CurrentData.AllTables.Count - 1

                If CheckersLS.StringCheckers.CheckStrings(aApp.CurrentData.AllTables(i).Name, TableNameLike, False, False, False, True, "|", "&") Then
                    TableData = aApp.CurrentData.AllTables(i)
                    Exit For
                End If

            Next

        Catch ex As System.Exception
            MsgBox("GetTableWithNameLike : " & ex.Message, MsgBoxStyle.Exclamation)
        End Try

        Return TableData

    End Function

End Module
