' Supports marking one item. The constructor loads a single row by ID from a table the caller
' names. When exactly one row comes back, it takes MaxMarks from that row to label and bound the
' MarksGiven box, and sets DataTableLoaded. Subclasses read PartMembersDT only after checking
' DataTableLoaded. Submitting writes the mark, the notes as RTF and review state 2 to the
' tblPartMembersStats row that PartMembersStatsID names, and sets CorrectionSubmitted when that
' succeeds.
Imports frmTools
Imports sTools
Imports MySql.Data.MySqlClient
Imports FileDownload

Public Class c_CorrectionsBaseForm


    Protected Friend myResizer As FormResizer
    ''' <summary>
    ''' Guards the Resize handler, which can fire before any resizer exists; it is set only once
    ''' myResizer has been created.
    ''' </summary>
    Protected Friend ResizerInit As Boolean = False

    Protected Friend PartMembersTableName As String
    Protected Friend ID As Integer
    Protected Friend PartMembersDT As DataTable
    ''' <summary>
    ''' True only when the load query succeeded and returned exactly one row; otherwise
    ''' PartMembersDT may be empty or unset, and subclasses must not index Rows(0).
    ''' </summary>
    Protected Friend DataTableLoaded As Boolean
    Protected Friend lDB As accServer
    Protected Friend MaxMarks As Integer
    Protected Friend UserFD As FtpFileDownloader
    Protected Friend StoreFolder As String
    Protected Friend PartMembersStatsID As Integer

    ''' <summary>
    ''' Stays False until an update returns 1, so callers can tell whether the mark was stored.
    ''' </summary>
    Public CorrectionSubmitted As Boolean

    Private SqlStr As String

    Public mySQLServerHost As String
    Public mySQLUsers As String
    Public mySQLUsersPasswords As String

    Public Sub New()

        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.

    End Sub
    Public Sub New(ByVal PartMembersTableName As String, ByVal ID As Integer, ByVal lDB As accServer, ByVal UserFD As FtpFileDownloader, ByVal StoreFolder As String, ByVal PartMembersStatsID As Integer,
                   ByVal LoadControls As Boolean,
                   ByVal mySQLServerHost As String, mySQLUsers As String, mySQLUsersPasswords As String)

        ' This call is required by the designer.
        InitializeComponent()

        ' Subclasses pass False and build their own resizer after their own InitializeComponent.
        If LoadControls Then
            myResizer = New FormResizer(Me, 50, True)
            ResizerInit = True
        End If

        Me.mySQLServerHost = mySQLServerHost
        Me.mySQLUsers = mySQLUsers
        Me.mySQLUsersPasswords = mySQLUsersPasswords

        Me.PartMembersTableName = PartMembersTableName
        Me.ID = ID
        Me.lDB = lDB
        Me.UserFD = UserFD
        Me.PartMembersStatsID = PartMembersStatsID
        Me.StoreFolder = StoreFolder
        CorrectionSubmitted = False

        ' Reads every column of the one record for this item; MaxMarks is taken below, and
        ' subclasses read further columns such as Question.
        SqlStr = "SELECT * FROM " & Me.PartMembersTableName & " WHERE ID = " & Me.ID

        DataTableLoaded = False

        If lDB.GetLocalDataTable(SqlStr, PartMembersDT) Then

            ' Zero or several matching rows leave DataTableLoaded False and the mark box at its
            ' designer limits.
            If PartMembersDT.Rows.Count = 1 Then

                MaxMarks = PartMembersDT.Rows(0)("MaxMarks")
                Me.MaxMarks_Label.Text = "Max Marks : " & MaxMarks

                Me.MarksGiven.Minimum = 0
                ' Bounds the box so a mark runs from 0 to MaxMarks in whole steps.
                Me.MarksGiven.Maximum = MaxMarks
                Me.MarksGiven.Increment = 1

                DataTableLoaded = True

            End If

        End If

    End Sub

    Private Sub c_CorrectionsBaseForm_Resize(sender As Object, e As EventArgs) Handles Me.Resize

        If ResizerInit Then
            myResizer.ResizeCurrentForm()
        End If

    End Sub

    Private Sub SubmitButton_Click(sender As Object, e As EventArgs) Handles SubmitButton.Click

        ' Mono's NumericUpDown may not have taken a typed mark into Value yet: the typed text is
        ' taken here, within the box's limits, as Value would take it.
        Dim TypedMarks As Decimal
        ' For limits 0 to 10, the typed text "12" becomes 10 and "-3" becomes 0; text that does
        ' not parse leaves Value unchanged.
        If Decimal.TryParse(Me.MarksGiven.Text, TypedMarks) Then Me.MarksGiven.Value = Math.Min(Math.Max(TypedMarks, Me.MarksGiven.Minimum), Me.MarksGiven.Maximum)

        ' Disabling the button and the window's control box stops a second submit or closing the
        ' form mid-update; ControlBox is restored after every outcome.
        SubmitButton.Enabled = False
        ControlBox = False

        Try

            SubmitButton.Text = "sending ..."

            ' Each submit opens its own connection from the host and account given to the
            ' constructor, rather than going through lDB.
            Dim TmpDB As mySQLServer = New mySQLServer(mySQLServerHost, mySQLUsers, mySQLUsersPasswords, "00105105400100104<5<:04Z4<51049", mySQLServer.mySQLServers.MySQL_Local, False)

            Dim Succ As Integer
            Dim ErrRef As String = ""

            SqlStr = "UPDATE tblPartMembersStats SET `MarksGained` = @MarksGained, TeachersNotes = @TeachersNotes, ReviewState=2 WHERE ID = @PartMembersStatsID"
            Succ = TmpDB.ExecuteSqlCommand(SqlStr,
                                           TmpDB.GetParamArrayList("@MarksGained", Me.MarksGiven.Value,
                                                                   "@TeachersNotes", Me.TeachersNotesText.Rtf,
                                                                   "@PartMembersStatsID", Me.PartMembersStatsID), ErrRef, False, Nothing, Nothing, -1)

            ' Only a result of 1 counts as success; any other value shows ErrRef and re-enables
            ' the button so the teacher can try again.
            If Succ = 1 Then
                Me.SubmitButton.Text = "Corrections sent"
                ' Locks the mark and notes so the values on screen match what was stored.
                Me.MarksGiven.Enabled = False
                Me.TeachersNotesText.Enabled = False
                CorrectionSubmitted = True
            Else
                MsgBox("Error while trying to submit your corrections. Try again. (Error reference : " & ErrRef, MsgBoxStyle.Exclamation)
                Me.SubmitButton.Enabled = True
                Me.SubmitButton.Text = "Submit Corrections"
            End If

        Catch ex As Exception
            MsgBox("SubmitButton_Click (error) : " & ex.Message, MsgBoxStyle.Exclamation)
            SubmitButton.Enabled = True
            SubmitButton.Text = "Submit Corrections"
        End Try

        ControlBox = True

    End Sub

End Class
