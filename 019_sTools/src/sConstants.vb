''' <summary>
''' Constants that callers pass to sTools methods by name.
''' </summary>
Public Module sConstants

    ''' <summary>
    ''' Hours to add to UTC for a time zone, as onlineDateTime.GetOnlineDateTime takes them in
    ''' HoursToAdd (every other caller passes 2 for Greece).
    ''' </summary>
    Public Enum OnlineTimeZones
        Greece = 2
    End Enum

End Module
