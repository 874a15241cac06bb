Imports System.Runtime.InteropServices
Imports System.Threading
Imports WindowsTools

Public Module AppsRC

    Public Enum ApplicationsAutomated
        Word
        Excel
        Access
        Powerpoint
        InternetExplorer
        Outlook
        AutoCAD2009
        AutoCAD
    End Enum
    ''' <summary>
    ''' GetOpenOutlookObject uses this name to check for the process, and olShutdown uses it to end
    ''' the process. Changing it affects both.
    ''' </summary>
    Public MSOutlookProcessName As String = "OUTLOOK.EXE"

    ''' <summary>
    ''' AppNames is indexed by the enum value, so its order must match ApplicationsAutomated
    ''' exactly. For example, Outlook = 5 reads "Outlook.Application" and AutoCAD2009 = 6 reads the
    ''' version-17 ProgID. An enum member added without its name at the same position shifts every
    ''' later lookup.
    ''' </summary>
    Public AppNames() As String = {"Word.Application", "Excel.Application", "Access.Application",
                                    "Powerpoint.Application", "InternetExplorer.Application", "Outlook.Application",
                                    "AutoCAD.Application.17", "AutoCAD.Application"}


    ' Περίληψη : Ενεργοποιεί ένα παραδεδειγμένο παράθυρο εφαρμογής
    Public Function GetOpenAppObject(ByRef AppObject As Object, ByVal App As ApplicationsAutomated, Optional DebugMode As Boolean = False) As Boolean
        ' Returns True with AppObject set only when a running instance was found; it never starts
        ' one. On any error it returns False, and the message is shown only in DebugMode.
        Try
            Dim objAppObj As Object = Nothing
            Dim AppNameStr As String = "not set"

            AppNameStr = AppNames(App)
            ' Αρχικά βάζω ότι δεν βρήκα ανοικτή εφαρμογή
            GetOpenAppObject = False
            If AppNameStr <> "" Then
                ' Internet Explorer is never looked up, so for it the function returns False and
                ' AppObject is set to Nothing.
                If App <> ApplicationsAutomated.InternetExplorer Then
                    ' Ενεργοποίησε ένα registered παράθυρο εφαρμογής
                    If App = ApplicationsAutomated.Outlook Then
                        objAppObj = GetOpenOutlookObject(AppNameStr)
                    Else
                        Try
                            ' GetObject with no path binds only to an already running instance. A
                            ' failure is ignored so that the window search below can run.
                            objAppObj = GetObject(, AppNameStr)
                            If (App = ApplicationsAutomated.AutoCAD _
                            OrElse App = ApplicationsAutomated.AutoCAD2009) Then
                                System.Threading.Thread.Sleep(500)
                            End If
                        Catch ex As Exception

                        End Try

                        ' Αν δεν ήταν ανοικτή, την αναζητώ μέσω του παραθύρου του κάθε software
                        If objAppObj Is Nothing Then
                            ' When GetObject returns nothing, the running processes' windows are
                            ' searched instead, through the accessibility object of their document
                            ' or main window.
                            Select Case App
                                Case ApplicationsAutomated.Word
                                    objAppObj = getWordInstance()
                                Case ApplicationsAutomated.Excel
                                    objAppObj = getExcelInstance()
                                Case ApplicationsAutomated.Access
                                    objAppObj = getAccessInstance()
                                Case ApplicationsAutomated.Powerpoint
                                    objAppObj = getPowerPointInstance()
                                Case ApplicationsAutomated.AutoCAD, ApplicationsAutomated.AutoCAD2009
                                    objAppObj = GetOpenAutoCADObject()
                            End Select
                        End If
                    End If
                End If
            Else
                'Αντιμετωπίζω και την περίπτωση που το AppName είναι "".
                'Και σε αυτή την περίπτωση δεν εκκινώ νέο instance
                objAppObj = Nothing
            End If

            If objAppObj IsNot Nothing Then
                AppObject = objAppObj
                GetOpenAppObject = True
            Else
                AppObject = Nothing
                GetOpenAppObject = False
            End If
        Catch ex As Exception
            If DebugMode Then
                MsgBox("GetOpenAppObject : " & ex.Message)
            End If
            GetOpenAppObject = False
        End Try
    End Function

    ''' <summary>
    ''' Tries the ProgIDs for versions 17 through 26 in that order. Returns the first running
    ''' instance GetObject binds to, or Nothing if none does.
    ''' </summary>
    Private Function GetOpenAutoCADObject() As Object
        Dim listapps() As String = {"AutoCAD.Application.17", "AutoCAD.Application.18" _
            , "AutoCAD.Application.19", "AutoCAD.Application.20", "AutoCAD.Application.21" _
            , "AutoCAD.Application.22", "AutoCAD.Application.23", "AutoCAD.Application.24" _
            , "AutoCAD.Application.25", "AutoCAD.Application.26"}
        Dim AcadApp As Object = Nothing
        For i As Integer = 0 To listapps.Count - 1
            Try
                AcadApp = GetObject(, listapps(i))
            Catch ex As Exception
                AcadApp = Nothing
                Continue For
            End Try
            Exit For
        Next
        GetOpenAutoCADObject = AcadApp
    End Function

    ''' <summary>
    ''' Same version order with CreateObject: starts the first version whose ProgID can be created,
    ''' or returns Nothing if none can.
    ''' </summary>
    Public Function OpenAutoCADApplication() As Object
        Dim listapps() As String = {"AutoCAD.Application.17", "AutoCAD.Application.18" _
            , "AutoCAD.Application.19", "AutoCAD.Application.20", "AutoCAD.Application.21" _
            , "AutoCAD.Application.22", "AutoCAD.Application.23", "AutoCAD.Application.24" _
            , "AutoCAD.Application.25", "AutoCAD.Application.26"}
        Dim AcadApp As Object = Nothing
        For i As Integer = 0 To listapps.Count - 1
            Try
                AcadApp = CreateObject(listapps(i))
            Catch ex As Exception
                AcadApp = Nothing
                Continue For
            End Try
            Exit For
        Next
        OpenAutoCADApplication = AcadApp
    End Function

    ' Περίληψη : Επιστρέφει την ανοικτή εφαρμογή ή ανοίγει νέο instance της εφαρμογής
    Public Function GetOpenOrStartApp(App As ApplicationsAutomated, Optional DebugMode As Boolean = False)
        Dim objAppObj As Object = Nothing
        Dim AppNameStr As String = "not set"

        ' The return type is Object because none is declared. The result is Nothing when no open
        ' instance was found and no new one could be created. Errors go to the console and are
        ' shown in a message box only when DebugMode is True.
        Try
            AppNameStr = AppNames(App)

            System.Console.WriteLine("GetOpenOrStartApp : Checking if application is already open.")
            ' GetOpenAppObject handles its own errors and returns False, so any failure there
            ' falls through to starting a new instance.
            If GetOpenAppObject(objAppObj, App, DebugMode) Then
                System.Console.WriteLine("GetOpenOrStartApp : Application was open and was found.")
                GetOpenOrStartApp = objAppObj
                Exit Function
            End If

            System.Console.WriteLine("GetOpenOrStartApp : Application was not open or not found.")
            Try
                ' An Outlook process that GetOpenAppObject could not reach is ended by process
                ' name before CreateObject runs.
                If App = ApplicationsAutomated.Outlook Then
                    Dim objOlTools As New OutlookTools(DebugMode)
                    objOlTools.CloseMSOutlookProcess()
                End If
                objAppObj = CreateObject(AppNameStr)
            Catch ex As Exception
                objAppObj = Nothing
                System.Console.WriteLine("GetOpenOrStartApp (" & AppNameStr & ") : " & ex.Message)
                If DebugMode Then
                    MsgBox("GetOpenOrStartApp (" & AppNameStr & ") : " & ex.Message, vbExclamation)
                End If
            End Try
            If objAppObj Is Nothing Then
                If (App = ApplicationsAutomated.AutoCAD OrElse
                            App = ApplicationsAutomated.AutoCAD2009) Then
                    objAppObj = OpenAutoCADApplication()
                    ' Exit Try skips the Outlook retry and returns whatever OpenAutoCADApplication
                    ' gave. That is Nothing if no listed AutoCAD ProgID could be created.
                    Exit Try
                End If
            End If
            ' Second Outlook attempt: wait 1 s, end the process again, and retry. This
            ' CreateObject sits outside the inner Try, so a failure here goes to the general
            ' handler and the function returns Nothing.
            If objAppObj Is Nothing AndAlso
                    App = ApplicationsAutomated.Outlook Then
                System.Console.WriteLine("GetOpenOrStartApp : Outlook could not be created trying to close the process again.")
                Dim objOutlook As New OutlookTools(DebugMode)
                ' Δώσε της 1 sec να κλείσει.
                System.Threading.Thread.Sleep(1000)
                objOutlook.CloseMSOutlookProcess()
                System.Console.WriteLine("GetOpenOrStartApp : Trying to create Outlook object again.")
                objAppObj = CreateObject(AppNameStr)
                If objAppObj IsNot Nothing Then
                    System.Console.WriteLine("GetOpenOrStartApp : Outlook object created!!")
                Else
                    System.Console.WriteLine("GetOpenOrStartApp : Outlook object still did not create.")
                End If
            End If
        Catch ex As Exception
            System.Console.WriteLine("GetOpenOrStartApp (general) : " & ex.Message)
            If DebugMode Then
                MsgBox("GetOpenOrStartApp : " & ex.Message, vbExclamation)
            End If
        End Try
        GetOpenOrStartApp = objAppObj
    End Function

    Public Function CloseApp(App As ApplicationsAutomated) As Boolean
        ' Only Outlook is acted on. The return value is never set, so this always returns False.
        If App = ApplicationsAutomated.Outlook Then
            olShutdown(Nothing)
            Exit Function
        End If
    End Function

    ' Ελέγχει αν το αρχείο είναι ήδη ανοικτό πχ από κάποιον συνάδελφο.
    Public Function IsFileLocked(ByVal filePath As String) As Boolean
        Try
            ' FileShare.None with ReadWrite access fails when any other handle is open on the
            ' file. Any IOException counts as locked, including FileNotFoundException and
            ' DirectoryNotFoundException, so a missing path returns True.
            ' UnauthorizedAccessException is not an IOException and reaches the caller.
            Dim fs As New System.IO.FileStream(filePath, System.IO.FileMode.Open, System.IO.FileAccess.ReadWrite, System.IO.FileShare.None)
            IsFileLocked = False
            fs.Close()
        Catch ex As System.IO.IOException
            IsFileLocked = True
        End Try
    End Function

