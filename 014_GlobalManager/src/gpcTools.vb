' Helpers for a MySQL-backed tool that look up a client title, fill a list control and count rows
' per product. Each function builds its own mySQLServer from the host, user, password and database
' given by the caller, plus the same key string. It then runs one query through GetDataTable. A
' Nothing table is treated as failure and its errMsg is shown in a message box. Apart from the
' table-name fields and the shared Enc instance, no state is kept between calls.
Imports sTools.mySQLServer
Imports MySql.Data.MySqlClient
Imports sTools
Imports galtaNix.belneriaAccessMethods
Imports GMAppObjs.GMAppObjs
Imports frmTools
Imports FileDownload
Imports sTools.sTools
Imports ADODB

Module gpcTools

    ''' <summary>
    ''' The count queries splice these public, writable names into backtick-quoted SQL, so
    ''' reassigning one redirects those queries.
    ''' </summary>
    Public tblProductCodesGlobal As String = "tblProductCodesGlobal"
    Public tblProductCodesStatistics As String = "tblProductCodesStatistics"
    Public tblAvailableProducts As String = "tblAvailableProducts"
    Public tblPCsRecorded As String = "tblPCsRecorded"
    Public tblProductsGeneralSetupParams As String = "tblProductsGeneralSetupParams"
    Public tblConcurrentProductCodes As String = "tblConcurrentProductCodes"

    Public sT As New Security
    ''' <summary>
    ''' Shared decryptor used by GetKentroNameFromID on the stored Title. It is built with the same
    ''' key string that every mySQLServer here receives.
    ''' </summary>
    Public Enc As New sTools.Encrypt("00105105400100104<5<:04Z4<51049")

    ''' <summary>
    ''' Returns the decrypted Title of the first tblClients row whose ID matches. If no row matches,
    ''' it returns a fixed message instead. On a query failure or exception it returns an empty
    ''' string.
    ''' </summary>
    Public Function GetKentroNameFromID(ByVal mySQLServerHost As String, ByVal mySQLUsers As String, ByVal mySQLUsersPasswords As String, myDatabase As sTools.mySQLServer.mySQLServers, ByVal KentroID As Integer) As String
        Dim rslt As String = ""
        Try
            Dim cDT As New DataTable
            Dim sqlStr As String
            Dim errMsg As String = ""
            sqlStr = "SELECT " & _
                            "`Title` " & _
                            "FROM `tblClients` " & _
                            "WHERE `ID` = " & KentroID
            ' KentroID is an Integer, so concatenation adds only digits. For 12 the clause reads
            ' "WHERE `ID` = 12", which is why no parameter list is passed.
            cDT = (New sTools.mySQLServer(mySQLServerHost, mySQLUsers, mySQLUsersPasswords, "00105105400100104<5<:04Z4<51049", myDatabase)).GetDataTable(sqlStr, Nothing, errMsg)
            If cDT IsNot Nothing Then
                If cDT.Rows.Count > 0 Then
                    rslt = Enc.DecryptString(cDT.Rows(0).Item("Title"))
                Else
                    rslt = "Δεν ήταν δυνατό να βρεθεί το όνομα του κέντρου"
                End If
            Else
                MsgBox("GetKentroNameFromID : " & errMsg, MsgBoxStyle.Exclamation)
            End If
        Catch ex As Exception
            MsgBox("GetKentroNameFromID (error) : " & ex.Message, MsgBoxStyle.Exclamation)
            rslt = ""
        End Try

        Return rslt
    End Function

    ''' <summary>
    ''' myCombo is late-bound, so any object exposing DataSource, DisplayMember and ValueMember
    ''' works. FieldToDisplay and FieldToSave must name columns returned by SqlStr. Returns False on
    ''' failure, since rslt starts False.
    ''' </summary>
    Public Function PopulateComboBoxFromMYSQL(ByRef myCombo As Object, ByVal mySQLServerHost As String, ByVal mySQLUsers As String, ByVal mySQLUsersPasswords As String, myDatabase As sTools.mySQLServer.mySQLServers, ByVal SqlStr As String, ByVal FieldToDisplay As String, ByVal FieldToSave As String) As Boolean
        Dim ms As New sTools.mySQLServer(mySQLServerHost, mySQLUsers, mySQLUsersPasswords, "00105105400100104<5<:04Z4<51049", myDatabase)
        Dim rslt As Boolean
        Dim errMsg As String = ""
        Dim cDT As DataTable = ms.GetDataTable(SqlStr, Nothing, errMsg)


        If cDT IsNot Nothing Then
            myCombo.DataSource = cDT
            myCombo.DisplayMember = FieldToDisplay
            myCombo.ValueMember = FieldToSave
            rslt = True
        Else
            MsgBox("PopulateComboBoxFromMYSQL : " & errMsg, MsgBoxStyle.Exclamation)
        End If

        Return rslt
    End Function

    ''' <summary>
    ''' Counts tblProductCodesGlobal rows for one product ID. A return of -1 means failure, so
    ''' callers must tell it apart from a genuine 0.
    ''' </summary>
    Public Function GetAvailableProductCodesCount(ByVal mySQLServerHost As String, ByVal mySQLUsers As String, ByVal mySQLUsersPasswords As String, myDatabase As sTools.mySQLServer.mySQLServers, avprID As Integer) As Integer
        'SELECT COUNT(*) as rowCount FROM `tblProductCodesGlobal` WHERE cboAvailableProductsID = @avprID

        Dim rslt As Integer = -1
        Try
            Dim sqlStr As String
            Dim ms As New mySQLServer(mySQLServerHost, mySQLUsers, mySQLUsersPasswords, "00105105400100104<5<:04Z4<51049", myDatabase)
            Dim errMsg As String = ""
            sqlStr = "SELECT COUNT(*) as rowCount FROM `" & tblProductCodesGlobal & "` WHERE `cboAvailableProductsID` = @avprID"
            ' GetParamArrayList binds avprID to the @avprID placeholder rather than splicing it
            ' into the text.
            Dim cDT As DataTable = ms.GetDataTable(sqlStr, ms.GetParamArrayList("@avprID", avprID), errMsg)

            If cDT IsNot Nothing Then
                If cDT.Rows.Count = 1 Then
                    ' COUNT(*) without GROUP BY yields exactly one row. For example, 3 matching
                    ' codes give one row with rowCount 3, and the function returns 3.
                    rslt = cDT.Rows(0).Item("rowCount")
                Else
                    MsgBox("GetAvailableProductCodesCount : cDT.Rows.Count <> 1 (!!!!)", MsgBoxStyle.Exclamation)
                End If
            Else
                MsgBox("GetAvailableProductCodesCount : " & errMsg, MsgBoxStyle.Exclamation)
            End If
        Catch ex As Exception
            ' The exception is only reported, so rslt keeps its -1 failure value.
            MsgBox("GetAvailableProductCodesCount (error) : " & ex.Message, MsgBoxStyle.Exclamation)
        End Try
        Return rslt
    End Function

    ''' <summary>
    ''' Same pattern as GetAvailableProductCodesCount, applied to tblProductsGeneralSetupParams. It
    ''' also returns -1 on any failure or an unexpected row count.
    ''' </summary>
    Public Function GetAvailableProductSetupParamsCount(ByVal mySQLServerHost As String, ByVal mySQLUsers As String, ByVal mySQLUsersPasswords As String, myDatabase As sTools.mySQLServer.mySQLServers, avprID As Integer) As Integer
        'SELECT COUNT(*) as rowCount FROM `tblProductsGeneralSetupParams`  WHERE cboAvailableProductsID = @avprID

        Dim rslt As Integer = -1
        Try
            Dim sqlStr As String = "SELECT COUNT(*) as rowCount FROM `" & tblProductsGeneralSetupParams & "` WHERE `cboAvailableProductsID` = @avprID"
            Dim ms As New sTools.mySQLServer(mySQLServerHost, mySQLUsers, mySQLUsersPasswords, "00105105400100104<5<:04Z4<51049", myDatabase)
            Dim errMsg As String = ""
            Dim cDT As DataTable = ms.GetDataTable(sqlStr, ms.GetParamArrayList("@avprID", avprID), errMsg)

            If cDT IsNot Nothing Then
                If cDT.Rows.Count = 1 Then
                    rslt = cDT.Rows(0).Item("rowCount")
                Else
                    MsgBox("GetAvailableProductSetupParamsCount : cDT.Rows.Count <> 1 (!!!!)", MsgBoxStyle.Exclamation)
                End If
            Else
                MsgBox("GetAvailableProductSetupParamsCount : " & errMsg, MsgBoxStyle.Exclamation)
            End If

        Catch ex As Exception
            ' Reaching here leaves rslt at -1, so the caller sees failure rather than zero.
            MsgBox("GetAvailableProductSetupParamsCount (error) : " & ex.Message, MsgBoxStyle.Exclamation)
        End Try
        Return rslt
    End Function


End Module
