''' <summary>
''' The SQL that loads the education-plan choices (certifications, student levels, student targets)
''' from the local database named by the caller (AppData.mylesson_ldbName). The ID is what the
''' plan options store (CertOption, LevelOption, TargetOption); the name is what the lists show.
''' </summary>
Public Module EduPlanTools

    Public Function GetAllCertsSQL(ByVal ldbName As String) As String
        Return "SELECT `ID`, `CertName` FROM `" & ldbName & "`.`tblCerts` ORDER BY `ID` ASC"
    End Function

    Public Function GetAllStudentLevelsSQL(ByVal ldbName As String) As String
        Return "SELECT `ID`, `StudentLevelName` FROM `" & ldbName & "`.`tblStudentLevels` ORDER BY `ID` ASC"
    End Function

    Public Function GetAllStudentTargetsSQL(ByVal ldbName As String) As String
        Return "SELECT `ID`, `StudentTargetName` FROM `" & ldbName & "`.`tblStudentTargets` ORDER BY `ID` ASC"
    End Function

End Module