#Region "HANDLING WORD INSTANCES"
    '1 Οκτ 2020 - Πρόσθεσα και το AccessibleObjectFromWindow από το Word Scanner

    Private Declare Function AccessibleObjectFromWindow Lib "oleacc" (ByVal Hwnd As Integer, ByVal dwId As Integer, ByRef riid As Guid, <MarshalAs(UnmanagedType.IUnknown)> ByRef ppvObject As Object) As Integer
    <DllImport("user32.dll", EntryPoint:="GetClassName", CharSet:=CharSet.Auto)>
    Private Sub GetClassName(ByVal hWnd As IntPtr, ByVal lpClassName As System.Text.StringBuilder,
                             ByVal nMaxCount As Integer)
    End Sub
    Private Declare Auto Function EnumChildWindows Lib "user32" (ByVal hWndParent As Integer, ByVal lpEnumFunc As EnumChildCallback, ByRef lParam As Integer) As Boolean
    Public Delegate Function EnumChildCallback(ByVal hwnd As Integer, ByRef lParam As Integer) As Boolean

    ''' <summary>
    ''' The values follow the Win32 ShowWindow SW_ codes, and Maximize and ShowMaximized share the
    ''' value 3.
    ''' </summary>
    Public Enum WindowStates
        Hide = 0
        Maximize = 3
        Minimize = 6
        Restore = 9
        Show = 5
        ShowDefault = 10
        ShowMaximized = 3
        ShowMinimized = 2
        ShowMinimizedNoActive = 7
        ShowNA = 8
        ShowNoActive = 4
        ShowNormal = 1
    End Enum

    Public Function EnumChildProcWord(ByVal hwndChild As Integer, ByRef lParam As Integer) As Boolean
        Dim sClassName As New System.Text.StringBuilder(128)

        GetClassName(hwndChild, sClassName, 128)
        ' Returning False stops EnumChildWindows at the first matching child, so lParam keeps the
        ' first "_WwG" handle in enumeration order. Returning True moves on to the next child.
        If sClassName.ToString = "_WwG" Then
            lParam = hwndChild
            EnumChildProcWord = False
        Else
            EnumChildProcWord = True
        End If
    End Function
    'Find word instance for querying
    Public Function getWordInstance() As Object

        Dim ObjWord As Object = Nothing
        Dim wordproc() As System.Diagnostics.Process
        Dim hwndApp As Integer = 0
        Dim lparam As Integer = 0

        wordproc = Process.GetProcessesByName("WinWord")

        If wordproc.Length > 0 Then
            ' First match wins, with processes taken in the order GetProcessesByName returns them.
            For Each objProc In wordproc
                hwndApp = objProc.MainWindowHandle
                ' Processes whose MainWindowHandle is 0 have no main window and are skipped, so
                ' they are never returned by this search.
                If hwndApp <> 0 Then

                    ' Get the child window handle (process lparam indicated which child window to choose)

                    lparam = 0
                    Dim enumCallbackPtr As EnumChildCallback = New EnumChildCallback(AddressOf EnumChildProcWord)
                    EnumChildWindows(hwndApp, enumCallbackPtr, lparam)

                    ' lparam holds the first "_WwG" child found. &HFFFFFFF0 is OBJID_NATIVEOBJECT
                    ' and the GUID is IID_IDispatch, so a non-negative HRESULT gives Word's own
                    ' object for that window. Its Application property is the running Word
                    ' Application.
                    If lparam <> 0 Then
                        ' assign our interface id (like private static final UUID myUUID in java)
                        Dim guid As Guid = New Guid("{00020400-0000-0000-C000-000000000046}")

                        ' get the MS Word Window's accessibility object
                        If AccessibleObjectFromWindow(lparam, &HFFFFFFF0, guid, ObjWord) >= 0 Then

                            'get the hwnd object reference for the Word object (cast on const "_WwG")
                            getWordInstance = ObjWord.Application

                            Exit For
                            ' ObjWord is an Acc object - Microsoft Word's automation (com) interface is marked as hidden!
                        End If
                    End If
                End If
            Next
        Else
            ' The function value also stays Nothing when processes exist but none yielded an
            ' object.
            getWordInstance = Nothing
        End If
    End Function
    Public Function getAllWordInstances() As List(Of Object)
        Dim ObjWord As Object = Nothing
        Dim wordproc() As System.Diagnostics.Process
        Dim hwndApp As Integer = 0
        Dim lparam As Integer = 0

        Dim appList As New List(Of Object)

        wordproc = Process.GetProcessesByName("WinWord")

        If wordproc.Length > 0 Then
            For Each objProc In wordproc
                hwndApp = objProc.MainWindowHandle
                If hwndApp <> 0 Then

                    ' Get the child window handle (process lparam indicated which child window to choose)

                    lparam = 0
                    Dim enumCallbackPtr As EnumChildCallback = New EnumChildCallback(AddressOf EnumChildProcWord)
                    EnumChildWindows(hwndApp, enumCallbackPtr, lparam)

                    If lparam <> 0 Then
                        ' assign our interface id (like private static final UUID myUUID in java)
                        Dim guid As Guid = New Guid("{00020400-0000-0000-C000-000000000046}")

                        ' get the MS Word Window's accessibility object
                        If AccessibleObjectFromWindow(lparam, &HFFFFFFF0, guid, ObjWord) >= 0 Then

                            'get the hwnd object reference for the Word object (cast on const "_WwG")
                            appList.Add(ObjWord.Application)

                            ' ObjWord is an Acc object - Microsoft Word's automation (com) interface is marked as hidden!
                        End If
                    End If
                End If
            Next
            ' Returns Nothing when no WinWord process exists, but an empty list when processes
            ' exist and none could be reached. Callers have to handle both cases.
            getAllWordInstances = appList
        Else
            getAllWordInstances = Nothing
        End If
    End Function
