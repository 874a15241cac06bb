Imports System.Management

''' <summary>
''' The three GUIDs bind COM clients to this class and its interfaces, so they must stay fixed once
''' registered, or existing clients stop finding the component.
''' </summary>
<ComClass(HardwareIDs.ClassId, HardwareIDs.InterfaceId, HardwareIDs.EventsId)>
Public Class HardwareIDs

#Region "COM GUIDs"
    Public Const ClassId As String = "4068296b-9433-4ad2-bf09-ee776f1db5f2"
    Public Const InterfaceId As String = "fff21a9b-5c6c-4810-83d7-f6cabb3d6717"
    Public Const EventsId As String = "ebe77ba6-5b71-43f5-9911-3cb4cb147a61"
#End Region

    Public Function GetPCNameCut() As String
        Try
            'Η συνάρτηση αυτή είναι υπεύθυνη για την ανάσυρση του ονόματος του υπολογιστή.
            Dim pcName As String = My.Computer.Name 'Μεταβλητή που αποθηκεύει το όνομα του υπολογιστή
            ' This keeps at most the first 250 characters, so a 260-character name loses its last
            ' 10.
            If pcName.Length > 250 Then pcName = pcName.Substring(0, 250)
            Return pcName
        Catch ex As Exception
            ' DebugMode defaults to False, so failures are silent and only the returned marker
            ' signals them. When it is True, a modal message box blocks the call until it is
            ' dismissed.
            If DebugMode Then MsgBox("Σφάλμα κατά την ανάσυρση του ονόματος του υπολογιστή > " & ex.Message, MsgBoxStyle.Exclamation)
            Return PCNameError
        End Try
    End Function

    Public Function GetCPUID() As String
        'Η συνάρτηση αυτή είναι υπεύθυνη για την ανάσυρση της ταυτότητας της CPU.
        Dim cpuID As String = String.Empty 'Μεταβλητή που αποθηκεύει την ταυτότητα της CPU
        Try
            Dim mo As ManagementObject
            'Εκτελούμε ένα SELECT query στο ManagementObjectSearcher από το WMI στο operating system
            Dim objQuery As SelectQuery = New SelectQuery("Win32_processor")
            Dim mos As ManagementObjectSearcher = New ManagementObjectSearcher(objQuery)
            'Τρέχουμε το query και εφαρμόζουμε τα αποτελέσματα
            For Each mo In mos.Get()
                'Ανασύρουμε την παράμετρο ProcessorId από το αποτέλεσμα
                cpuID = mo("ProcessorId").ToString()
            Next
            Return cpuID
        Catch ex As Exception
            If DebugMode Then MsgBox("Σφάλμα κατά την ανάσυρση της ταυτότητας του επεξεργαστή > " & ex.Message, MsgBoxStyle.Exclamation)
            Return CPUIDError
        End Try
    End Function

    Public Function GetCPUIDCut() As String
        'Η συνάρτηση αυτή είναι υπεύθυνη για την ανάσυρση της ταυτότητας της CPU.
        Dim cpuID As String = GetCPUID() 'Μεταβλητή που αποθηκεύει την ταυτότητα της CPU
        ' A value longer than 50 characters keeps only its first 50, so a 60-character value drops
        ' its last 10.
        If cpuID.Length > 50 Then cpuID = cpuID.Substring(0, 50)
        Return cpuID
    End Function

    Public Function GetCPUManufacturer() As String
        'Η συνάρτηση αυτή είναι υπεύθυνη για την ανάσυρση του κατασκευαστή της CPU.
        Dim cpuMan As String = String.Empty 'Μεταβλητή που αποθηκεύει τον κατασκευαστή της CPU
        Try
            Dim mo As ManagementObject
            'Εκτελούμε ένα SELECT query στο ManagementObjectSearcher από το WMI στο operating system
            Dim objQuery As SelectQuery = New SelectQuery("Win32_processor")
            Dim mos As ManagementObjectSearcher = New ManagementObjectSearcher(objQuery)
            'Τρέχουμε το query και εφαρμόζουμε τα αποτελέσματα
            For Each mo In mos.Get()
                'Ανασύρουμε την παράμετρο Manufacturer από το αποτέλεσμα
                cpuMan = mo("Manufacturer").ToString()
            Next
            Return cpuMan
        Catch ex As Exception
            If DebugMode Then MsgBox("Σφάλμα κατά την ανάσυρση του κατασκευαστή της CPU > " & ex.Message, MsgBoxStyle.Exclamation)
            Return CPUManError
        End Try
    End Function

    Friend Function GetMACAddress() As String
        'Η συνάρτηση αυτή είναι υπεύθυνη για την ανάσυρση του MAC Address το οποίο αποτελεί μοναδικό χαρακτηριστικό κάθε κάρτας δικτύου.
        Dim macID As String = String.Empty
        Try
            Dim moc As ManagementClass = New ManagementClass("Win32_NetworkAdapterConfiguration")
            Dim moReturn As ManagementObjectCollection = moc.GetInstances()
            Dim mo As ManagementObject
            For Each mo In moReturn
                ' Only the first IP-enabled adapter is used: once macID is set, later adapters are
                ' skipped and are not disposed. If no adapter is IP-enabled, an empty string comes
                ' back, not MacAddressError.
                If macID.Equals(String.Empty) Then
                    If CBool(mo("IPEnabled")) = True Then
                        macID = mo("MacAddress").ToString()
                    End If
                    mo.Dispose()
                End If
                'Αποβάλλουμε όλους τους άχρηστους χαρακτήρες που έχουν διασκορπιστεί στο MAC Address
                macID = macID.Replace(":", String.Empty)
            Next
            Return macID
        Catch ex As Exception
            If DebugMode Then MsgBox("Σφάλμα κατά την ανάσυρση του MAC Address > " & ex.Message, MsgBoxStyle.Exclamation)
            Return MacAddressError
        End Try
    End Function

    Public Function GetMACAddressCut() As String
        'Η συνάρτηση αυτή είναι υπεύθυνη για την ανάσυρση του MAC Address το οποίο αποτελεί μοναδικό χαρακτηριστικό κάθε κάρτας δικτύου.
        Dim macID As String = GetMACAddress()
        If macID.Length > 50 Then macID = macID.Substring(0, 50)
        Return macID
    End Function

    Friend Function GetHardDiskID(Optional ByVal strDriveLetter As String = "C") As String
        'Η συνάρτηση αυτή είναι υπεύθυνη για την ανάσυρση της ταυτότητας του σκληρού δίσκου του υπολογιστή. Βασίζεται στη χρήση του WMI και παίρνει ως παραμέτρο το όνομα του drive που δίνεται.
        Try
            ' This builds a path such as win32_logicaldisk.deviceid="C:". Get() throws if no such
            ' drive exists, and the catch then returns HDDIDError.
            Dim disk As ManagementObject = New ManagementObject(String.Format("win32_logicaldisk.deviceid=""{0}:""", strDriveLetter))
            disk.Get()
            Return disk("VolumeSerialNumber").ToString()
        Catch ex As Exception
            If DebugMode Then MsgBox("Σφάλμα κατά την ανάσυρση της ταυτότητας του σκληρού δίσκου > " & ex.Message, MsgBoxStyle.Exclamation)
            Return HDDIDError
        End Try
    End Function

    Friend Function GetHardDiskIDCut() As String
        'Η συνάρτηση αυτή είναι υπεύθυνη για την ανάσυρση της ταυτότητας του σκληρού δίσκου του υπολογιστή, περιορισμένης στους 50 χαρακτήρες.
        Dim hddID As String = GetHardDiskID("C")
        If hddID.Length > 50 Then hddID = hddID.Substring(0, 50)
        Return hddID
    End Function

    Friend Function GetMotherBoardID() As String
        'Η συνάρτηση αυτή είναι υπεύθυνη για την ανάσυρση της ταυτότητας της μητρικής κάρτας του υπολογιστή. Βασίζεται στη χρήση του WMI.
        Dim mo As ManagementObject
        Dim objQuery As SelectQuery
        Dim mos As ManagementObjectSearcher
        Dim mbID As String = String.Empty
        Try
            'Εκτελούμε ένα SELECT query στο ManagementObjectSearcher από το WMI στο operating system
            objQuery = New SelectQuery("Win32_BaseBoard")
            mos = New ManagementObjectSearcher(objQuery)
            'Τρέχουμε το query και εφαρμόζουμε τα αποτελέσματα
            For Each mo In mos.Get()
                'Ανασύρουμε την παράμετρο SerialNumber από το αποτέλεσμα
                If mo("SerialNumber") IsNot Nothing Then mbID = mo("SerialNumber").ToString() Else mbID = "LS undefined"
            Next
            Return mbID
        Catch ex As Exception
            If DebugMode Then MsgBox("Σφάλμα κατά την ανάσυρση της ταυτότητας της μητρικής κάρτας > " & ex.Message, MsgBoxStyle.Exclamation)
            Return MotherboardIDError
        End Try
    End Function

    Friend Function GetMotherBoardIDCut() As String
        'Η συνάρτηση αυτή είναι υπεύθυνη για την ανάσυρση της ταυτότητας της μητρικής κάρτας του υπολογιστή, περιορισμένης στους 50 χαρακτήρες.
        Dim mbID As String = GetMotherBoardID()
        If mbID.Length > 50 Then mbID = mbID.Substring(0, 50)
        Return mbID
    End Function

    ''' <summary>
    ''' The error markers are public and writable, so callers can recognise failures by comparing
    ''' against them. Each is shorter than 50 characters, so the Cut functions pass it through
    ''' unchanged.
    ''' </summary>
    Public PCNameError As Object = "PCName_Error"
    Public CPUIDError As Object = "CPUID_Error"
    Public CPUManError As Object = "CPUMan_Error"
    Public MacAddressError As Object = "MAC_Error"
    Public HDDIDError As Object = "HDDID_Error"
    Public MotherboardIDError As Object = "MBID_Error"
    Public DebugMode As Boolean = False
End Class
