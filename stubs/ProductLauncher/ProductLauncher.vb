' Stand-in for ProductLauncher, the learning platform's class that starts a product (the platform is
' a program not in this repository): only the two members that sTools.Security reads when it shows
' the product selector. sTools compiles this file (it refers back to Security).
Public Class ProductLauncher
    ' The platform's Security object, whose CustomGUIEnabled the selector reads.
    Public myS As Security
    ' The centre code that the platform shows, put into the custom GUI image names.
    Public PlatformDisplayKodikosKentrou As Integer
End Class