#End Region


#Region "HANDLING SPECIFIC EXCEL INSTANCE"
    Public Function EnumChildProcExcel(ByVal hwndChild As Integer, ByRef lParam As Integer) As Boolean
        Dim sClassName As New System.Text.StringBuilder(128)

        GetClassName(hwndChild, sClassName, 128)
        ' 1 Οκτ 2020 - Το ανακάλυψα την GetClassName στο Excel Scanner 
        ' (Το EXCEL7 είναι hardcoded μέσα στο MS Excel)

        If sClassName.ToString = "EXCEL7" Then

            lParam = hwndChild
            EnumChildProcExcel = False
        Else
            EnumChildProcExcel = True
        End If
    End Function
    'Find Excel instance for querying
    Public Function getExcelInstance() As Object

        Dim ObjExcel As Object = Nothing
        Dim excelproc() As System.Diagnostics.Process
        Dim hwndApp As Integer = 0
        Dim lparam As Integer = 0

        excelproc = Process.GetProcessesByName("EXCEL")

        If excelproc.Length > 0 Then
            For Each objProc In excelproc
                hwndApp = objProc.MainWindowHandle
                If hwndApp <> 0 Then

                    ' Get the child window handle (process lparam indicated which child window to choose)

                    lparam = 0
                    Dim enumCallbackPtr As EnumChildCallback = New EnumChildCallback(AddressOf EnumChildProcExcel)
                    EnumChildWindows(hwndApp, enumCallbackPtr, lparam)

                    ' Excel asks for a different interface GUID than the IDispatch one used for
                    ' Word, PowerPoint and Access. The "EXCEL7" child is queried and its
                    ' Application property is read.
                    If lparam <> 0 Then
                        ' assign our interface id (like private static final UUID myUUID in java)
                        Dim guid As Guid = New Guid("{00020893-0000-0000-C000-000000000046}")

                        ' get the MS Excel Window's accessibility object
                        If AccessibleObjectFromWindow(lparam, &HFFFFFFF0, guid, ObjExcel) >= 0 Then

                            'get the hwnd object reference for the Excel object (cast on const "EXCEL7")
                            getExcelInstance = ObjExcel.Application

                            Exit For
                            ' ObjExcel is an Acc object - Microsoft Excel's automation (com) interface is marked as hidden!
                        End If
                    End If
                End If
            Next
        Else
            getExcelInstance = Nothing
        End If
    End Function

    Public Function getAllExcelInstances() As List(Of Object)
        Dim ObjExcel As Object = Nothing
        Dim excelproc() As System.Diagnostics.Process
        Dim hwndApp As Integer = 0
        Dim lparam As Integer = 0

        Dim appList As New List(Of Object)

        excelproc = Process.GetProcessesByName("EXCEL")

        If excelproc.Length > 0 Then
            For Each objProc In excelproc
                hwndApp = objProc.MainWindowHandle
                If hwndApp <> 0 Then

                    ' Get the child window handle (process lparam indicated which child window to choose)

                    lparam = 0
                    Dim enumCallbackPtr As EnumChildCallback = New EnumChildCallback(AddressOf EnumChildProcExcel)
                    EnumChildWindows(hwndApp, enumCallbackPtr, lparam)

                    If lparam <> 0 Then
                        ' assign our interface id (like private static final UUID myUUID in java)
                        Dim guid As Guid = New Guid("{00020893-0000-0000-C000-000000000046}")

                        ' get the MS Excel Window's accessibility object
                        If AccessibleObjectFromWindow(lparam, &HFFFFFFF0, guid, ObjExcel) >= 0 Then

                            'get the hwnd object reference for the Excel object (cast on const "EXCEL7")
                            appList.Add(ObjExcel.Application)

                            ' ObjExcel is an Acc object - Microsoft Excel's automation (com) interface is marked as hidden!
                        End If
                    End If
                End If
            Next
            ' Same Nothing-versus-empty-list rule as getAllWordInstances.
            getAllExcelInstances = appList
        Else
            getAllExcelInstances = Nothing
        End If
    End Function
