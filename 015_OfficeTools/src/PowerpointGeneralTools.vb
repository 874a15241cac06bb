Imports CheckersLS.NumberCheckers
Imports CheckersLS.StringCheckers
Imports CheckersLS.StringTools
Imports WindowsTools.WinTools
Imports WindowsTools.GeneralTools

Public Module PowerpointGeneralTools

    ''' <summary>
    ''' These values are 1-based indexes into Window.Panes and are compared with Panes.Count before
    ''' use.
    ''' </summary>
    Public Enum PPWindowPanes
        OutlinePane = 1
        PresentationPane = 2
        SpeakersNotesPane = 3
    End Enum

    '-------------------------------------------------------------------------------------------------------------------------------------------

    ''Κλείνει την εφαρμογή powerpoint
    Public Sub QuitPowerpoint()

        ' MySection records the last step reached, so the error message shows which automation
        ' call failed.
        Dim pApp As Object = Nothing, MySection As String = "0"

        'Παίρνει το αντικείμενο της εφαρμογής Powerpoint
        If AppsRC.GetOpenAppObject(pApp, AppsRC.ApplicationsAutomated.Powerpoint, False) AndAlso pApp IsNot Nothing Then

            Try
                MySection = "1"
                pApp.DisplayAlerts = 1
                MySection = "2"
                pApp.Quit()
                MySection = "3"
                pApp = Nothing
                MySection = "4"
                ' Dropping the reference and then collecting and waiting for finalizers lets the
                ' COM wrapper release PowerPoint before the process is looked for below.
                GC.Collect()
                MySection = "5"
                GC.WaitForPendingFinalizers()
                MySection = "6"
            Catch ex As Exception
                MsgBox("QuitPowerpoint.NET (" & MySection & ") : " & ex.Message, MsgBoxStyle.Exclamation)
            End Try

        End If

        'Αν αποτύχει η προηγούμενη μέθοδος σκοτώνει τη διαδικασία
        Dim WinTools As New WindowsTools.WinTools
        ' This runs on every call, whether or not Quit succeeded or an application object was
        ' found, so any remaining POWERPNT.EXE process is closed.
        WinTools.CloseProcessWithName("POWERPNT.EXE", False)

    End Sub

    '-------------------------------------------------------------------------------------------------------------------------------------------

    ''Επιστρέφει ένα panel του ενεργοποιημένου παραθύρου
    Public Function GetWindowPane(ByVal pApp As Object, ByVal WindowName As String, _
                            ByVal PaneToGet As PPWindowPanes) As Object

        Dim PPPane As Object = Nothing

        Try

            Dim PaneWin As Object = GetWindowWithName(pApp, WindowName)

            ' The window must be in ViewType 9 and have at least PaneToGet panes. Otherwise
            ' Nothing is returned without a message.
            If PaneWin IsNot Nothing AndAlso PaneWin.ViewType = 9 AndAlso PaneWin.Panes.Count >= PaneToGet Then
                PPPane = PaneWin.Panes(PaneToGet)
            End If

        Catch ex As Exception
            MsgBox("PowerpointGeneralTools.GetWindowPane : " & ex.Message, MsgBoxStyle.Exclamation)
        End Try

        Return PPPane
    End Function

    '-------------------------------------------------------------------------------------------------------------------------------------------

    ''Αντί για pApp.ActiveWindow θα χρησιμοποιούμε σε όλον το κώδικα αυτή τη μέθοδο ώστε να είμαστε σίγουροι και για το παράθυρο
    ''που θέλουμε (και για την παρουσίαση και για το template). Περνάμε σαν παράμετρο το Caption του παραθύρου ώστε να εντοπιστεί και
    ''προαιρετικά το Template Name του Powerpoint για τον εντοπισμό του
    Public Function GetWindowWithName(ByVal pApp As Object, ByVal WindowName As String, _
                            Optional ByVal PresentationTemplate As String = "") As Object

        Dim AppWin As Object = Nothing

        Try

            ' An empty name falls back to the active window, but only when at least one window
            ' exists. Otherwise it returns Nothing.
            If WindowName = "" Then
                If pApp.Windows.Count >= 1 Then AppWin = pApp.ActiveWindow
            Else
                ' The first window in Windows order whose caption matches is returned. If a
                ' template is given, it must also match, and later matching windows are ignored.
                For Each TmpWin As Object In pApp.Windows
                    If CheckStrings(TmpWin.Caption, WindowName, False, False, False, True, "|", "&") Then
                        If PresentationTemplate = "" OrElse CheckStrings(TmpWin.Presentation.TemplateName, _
                            PresentationTemplate, False, False, False, True, "|", "&") Then
                            AppWin = TmpWin
                            Exit For
                        End If
                    End If
                Next
            End If

        Catch ex As Exception
            ' While a slide show window is open, errors are swallowed silently and Nothing is
            ' returned.
            If pApp.SlideShowWindows.Count = 0 Then
                MsgBox("PowerpointGeneralTools.GetWindowWithName : " & ex.Message, MsgBoxStyle.Exclamation)
            End If
        End Try

        Return AppWin
    End Function

    '-------------------------------------------------------------------------------------------------------------------------------------------

    ''Επιστρέφει τα ονόματα των ανοιχτών παρουσιάσεων του powerpoint (και τα templates τους)
    Public Function GetOpenPresentationsNamesTemplates(ByVal pApp As Object, _
                    ByRef PresentationNames() As String, ByRef TemplatesNames() As String) As Boolean

        Dim FuncRes As Boolean = False

        Try

            ' With no windows, this returns False and leaves the arrays as the caller passed them.
            ' The arrays hold one 0-based entry per window, not per presentation.
            If pApp.Windows.Count > 0 Then

                ReDim PresentationNames(pApp.Windows.Count - 1)
                ReDim TemplatesNames(pApp.Windows.Count - 1)

                For i As Integer = 1 To pApp.Windows.Count
                    PresentationNames(i - 1) = pApp.Windows(i).Caption
                    TemplatesNames(i - 1) = pApp.Windows(i).Presentation.TemplateName
                Next

                FuncRes = True

            End If

        Catch ex As Exception
            MsgBox("PowerpointTools.GetOpenPresentationsNamesTemplates : " & ex.Message, MsgBoxStyle.Exclamation)
        End Try

        Return FuncRes
    End Function

    '-------------------------------------------------------------------------------------------------------------------------------------------

    '-----------------------------------------------------------------------------------------------------------------------------------
    ' Master Slide               -> GetSlideFromPresentation(pApp, "ΠΑΡΟΥΣΙΑΣΗ.POT", -10)
    ' Master Layout Slide        -> GetSlideFromPresentation(pApp, "ΠΑΡΟΥΣΙΑΣΗ.POT", -11)
    ' Title Master Slide         -> GetSlideFromPresentation(pApp, "ΠΑΡΟΥΣΙΑΣΗ.POT", -20)
    ' Master Title Layout Slide  -> GetSlideFromPresentation(pApp, "ΠΑΡΟΥΣΙΑΣΗ.POT", -21)
    ' Custom Layout Slide        -> GetSlideFromPresentation(pApp, "ΠΑΡΟΥΣΙΑΣΗ.POT", -101). Ο αριθμός 2 (δηλαδή -102) αντιστοιχεί στο δεύτερο Custom Layout Slide, του 3 (δηλαδή -103) στο 3ο Custom Layout Slide και ούτω καθεξής
    '-----------------------------------------------------------------------------------------------------------------------------------

    ''Επιστρέφει το αντικείμενο του slide από την παρουσίαση ενός ανοικτού παραθύρου της εφαρμογής του powerpoint
    Public Function GetSlideFromPresentation(ByVal pApp As Object, ByVal PresentationName As String, _
                                ByVal SlideNo As Integer) As Object

        Dim MySlide As Object = Nothing

        Try

            Dim PPWin As Object = GetWindowWithName(pApp, PresentationName)

            If PPWin IsNot Nothing Then

                Dim tmpSlide As Object = Nothing

                ' The SlideNo encoding is as follows. 1 to Slides.Count is a normal slide. -10 and
                ' -11 are the slide master, -20 and -21 the title master, and -101 or lower a
                ' custom layout. Zero, out-of-range positives and any other negative give Nothing.
                If SlideNo >= 1 And SlideNo <= PPWin.Presentation.Slides.Count Then
                    tmpSlide = PPWin.Presentation.Slides(SlideNo)
                ElseIf SlideNo = -10 Or SlideNo = -11 Then
                    'Master Slide
                    tmpSlide = PPWin.Presentation.SlideMaster
                    ' This switches the window's view as a side effect, and the view stays
                    ' switched after the call. GetWindowPane needs ViewType 9 on the same window,
                    ' so it returns Nothing afterwards until the view is changed back.
                    If SlideNo = -11 Then PPWin.ViewType = 2 'PPViewSlideMaster
                ElseIf SlideNo = -20 Or SlideNo = -21 Then
                    'Title Master Slide
                    If PPWin.Presentation.HasTitleMaster Then
                        tmpSlide = PPWin.Presentation.TitleMaster
                        If SlideNo = -21 Then PPWin.ViewType = 8   'PPViewTitleMaster 
                    End If
                ElseIf SlideNo <= -101 Then
                    'Custom Master Slide
                    SlideNo = -(SlideNo + 100)
                    ' The value is decoded as -(SlideNo + 100), so -103 becomes 3, the third
                    ' custom layout. A number above the layout count gives Nothing.
                    If SlideNo >= 1 AndAlso SlideNo <= PPWin.Presentation.SlideMaster.CustomLayouts.Count Then
                        tmpSlide = PPWin.Presentation.SlideMaster.CustomLayouts(SlideNo)
                    End If
                End If

                MySlide = tmpSlide

            End If

        Catch ex As Exception
            MsgBox("GetSlideFromPresentation : " & ex.Message, MsgBoxStyle.Exclamation)
        End Try

        Return MySlide
    End Function

    '-------------------------------------------------------------------------------------------------------------------------------------------

    ''Επιστρέφει το αντικείμενο του shape από το συγκεκριμένο slide της παρουσίασης ενός ανοικτού παραθύρου 
    ''της εφαρμογής του powerpoint
    Public Function GetShapeFromSlide(ByVal pApp As Object, ByVal PresentationName As String, _
                    ByVal SlideNo As Integer, ByVal ShapeNo As Integer) As Object

        Dim MyShape As Object = Nothing

        Try

            Dim MySlide As Object = GetSlideFromPresentation(pApp, PresentationName, SlideNo)

            ' Shape numbers are 1-based in collection order. Out-of-range numbers give Nothing.
            If MySlide IsNot Nothing AndAlso (ShapeNo >= 1 And ShapeNo <= MySlide.Shapes.Count) Then
                MyShape = MySlide.Shapes(ShapeNo)
            End If

        Catch ex As Exception
            MsgBox("GetShapeFromSlide : " & ex.Message, MsgBoxStyle.Exclamation)
        End Try

        Return MyShape
    End Function

    '-------------------------------------------------------------------------------------------------------------------------------------------

    ''Επιστρέφει το αντικείμενο του shape από το συγκεκριμένο slide της παρουσίασης ενός ανοικτού παραθύρου 
    ''της εφαρμογής του powerpoint
    Public Function GetShapeFromSlide(ByVal pApp As Object, ByVal PresentationName As String, _
                    ByVal SlideNo As Integer, ByVal ShapeName As String) As Object

        Dim MyShape As Object = Nothing

        Try

            Dim MySlide As Object = GetSlideFromPresentation(pApp, PresentationName, SlideNo)

            If MySlide IsNot Nothing Then
                Try
                    ' Shapes(name) needs the exact shape name. For wildcard names use
                    ' GetShapeWithNameLikeFromSlide.
                    MyShape = MySlide.Shapes(ShapeName)
                Catch COMex As System.Runtime.InteropServices.COMException
                    ' The code treats this COM error code as "shape not found" and returns Nothing
                    ' without a message. Any other COM error shows a message and also returns
                    ' Nothing.
                    If COMex.ErrorCode = -2147188160 Then
                        'Το Shape δεν βρέθηκε
                        MyShape = Nothing
                    Else
                        MsgBox("GetShapeFromSlide (2) : " & COMex.Message, MsgBoxStyle.Exclamation)
                    End If
                End Try
            End If

        Catch ex As Exception
            MsgBox("GetShapeFromSlide : " & ex.Message, MsgBoxStyle.Exclamation)
        End Try

        Return MyShape
    End Function

    '-------------------------------------------------------------------------------------------------------------------------------------------

    ''Αποτελεί το ίδιο με τη μέθοδο GetShapeFromSlide (προσαρμογή στην ένταξη του OfficeTools στο WindowsTools) : Επιστρέφει το αντικείμενο του shape από το 
    ''συγκεκριμένο slide της παρουσίασης ενός ανοικτού παραθύρου της εφαρμογής του powerpoint - Δέχεται το όνομα του shape σαν string (και γίνεται χρήση 
    ''του like για σύγκριση. Π.Χ. "*Αιτούντος*"). Αν θέλουμε για παράδειγμα το 2ο shape που αντιστοιχεί στο όνομα (όπως και στη μέθοδο GetShapeFromSlide μέσα 
    ''στο smartart) περνάμε σαν όνομα : "*Αριστερής*,2". Προαιρετικά δέχεται και λίστα από shapes (χωρισμένα με το '|' χαρακτήρα), π.χ. 
    ''"Πρόσθετες πληροφορίες|2nd Level2,3|*Αιτούντος*,2"
    ''Η παράμετρος AllShapesNamesChecked θα περιέχει όλα τα ονόματα των shapes που έχει το slide (χωρισμένα με '|').
    ''Αν το shape ΔΕΝ βρεθεί η διαδικασία θα επιστρέψει Nothing
    Public Function GetShapeWithNameLikeFromSlide(ByVal pApp As Object, ByVal PresentationName As String, _
                    ByVal SlideNo As Integer, ByVal ShapeNameLike As String, _
                    Optional ByRef AllShapesNamesChecked As String = "") As Object

        Dim MyShape As Object = Nothing
        ' This is cleared on every call, so a caller never sees names from an earlier slide.
        AllShapesNamesChecked = ""

        Try

            Dim MySlide As Object = GetSlideFromPresentation(pApp, PresentationName, SlideNo)

            If MySlide IsNot Nothing Then

                ' Alternatives separated by '|' are tried left to right. The first one that yields
                ' a shape wins, and the rest are not searched.
                Dim ShapesList() As String = GetItemsFromString(ShapeNameLike, "|", """")

                For ctr As Integer = 0 To ShapesList.Count - 1

                    ShapeNameLike = ShapesList(ctr)

                    ' An alternative can carry an occurrence number after a comma. "2nd Level2,3"
                    ' means the third shape whose name matches "2nd Level2". Without a comma the
                    ' first match is taken, and parts after the second are ignored.
                    Dim tmp() As String = GetItemsFromString(ShapeNameLike, ",", """") : Dim ShNo As Integer = 0

                    If tmp.Count = 1 Then
                        'Όταν δε ζητείται συγκεκριμένος αριθμός ως προς το βρεθέν index (ψάχνουμε για το πρώτο shape με
                        'το ζητούμενο όνομα στο συγκεκριμένο slide της παρουσίασης). Εξ ορισμού είναι 1
                        ShNo = 1
                    Else
                        ' A non-numeric occurrence makes CInt throw. The outer handler then shows
                        ' a message and Nothing is returned.
                        ShapeNameLike = tmp(0) : ShNo = CInt(tmp(1))
                    End If

                    Dim IndexFound As Integer = 0
                    For Each tmpShape As Object In MySlide.Shapes
                        ' Names are collected only while the first alternative is searched, so no
                        ' name is listed twice. If that alternative matches, the list stops at the
                        ' matching shape.
                        If ctr = 0 Then AllShapesNamesChecked &= tmpShape.Name & "|"
                        If tmpShape.Name Like ShapeNameLike Then
                            IndexFound += 1
                            ' Matches are counted in Shapes collection order. An occurrence of
                            ' zero or less never matches, so that alternative finds nothing.
                            If IndexFound = ShNo Then
                                MyShape = tmpShape : Exit For
                            End If
                        End If
                    Next

                    If MyShape IsNot Nothing Then Exit For

                Next

            End If

        Catch ex As Exception
            MsgBox("GetShapeWithNameLikeFromSlide : " & ex.Message, MsgBoxStyle.Exclamation)
        End Try

        Return MyShape
    End Function

    '-------------------------------------------------------------------------------------------------------------------------------------------

    ''Επιστρέφει το αντικείμενο του shape από το συγκεκριμένο slide της παρουσίασης ενός ανοικτού παραθύρου 
    ''της εφαρμογής του powerpoint με βάση ένα κείμενο που περιέχει (Γίνεται αναζήτηση με CheckStrings όπου 
    ''το κείμενο του shape πρέπει να ικανοποιεί το συγκεκριμένο test/string που αναζητάμε με δυνατότητα 
    ''και των δύο τελεστών And ή Or (όπως Π.Χ. : "&{abc}|(*xyz*&def)") με διαχωριστικό τελεστή το "|" και "&" αντίστοιχα
    Public Function GetShapeFromSlideWithText(ByVal pApp As Object, ByVal PresentationName As String, _
                    ByVal SlideNo As Integer, ByVal ShapeTextLikeToFind As String, _
                    ByVal MatchCase As Boolean) As Object

        Dim MyShape As Object = Nothing

        Try

            Dim MySlide As Object = GetSlideFromPresentation(pApp, PresentationName, SlideNo)

            If MySlide IsNot Nothing Then
                Try
                    For Each tmpShape As Object In MySlide.Shapes
                        ' Shapes without a text frame are skipped. The first shape in collection
                        ' order whose text passes CheckStrings is returned.
                        If tmpShape.HasTextFrame AndAlso CheckStrings(tmpShape.TextFrame.TextRange.Text, _
                           ShapeTextLikeToFind, MatchCase, False, False, True, "|", "&") Then
                            MyShape = tmpShape : Exit For
                        End If
                    Next
                Catch COMex As System.Runtime.InteropServices.COMException
                    If COMex.ErrorCode = -2147188160 Then
                        'Το Shape δεν βρέθηκε
                        MyShape = Nothing
                    Else
                        MsgBox("GetShapeFromSlideWithText (2) : " & COMex.Message, MsgBoxStyle.Exclamation)
                    End If
                End Try
            End If

        Catch ex As Exception
            MsgBox("GetShapeFromSlideWithText : " & ex.Message, MsgBoxStyle.Exclamation)
        End Try

        Return MyShape
    End Function

    '-------------------------------------------------------------------------------------------------------------------------------------------

    ''Μας βοηθάει όταν πρέπει να εξετάσουμε σελίδα-σελίδα (αποτελεί απλώς βοηθητική-έλεγχου μέθοδο)
    Public Sub ShowAllShapesAndText(ByVal pApp As Object, ByVal PresentationName As String, _
                                    ByVal SlideNo As Integer)

        Dim MySlide As Object = GetSlideFromPresentation(pApp, PresentationName, SlideNo)

        If MySlide IsNot Nothing Then
            ' This shows one modal message per shape, so it blocks the caller until each one is
            ' closed. It is meant for inspecting a slide by hand.
            For i As Object = 1 To MySlide.Shapes.Count
                If MySlide.Shapes(i).HasTextFrame Then
                    MsgBox(MySlide.Shapes(i).Name & " > " & _
                           MySlide.Shapes(i).TextFrame.TextRange.Text, _
                           MsgBoxStyle.Information)
                Else
                    MsgBox(MySlide.Shapes(i).Name, MsgBoxStyle.Information)
                End If
            Next
        End If

    End Sub


    '-------------------------------------------------------------------------------------------------------------------------------------------

    Public Function IsShapeGroup(ByVal myShape As Object) As Boolean

        Dim tmpBoolean As Boolean = False
        Try
            ' For a shape that is not a group, reading GroupItems throws
            ' UnauthorizedAccessException, which is taken as False with no message. Other errors
            ' show a message and also return False.
            If CInt(myShape.GroupItems.Count) > 0 Then
                tmpBoolean = True
            End If
        Catch ex As UnauthorizedAccessException
            'Το shape δεν είναι group. Προκαλείται όταν κάνουμε αναφορά 
            'στο myShape.GroupItems.Count
        Catch ex As Exception
            MsgBox("IsShapeGroup : " & ex.Message, MsgBoxStyle.Exclamation)
        End Try

        Return tmpBoolean
    End Function

    '-------------------------------------------------------------------------------------------------------------------------------------------


    '-------------------------------------------------------------------------------------------------------------------------------------------
    'Ροή εργασιών για έλεγχο μορφοποίησης
    '-------------------------------------------------------------------------------------------------------------------------------------------


    ''(1) Ελέγχει μόνο τον τύπο του γεμίσματος. -100 : χωρίς έλεγχο τύπου (αρκεί να υπάρχει γέμισμα), 0 : χωρίς γέμισμα,
    ''-200 : εμφανίζει τον τύπο του γεμίσματος
    Public Function CheckFormatFillType(ByVal FillObject As Object, Optional ByVal FillTypeToCheck As Integer = -100) As Boolean
        Dim tmpRes As Boolean = False

        Try

            'Αν θέλουμε να δούμε ποιος είναι ο τύπος του γεμίσματος (για να γίνει κατόπιν η σύγκριση με το ζητούμενο type).
            'Περισσότερους τύπους για mso fill type θα βρείτε στο αρχείο ToolsDocumentation.docx
            If FillTypeToCheck = -200 Then
                ' Display mode still runs the comparison below, with -200 as the expected type.
                If FillObject.Visible Then
                    MsgBox("Τύπος γεμίσματος : " & FillObject.Type)
                Else
                    MsgBox("Τύπος γεμίσματος : 0 (χωρίς γέμισμα)")
                End If
            End If

            ' Visibility decides first. 0 expects no visible fill, and any other value expects a
            ' visible fill. -100 then accepts any fill type.
            If (FillObject.Visible AndAlso FillTypeToCheck <> 0) Then
                If FillTypeToCheck = -100 OrElse FillObject.Type = FillTypeToCheck Then
                    tmpRes = True
                End If
            ElseIf (Not FillObject.Visible AndAlso FillTypeToCheck = 0) Then
                tmpRes = True
            End If

        Catch ex As Exception
            MsgBox("CheckFormatFillType : " & ex.Message, MsgBoxStyle.Exclamation)
        End Try

        Return tmpRes
    End Function


    '-------------------------------------------------------------------------------------------------------------------------------------------


    ''(2) Μόνο αν ο τύπος του γεμίσματος είναι solid (1 = msoFillSolid)
    ''(2.1) Ελέγχει το χρώμα του solid γεμίσματος (περνάμε το Fill και χρώμα = -1 χωρίς έλεγχο χρώματος, -2 για εμφάνιση του χρώματος)
    Public Function CheckFormatFillSolidColor(ByVal FillObject As Object, Optional ByVal FillColor As Integer = -1) As Boolean

        Dim tmpRes As Boolean = False

        Try

            ' Fills that are not solid return False even when FillColor is -1, which means no
            ' colour check.
            If FillObject.Type = 1 Then
                If FillColor = -2 Then
                    MsgBox("Χρώμα γεμίσματος : " & FillObject.ForeColor.RGB)
                End If
                If FillColor = -1 OrElse FillObject.ForeColor.RGB = FillColor Then tmpRes = True
            End If

        Catch ex As Exception
            MsgBox("CheckFormatFillSolidColor : " & ex.Message, MsgBoxStyle.Exclamation)
        End Try

        Return tmpRes
    End Function


    '-------------------------------------------------------------------------------------------------------------------------------------------


    ''(3) Μόνο για τύπο γεμίσματος gradient (3 = msoFillGradient)
    ''GradientStyle : -100 χωρίς έλεγχο, -200 εμφάνιση του στυλ διαβάθμισης, αλλιώς το ζητούμενο στυλ
    ''GradientStopsCount : "-1" χωρίς έλεγχο, "-2" εμφάνιση του πλήθους των διακοπών, αλλιώς το ζητούμενο πλήθος (ή εύρος)
    ''GradientStopsColorsToCheck : "-1" χωρίς έλεγχο, "-2" εμφάνιση των χρωμάτων ανά διακοπή, αλλιώς τα RGB των διακοπών χωρισμένα με ,
    Public Function CheckFormatFillGradient(ByVal FillObject As Object, Optional ByVal GradientStyle As Integer = -100, Optional ByVal GradientStopsCount As String = "-1", _
                                            Optional ByVal GradientStopsColorsToCheck As String = "-1") As Boolean
        Dim tmpRes As Boolean = False

        Try

            ' Fills that are not gradient return False whatever the other parameters are.
            If FillObject.Type = 3 Then

                '------------------------------------------------------------------------------------------------------
                If GradientStyle = -200 Then
                    MsgBox("Στυλ διαβάθμισης : " & FillObject.GradientStyle)
                End If
                ' A GradientStyle of -2 on the fill returns False before the stop count or colours
                ' are shown or checked.
                If FillObject.GradientStyle <> -2 Then
                    '------------------------------------------------------------------------------------------------------
                    If GradientStopsCount = "-2" Then
                        MsgBox("Πλήθος διακοπών διαβάθμισης : " & FillObject.GradientStops.Count)
                    End If

                    ' This holds one RGB value per stop, as text, in stop order, so it can be
                    ' compared with the comma-separated expected list.
                    Dim GradStopsCols(FillObject.GradientStops.Count - 1) As String

                    'Ενημέρωση για τα χρώματα της διαβάθμισης ανά διακοπή - Προαιρετικό
                    Dim GradStopsStr As String = ""
                    For i As Integer = 1 To FillObject.GradientStops.Count
                        GradStopsCols(i - 1) = FillObject.GradientStops(i).Color.RGB
                        GradStopsStr &= FillObject.GradientStops(i).Color.RGB & ChrW(13) & ChrW(10)
                    Next

                    ''-------------------------------------------------------------------------------------------------------
                    If GradientStopsColorsToCheck = "-2" Then
                        MsgBox("Χρώματα σε κάθε διακοπή : " & ChrW(13) & ChrW(10) & GradStopsStr, MsgBoxStyle.Information)
                    End If

                    ''Τα RGB των διακοπών που ζητούνται (χωρισμένα με ,)
                    Dim items() As String = GetItemsFromString(GradientStopsColorsToCheck, ",", """")

                    ' Style, stop count and stop colours must all pass. -100 and "-1" skip their
                    ' check.
                    If GradientStyle = -100 OrElse FillObject.GradientStyle = GradientStyle Then
                        Dim tmpRes0 As Boolean
                        If GradientStopsCount <> "-1" Then
                            ' The count is given as text so it can hold a range for
                            ' isNumberInArea, as well as a single number.
                            tmpRes0 = isNumberInArea(FillObject.GradientStops.Count, GradientStopsCount)
                        Else
                            tmpRes0 = True
                        End If

                        If tmpRes0 Then
                            If GradientStopsColorsToCheck = "-1" OrElse CheckArrays(GradStopsCols, items, False, True, False) Then tmpRes = True
                        End If
                    End If
                End If
            End If

        Catch ex As Exception
            MsgBox("CheckFormatFillGradient : " & ex.Message, MsgBoxStyle.Exclamation)
        End Try

        Return tmpRes
    End Function


    '-------------------------------------------------------------------------------------------------------------------------------------------


    ''(4) Ελέγχει το Outline.ForeColor με την ίδια λογική όπως και το (2.1), το Outline.Weight και το Outline.DashStyle.
    ''Μεταβιβάζονται οι τιμές ως ακολούθως : CheckFormatOutlineSettings(MyShape.Line, LineColor:=-1, LineWeight:=<πάχος γραμμής>, LineDashStyle:=-2)
    ''όπου η τιμή -1 (ή "-1") σημαίνει χωρίς έλεγχο και η τιμή -2 (ή "-2") εμφανίζει την τιμή που αναζητάμε
    Public Function CheckFormatOutlineSettings(ByVal LineObject As Object, Optional ByVal LineColor As Integer = -1, Optional ByVal LineWeight As String = "-1", _
                                               Optional ByVal LineDashStyle As Integer = -1) As Boolean


        Dim tmpRes As Boolean = False

        Try

            ' All requested displays happen before any check, so every value is shown even if an
            ' earlier check fails.
            If LineColor = -2 Then
                MsgBox("Χρώμα γραμμής : " & LineObject.ForeColor.RGB)
            End If
            If LineWeight = "-2" Then
                ' Rounding applies only to the displayed weight. The check below uses the
                ' unrounded Weight.
                MsgBox("Πάχος γραμμής : " & Math.Round(LineObject.Weight, 2))
            End If
            If LineDashStyle = -2 Then
                MsgBox("Είδος παύλας : " & LineObject.DashStyle)
            End If

            ' Colour, weight and dash style must all pass. -1 or "-1" skips a check.
            If LineColor = -1 OrElse LineObject.ForeColor.RGB = LineColor Then
                If LineWeight = "-1" OrElse isNumberInArea(LineObject.Weight, LineWeight) Then
                    If LineDashStyle = -1 OrElse LineObject.DashStyle = LineDashStyle Then
                        tmpRes = True
                    End If
                End If
            End If


        Catch ex As Exception
            MsgBox("CheckFormatOutlineSettings : " & ex.Message, MsgBoxStyle.Exclamation)
        End Try

        Return tmpRes
    End Function


    '-------------------------------------------------------------------------------------------------------------------------------------------


    ''(5) ΓΕΝΙΚΟΣ ΕΛΕΓΧΟΣ ΓΡΑΜΜΑΤΟΣΕΙΡΑΣ. Εδώ πάμε στον έλεγχο 
    ''Font.Fill.ForeColor (Χρώμα γραμματοσειράς) με βάση το (2.1), το Font.Size, το Font.Name, τα υπόλοιπα Font.Bold, Font.Italic λαμβάνονται ως ακολούθως
    ''Αν η παράμετρος = -1 τότε δε γίνεται έλεγχος. Αν η παράμετρος = 0 τότε ελέγχει το False . Αν η παράμετρος = 1 τότε ελέγχει το True
    ''ενώ για το FontUnderline αν η παραμέτρος είναι -1 τότε δε γίνεται έλεγχος. Αν είναι συγκεκριμένο
    ''το περνάμε οπως είναι (πάνε στη http://msdn.microsoft.com/en-us/library/office/ff746773(v=office.15).aspx για σταθερές). Αν η παράμετρος
    ''είναι η -200 εμφανίζει το είδος της υπογράμμισης
    ''ΤΕΛΟΣ : Ελέγχει το Font.Shadow.Visible. Για να γίνει έλεγχος του αν έχει ενεργοποιηθεί περνάμε την παράμετρο για το shadow = 1
    Public Function CheckFontCommonSettings(ByVal FontObject As Object, Optional ByVal FontBold As Integer = -1, Optional ByVal FontItalics As Integer = -1, _
                Optional ByVal FontUnderline As Integer = -1, Optional ByVal FontColor As Integer = -1, Optional ByVal FontSize As String = "-1", _
                Optional ByVal FontName As String = "-1", Optional ByVal FontShadow As Integer = -1) As Boolean

        Dim tmpRes As Boolean = False

        Try

            If FontColor = -2 Then
                MsgBox("Χρώμα γραμματοσειράς : " & FontObject.Fill.ForeColor.RGB)
            End If
            If FontSize = "-2" Then
                MsgBox("Μέγεθος γραμματοσειράς : " & FontObject.Size)
            End If
            If FontName = "-2" Then
                MsgBox("Όνομα γραμματοσειράς : " & FontObject.Name)
            End If
            If FontUnderline = "-200" Then
                MsgBox("Είδος υπογράμμισης : " & FontObject.UnderlineStyle)
            End If

            ' Colour, size, name, bold, italic, underline and shadow must all pass in turn. -1 or
            ' "-1" skips a check.
            If FontColor = -1 OrElse FontObject.Fill.ForeColor.RGB = FontColor Then
                If FontSize = "-1" OrElse isNumberInArea(FontObject.Size, FontSize) Then
                    If FontName = "-1" OrElse FontObject.Name = FontName Then
                        ' 0 expects False. CBool turns any nonzero value into True, so 1 and any
                        ' other nonzero value expect True.
                        If FontBold = "-1" OrElse FontObject.Bold = CBool(FontBold) Then
                            If FontItalics = "-1" OrElse FontObject.Italic = CBool(FontItalics) Then
                                If FontUnderline = "-1" OrElse FontObject.UnderlineStyle = FontUnderline Then
                                    If FontShadow = "-1" OrElse FontObject.Shadow.Visible = CBool(FontShadow) Then
                                        tmpRes = True
                                    End If
                                End If
                            End If
                        End If
                    End If
                End If
            End If


        Catch ex As Exception
            MsgBox("CheckFontCommonSettings : " & ex.Message, MsgBoxStyle.Exclamation)
        End Try

        Return tmpRes
    End Function

    '-------------------------------------------------------------------------------------------------------------------------------------------

    ''Επιστρέφει τον node ενός smartart με βάση το συγκεκριμένο tree (για παράδειγμα "1,2,2")
    Public Function GetNodeFromTree(ByVal mySmartArt As Object, ByVal NodesTreeStr As String) As Object

        Dim tmpNode As Object = Nothing

        Try

            ' The path is made of 1-based node indexes, starting from the top-level nodes. "1,2,2"
            ' is the first top-level node, then its second child, then that child's second child.
            Dim items() As String = GetItemsFromString(NodesTreeStr, ",", """") '1,2,2

            If items.Count >= 1 AndAlso _
               (items(0) >= 1 And items(0) <= mySmartArt.Nodes.Count) Then

                Dim rootNode As Object = mySmartArt.Nodes(CInt(items(0))), allDepths As Boolean = True

                For ctr As Integer = 1 To items.Count - 1
                    ' If any step is out of range, Nothing is returned rather than the node
                    ' reached so far. A non-numeric step throws, shows a message and returns
                    ' Nothing.
                    If Not (items(ctr) >= 1 And items(ctr) <= rootNode.Nodes.Count) Then
                        allDepths = False : Exit For
                    Else
                        rootNode = rootNode.Nodes(CInt(items(ctr)))
                    End If
                Next

                If allDepths Then tmpNode = rootNode

            End If

        Catch ex As Exception
            MsgBox("GetNodeFromTree : " & ex.Message, MsgBoxStyle.Exclamation)
        End Try

        Return tmpNode
    End Function


End Module
