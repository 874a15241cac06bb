''' <summary>
''' Defines a single named value, ResetPassword as 1, so an unassigned variable of this type holds
''' 0, which has no name.
''' </summary>
Public Enum iSmallNotes
    ResetPassword = 1
End Enum