#End Region
    ' Υποστήριξη όλων των εκδόσεων
    Public Function EnumChildProcPowerPoint2010(ByVal hwndChild As Integer, ByRef lParam As Integer) As Boolean
        Dim sClassName As New System.Text.StringBuilder(128)

        GetClassName(hwndChild, sClassName, 128)

        If sClassName.ToString = "paneClassDC" Then

            lParam = hwndChild
            EnumChildProcPowerPoint2010 = False
        Else
            EnumChildProcPowerPoint2010 = True
        End If
    End Function
    ' Υποστήριξη όλων των εκδόσεων
    Public Function EnumChildProcPowerPoint2013(ByVal hwndChild As Integer, ByRef lParam As Integer) As Boolean
        Dim sClassName As New System.Text.StringBuilder(128)

        GetClassName(hwndChild, sClassName, 128)

        If sClassName.ToString = "mdiClass" Then

            lParam = hwndChild
            EnumChildProcPowerPoint2013 = False
        Else
            EnumChildProcPowerPoint2013 = True
        End If
    End Function
    ' Υποστήριξη όλων των εκδόσεων
    Public Function getAllPowerPointInstances() As List(Of Object)
        Dim ObjPPT As Object = Nothing
        Dim PPTProc() As System.Diagnostics.Process
        Dim hwndApp As Integer = 0
        Dim lparam As Integer = 0

        Dim appList As New List(Of Object)

        PPTProc = Process.GetProcessesByName("POWERPNT")

        If PPTProc.Length > 0 Then
            For Each objProc In PPTProc
                hwndApp = objProc.MainWindowHandle
                If hwndApp <> 0 Then

                    ' Get the child window handle (process lparam indicated which child window to choose)

                    lparam = 0
                    Dim enumCallbackPtr As EnumChildCallback = New EnumChildCallback(AddressOf EnumChildProcPowerPoint2010)
                    EnumChildWindows(hwndApp, enumCallbackPtr, lparam)
                    ' Αν είναι 2013 και μετά στοχεύω στο "mdiClass" 
                    If lparam = 0 Then
                        enumCallbackPtr = New EnumChildCallback(AddressOf EnumChildProcPowerPoint2013)
                        EnumChildWindows(hwndApp, enumCallbackPtr, lparam)
                    End If

                    If lparam <> 0 Then
                        ' assign our interface id (like private static final UUID myUUID in java)
                        Dim guid As Guid = New Guid("{00020400-0000-0000-C000-000000000046}")

                        ' get the MS Powerpoint Window's accessibility object
                        If AccessibleObjectFromWindow(lparam, &HFFFFFFF0, guid, ObjPPT) >= 0 Then

                            'get the hwnd object reference for the powerpoint object
                            appList.Add(ObjPPT.Application)

                            ' ObjPPT is an Acc object - Microsoft PowerPoint's automation (com) interface is marked as hidden!
                        End If
                    End If
                End If
            Next
            ' Same Nothing-versus-empty-list rule as getAllWordInstances.
            getAllPowerPointInstances = appList
        Else
            getAllPowerPointInstances = Nothing
        End If
    End Function

    ' PowerPoint Automation - getPowerPointInstance Function
    ' Υποστήριξη όλων των εκδόσεων
    Function getPowerPointInstance() As Object

        Dim ObjPowerPoint As Object
        Dim ppointproc() As System.Diagnostics.Process
        Dim hwndApp As Integer
        Dim lparam As Integer

        Try
            getPowerPointInstance = Nothing
            hwndApp = 0
            ppointproc = Process.GetProcessesByName("POWERPNT")

            If ppointproc.Length > 0 Then
                For Each objProc In ppointproc
                    hwndApp = objProc.MainWindowHandle
                    If hwndApp <> 0 Then
                        ' Get the child window handle (process lparam indicated which child window to choose)
                        lparam = 0
                        Dim enumCallbackPtr As EnumChildCallback = New EnumChildCallback(AddressOf EnumChildProcPowerPoint2010)
                        EnumChildWindows(hwndApp, enumCallbackPtr, lparam)
                        ' Αν είναι 2013 και μετά στοχεύω στο "mdiClass" 
                        If lparam = 0 Then
                            enumCallbackPtr = New EnumChildCallback(AddressOf EnumChildProcPowerPoint2013)
                            EnumChildWindows(hwndApp, enumCallbackPtr, lparam)
                        End If

                        If lparam <> 0 Then
                            ' assign our interface id (like private static final UUID myUUID in java)
                            Dim guid As Guid = New Guid("{00020400-0000-0000-C000-000000000046}")

                            ' get the MS PowerPoint Window's accessibility object
                            If AccessibleObjectFromWindow(lparam, &HFFFFFFF0, guid, ObjPowerPoint) >= 0 Then
                                'get the hwnd object reference for the PowerPoint object
                                getPowerPointInstance = ObjPowerPoint.Application
                                Exit For
                                ' ObjPowerPoint is an Acc object - Microsoft PowerPoint's automation (com) interface is marked as hidden!
                            End If
                        End If
                    End If
                Next
            Else
                getPowerPointInstance = Nothing
            End If

        Catch ex As Exception
            ' This handler shows a message box unconditionally, because this function takes no
            ' DebugMode flag.
            MsgBox("getPowerPointInstance : " & ex.Message)
            getPowerPointInstance = Nothing
        End Try

    End Function

