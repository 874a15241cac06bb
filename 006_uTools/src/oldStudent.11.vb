' Holds the usage-password check plus the structures and enums that the rest of this partial class
' uses for educational objects, grade groups and review states. The only state declared here is
' UsagePassword, which IsUsagePasswordOk reads directly.
Partial Public Class oldStudent

    Private UsagePassword As String
#If DISABLE_USAGE_PASS = 0 Then
    ''' <summary>
    ''' Compiled only when DISABLE_USAGE_PASS is 0. The integer returns convert to Boolean, so 1
    ''' gives True on an exact match with UsagePassword and 0 gives False.
    ''' </summary>
    Private Function IsUsagePasswordOk() As Boolean
        '<<<<<00105105400100104<5<:04Z4<51049>>>>>
        If UsagePassword = "00105105400100104<5<:04Z4<51049" Then Return 1
        Return 0
    End Function
#End If

    Private Structure eduObjectDataToRecord
        Public cboEnotitaID As Integer
        Public cboSubCategoryID As Integer
        Public cboTestID As Integer
        Public Info As String
        Public EstSeconds As Integer
        Public EduObjectType As Integer
        Public EduObjectLevel As EduObjectLevels
        Public PrevEduObjectInfo As String
    End Structure
    Private Structure eduObjectInfo
        Public ID As Integer
        Public ParentID As Integer
        Public eduObjectStartDT As Date
        Public EnotitaID As Integer
        Public SubCategoryID As Integer
        Public cboTestID As Integer
        Public Info As String
    End Structure

    Public Enum GradesGroups 'ΤΑ ΙΔΙΑ ΚΩΔΙΚΕΣ ΥΠΑΡΧΟΥΝ ΚΑΙ ΣΤΟ modOldStudentDB!
        ''' <summary>
        ''' Values run from 0 to 5 in this order, from Level down to ActivityPart.
        ''' </summary>
        Level = 0 'no members like 3-4 for this group
        Unit = 1
        Section = 2
        WorkField = 3 'Γνωστικό αντικείμενο
        Activity = 4
        ActivityPart = 5
    End Enum

    Public Enum ActivityPartMemberReviewStates 'ΤΑ ΙΔΙΑ ΚΩΔΙΚΕΣ ΥΠΑΡΧΟΥΝ ΚΑΙ ΣΤΟ modOldStudentDB!
        ''' <summary>
        ''' Implicit values are 0, 1 and 2, so an unset field defaults to NotReviewed.
        ''' </summary>
        NotReviewed
        AutoReviewedByPlatform
        ReviewedByTeacher
    End Enum

    Public Enum GradeRowStates
        ''' <summary>
        ''' Numbering starts at 1, so a default-initialised value of 0 matches none of the three
        ''' states.
        ''' </summary>
        FoundAndLoaded = 1
        NotFound = 2
        ErrorOccured = 3
    End Enum

    Public Enum EduObjectLevels
        root
        same_level
        sub_object
        parent
    End Enum

    Private Enum EduObjectsToDelete
        all
        last
        last_two
    End Enum

End Class
