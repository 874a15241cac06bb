''' <summary>
''' The Flex English level an account is made for; CreateUserFlex gives B1 the units 1151-1155 and
''' product 61, B2 the units 1101-1105 and product 56.
''' </summary>
Public Enum FlexLevels
    B1 = 1
    B2 = 2
End Enum

''' <summary>
''' Kind of centre; CreateUserFlex stores it as the student's StudentType.
''' </summary>
Public Enum Kentro_Types
    IEK_Enimerosi = 1
End Enum

''' <summary>
''' How an order is paid; CreateUserFlex stores it as the student's MaxHours, which must be above 0.
''' </summary>
Public Enum Orders_Payment_Types
    Total = 1
End Enum
