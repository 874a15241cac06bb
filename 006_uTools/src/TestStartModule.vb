' Holds manual test entry points; Sub main and main_check_activitiestocorrect are empty. One opens
' the student grade book as a modal dialog, and the other reads every row of tblUsers and runs the
' same oldStudent object through a download and login check for each user. The Security object and
' the oldStudent object are set up once, before the loop starts.
Imports sTools.StringManipulation


Imports System.Windows.Forms.VisualStyles

Imports System.Threading.Thread
Imports System.Security.Cryptography.X509Certificates


Imports MySql.Data.MySqlClient


Module TestStartModule

    Sub main()

    End Sub

    Sub main_check_activitiestocorrect()

    End Sub

    Sub main_check_gradesbook()
        Dim msrv1 As New sTools.mySQLServer("", "", "", "00105105400100104<5<:04Z4<51049", _
                                            sTools.mySQLServer.mySQLServers.myGartaNix_utf8)
        Dim frm As New StudentGradeBook("user2", _
                                        "\\fileserver.example\GartaNix\Βάση Ερωτήσεων\Ερωτήσεις2-Full.mdb", _
                                        "ETUJF20X", sTools.mySQLServer.mySQLServers.myGartaNix_utf8, "", "", "")
        ' ShowDialog blocks until the grade book form is closed, so this method returns only then.
        frm.ShowDialog()

    End Sub

    Sub main_check_all_students()
        Dim sec As New sTools.Security
        ' sec gets its table names and registry keys before it is passed to InitializeOldStudent
        ' below.
        sec.SetTables("tblProductCodesGlobal", "tblProductCodesStatistics", "tblAvailableProducts", _
                      "tblPCsRecorded", "tblProductsGeneralSetupParams", "tblConcurrentProductCodes", _
                      "oldStudent", , , , "00105105400100104<5<:04Z4<51049")
        sec.SetRegKeys("Software\GartaNix", "Software\GartaNix\AvailableProducts")
        Dim ost As New oldStudent("", "", "", "http://203.0.113.10/~tools/IP_Dates/ip.php")
        ost.InitializeOldStudent(sec, 30, "", "", "", "http://203.0.113.10/~tools/IP_Dates/ip.php", _
                                 "http://203.0.113.10/~tools/IP_Dates/datetimeutc.php", _
                                 CBool("00105105400100104<5<:04Z4<51049"), "", _
                                 False)
        Dim msrv1 As New sTools.mySQLServer("", "", "", "00105105400100104<5<:04Z4<51049", _
                                            sTools.mySQLServer.mySQLServers.myGartaNix_utf8)
        Dim z As String
        ' Rows come back in ascending ID order, which sets the order users are processed in. CStr
        ' throws if UserName or Password holds DBNull.
        Dim dt1 As DataTable = _
            msrv1.GetDataTable("SELECT * FROM `tblUsers` " & _
                               "ORDER BY `ID` ASC", _
                               msrv1.GetParamArrayList("@x", "x"), z)
        ' Only the username and password change from row to row; the oldStudent instance is the
        ' same for every user.
        For Each dr1 As DataRow In dt1.Rows
            ost.SetUsernamePassword(CStr(dr1.Item("UserName")), CStr(dr1.Item("Password")))
            ost.DownloadStudentData()
            If ost.GetErrorMessage <> "" Then
            End If
            If ost.CanILogInStudent = True Then
            End If
            ' The error message is read before this reset, and the reset runs once per row
            ' whatever the checks above found.
            ost.ResetErrorMessage()
        Next


    End Sub

End Module