#Region "HANDLING OUTLOOK INSTANCES"
    ' Επέστρεψε ένα ανοικτό Outlook Application Object
    Private Function GetOpenOutlookObject(AppName As String) As Object
        Dim objOls As Object

        Try
            System.Console.WriteLine("GetOpenOutlookObject : προσπαθώ να βρω το Outlook")
            Try
                objOls = GetObject(, AppName)
                System.Console.WriteLine("GetOpenOutlookObject : η GetObject δεν έδωσε σφάλμα")
            Catch ex As Exception
                objOls = Nothing
                System.Console.WriteLine("GetOpenOutlookObject : σφάλμα στην GetObject > " + ex.Message)
            End Try

            ' Fallback when GetObject fails but an OUTLOOK.EXE process exists. The window, if a
            ' handle is found, is shown, minimized and restored. GetObject is then retried up to
            ' twice after 500 ms waits, so this path can add about 1 s to every Outlook lookup.
            If objOls Is Nothing Then
                System.Console.WriteLine("GetOpenOutlookObject : η GetObject δεν μου έδωσε το αντικείμενο του Outlook")
                Dim objWinTools As New WinTools
                If (objWinTools.getProcessID(MSOutlookProcessName, False)) > 0 Then
                    Dim strWinName As String = ""
                    System.Console.WriteLine("GetOpenOutlookObject: Το process του Outlook βρέθηκε")
                    Dim hndWinOl As Integer = objWinTools.getWinHndPart("Outlook", strWinName, False, "")
                    If hndWinOl <> 0 Then
                        System.Console.WriteLine("GetOpenOutlookObject: Κάνω SHOW το Outlook")
                        objWinTools.SetWindowState(hndWinOl, WinTools.WindowStates.Show)
                        System.Console.WriteLine("GetOpenOutlookObject: Κάνω minimize το Outlook")
                        objWinTools.SetWindowState(hndWinOl, WinTools.WindowStates.Minimize)
                        System.Console.WriteLine("GetOpenOutlookObject: Κάνω restore το Outlook")
                        objWinTools.SetWindowState(hndWinOl, WinTools.WindowStates.Restore)
                    Else
                        System.Console.WriteLine("GetOpenOutlookObject: Το handle του Outlook ήταν μηδέν")
                    End If
                    ' Two tries 500 ms apart. objOls stays Nothing when both fail.
                    For i As Integer = 1 To 2
                        System.Threading.Thread.Sleep(500)
                        Try
                            objOls = GetObject(, AppName)
                            System.Console.WriteLine("GetOpenOutlookObject: Η GetObject(2) έδωσε το αντικείμενο του Outlook")
                            Exit For
                        Catch ex As Exception
                            System.Console.WriteLine("GetOpenOutlookObject: Η GetObject(2) ΔΕΝ ΕΔΩΣΕ το αντικείμενο του Outlook > " + ex.Message)
                            objOls = Nothing
                        End Try
                    Next i
                Else
                    System.Console.WriteLine("GetOpenOutlookObject: ΔΕΝ ΒΡΕΘΗΚΕ το process του Outlook")
                End If
                GetOpenOutlookObject = objOls
            Else
                System.Console.WriteLine("GetOpenOutlookObject: Η GetObject έδωσε το αντικείμενο του Outlook")
                GetOpenOutlookObject = objOls
            End If
        Catch ex As Exception
            System.Console.WriteLine("GetOpenOutlookObject (ge) : " + ex.Message)
            GetOpenOutlookObject = Nothing
        End Try
    End Function

    Public Sub olShutdown(ByVal olApp As Object)

        On Error GoTo ERROR_HANDLER
        ' olApp is passed ByVal, so the lookup and the Nothing assignments here never change the
        ' caller's reference.
        If olApp Is Nothing Then GetOpenAppObject(olApp, ApplicationsAutomated.Outlook)
        If olApp Is Nothing Then Exit Sub
        olApp.Quit()
        olApp = Nothing
        ' After Quit, wait 700 ms and look again. An Outlook that can still be reached is then
        ' ended by process name.
        Thread.Sleep(700)
        GetOpenAppObject(olApp, ApplicationsAutomated.Outlook)
        If olApp Is Nothing Then Exit Sub
        olApp = Nothing

        ' Αν έχει πιάσει το MSgbox ο Outlook, σκοτώσ' τον. 
        Dim objTsk As New WinTools
        objTsk.CloseProcessWithName(MSOutlookProcessName, False)

        Exit Sub
