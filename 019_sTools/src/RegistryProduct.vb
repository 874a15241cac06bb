<Microsoft.VisualBasic.ComClass(RegistryProduct.ClassId, RegistryProduct.InterfaceId, RegistryProduct.EventsId)> _
Public Class RegistryProduct

#Region "COM GUIDs"
    ' These  GUIDs provide the COM identity for this class 
    ' and its COM interfaces. If you change them, existing 
    ' clients will no longer be able to access the class.
    Public Const ClassId As String = "706CA3F1-BCE5-42dd-8B38-07CF6FDFA15E"
    Public Const InterfaceId As String = "5403EA71-8F7B-4177-8BBC-E9F5507A86D6"
    Public Const EventsId As String = "0C8CD79D-C056-42f7-AFB6-9D9DF4AF4F47"
#End Region

    ' A creatable COM class must have a Public Sub New() 
    ' with no parameters, otherwise, the class will not be 
    ' registered in the COM registry and cannot be created 
    ' via CreateObject.
    Private myProductName As String
    Private myProductCodeID As Integer

    ''' <summary>
    ''' Name and code are set only here and exposed read-only, so a record never changes after
    ''' construction.
    ''' </summary>
    Public Sub New(ByVal strProductName As String, ByVal intProductCodeID As Integer)
        myProductName = strProductName
        myProductCodeID = intProductCodeID
    End Sub

    Public ReadOnly Property ProductName() As String
        Get
            Return myProductName
        End Get
    End Property

    Public ReadOnly Property ProductCodeID() As Integer
        Get
            Return myProductCodeID
        End Get
    End Property

    ''' <summary>
    ''' Returns only the name, so a list or combo box holding these records shows each product by
    ''' name.
    ''' </summary>
    Public Overrides Function ToString() As String
        Return myProductName
    End Function

End Class