ERROR_HANDLER:
        ' Error 429 (ActiveX component can't create object) is cleared silently, and every other
        ' error is shown in a message box. In both cases the Sub ends after the handler.
        If Err.Number = 429 Then
            Err.Clear()
        Else
            MsgBox("olShutdown : " & Err.Description, vbInformation, "Outlook Automation")
        End If
    End Sub

#End Region
#Region "HANDLING ACCESS INSTANCES"
    Public Function getAccessInstance() As Object

        Dim objAccess As Object = Nothing
        Dim accessproc() As System.Diagnostics.Process
        Dim hwndAccess As Integer = 0

        accessproc = Process.GetProcessesByName("MSACCESS")

        If accessproc.Length > 0 Then
            For Each objProc In accessproc
                hwndAccess = objProc.MainWindowHandle
                ' Access is queried on its main window itself, with no child-window search.
                If hwndAccess <> 0 Then

                    ' assign our interface id (like private static final UUID myUUID in java)
                    Dim guid As Guid = New Guid("{00020400-0000-0000-C000-000000000046}")

                    ' get the MS Access Window's accessibility object
                    If AccessibleObjectFromWindow(hwndAccess, &HFFFFFFF0, guid, objAccess) >= 0 Then

                        'get the hwnd object reference for the Access object 
                        getAccessInstance = objAccess.Application

                        Exit For
                        ' objAccess is an Acc object - Microsoft Access's automation (com) interface is marked as hidden!
                    End If
                End If

            Next
        Else
            getAccessInstance = Nothing
        End If
    End Function
    ' Υποστήριξη όλων των εκδόσεων
    Public Function getAllAccessInstances() As List(Of Object)
        Dim objAccess As Object = Nothing
        Dim accessproc() As System.Diagnostics.Process
        Dim hwndAccess As Integer = 0

        Dim appList As New List(Of Object)

        accessproc = Process.GetProcessesByName("MSACCESS")

        If accessproc.Length > 0 Then
            For Each objProc In accessproc
                hwndAccess = objProc.MainWindowHandle
                If hwndAccess <> 0 Then

                    Dim guid As Guid = New Guid("{00020400-0000-0000-C000-000000000046}")

                    ' get the MS Access Window's accessibility object
                    If AccessibleObjectFromWindow(hwndAccess, &HFFFFFFF0, guid, objAccess) >= 0 Then

                        'get the hwnd object reference for the Access object 
                        appList.Add(objAccess.Application)

                        ' objAccess is an Acc object - Microsoft Access's automation (com) interface is marked as hidden!
                    End If
                End If

            Next
            ' Same Nothing-versus-empty-list rule as getAllWordInstances.
            getAllAccessInstances = appList
        Else
            getAllAccessInstances = Nothing
        End If

    End Function
#End Region


End Module
