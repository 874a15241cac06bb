<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class UsersGlobalManagerForm
    Inherits frmTools.BaseResizerForm

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.GMUser_Params = New System.Windows.Forms.Button()
        Me.SingleUserEditCreate = New selleZo.SingleGlobalManagerUserEditCreateRec()
        Me.UsersList = New selleZo.UsersListSelector()
        Me.GMUser_CM_Params = New System.Windows.Forms.Button()
        Me.GMUser_SM_Params = New System.Windows.Forms.Button()
        Me.GMUser_CentersAdmin = New System.Windows.Forms.Button()
        Me.ClientStrategyButton = New System.Windows.Forms.Button()
        Me.CenterParamsButton = New System.Windows.Forms.Button()
        Me.CenterBeacon = New System.Windows.Forms.Button()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.SetOrderSystemButton = New System.Windows.Forms.Button()
        Me.GroupBox1.SuspendLayout()
        Me.SuspendLayout()
        '
        'GMUser_Params
        '
        Me.GMUser_Params.Location = New System.Drawing.Point(1098, 45)
        Me.GMUser_Params.Name = "GMUser_Params"
        Me.GMUser_Params.Size = New System.Drawing.Size(134, 59)
        Me.GMUser_Params.TabIndex = 2
        Me.GMUser_Params.Text = "Global Manager Παράμετροι"
        Me.GMUser_Params.UseVisualStyleBackColor = True
        '
        'SingleUserEditCreate
        '
        Me.SingleUserEditCreate.BackColor = System.Drawing.Color.Transparent
        Me.SingleUserEditCreate.Font = New System.Drawing.Font("Calibri", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(161, Byte))
        Me.SingleUserEditCreate.InitRec = Nothing
        Me.SingleUserEditCreate.IsDirty = False
        Me.SingleUserEditCreate.Location = New System.Drawing.Point(534, 12)
        Me.SingleUserEditCreate.Name = "SingleUserEditCreate"
        Me.SingleUserEditCreate.Size = New System.Drawing.Size(479, 588)
        Me.SingleUserEditCreate.TabIndex = 1
        '
        'UsersList
        '
        Me.UsersList.BackColor = System.Drawing.Color.Transparent
        Me.UsersList.DataDisplayMember = Nothing
        Me.UsersList.DataValueMember = Nothing
        Me.UsersList.DefaultClientsID = Nothing
        Me.UsersList.DeleteButtonVisible = True
        Me.UsersList.Font = New System.Drawing.Font("Calibri", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(161, Byte))
        Me.UsersList.Location = New System.Drawing.Point(12, 12)
        Me.UsersList.Name = "UsersList"
        Me.UsersList.NewButtonVisible = True
        Me.UsersList.Size = New System.Drawing.Size(486, 514)
        Me.UsersList.TabIndex = 0
        '
        'GMUser_CM_Params
        '
        Me.GMUser_CM_Params.Location = New System.Drawing.Point(1098, 123)
        Me.GMUser_CM_Params.Name = "GMUser_CM_Params"
        Me.GMUser_CM_Params.Size = New System.Drawing.Size(134, 59)
        Me.GMUser_CM_Params.TabIndex = 3
        Me.GMUser_CM_Params.Text = "Codes Manager Παράμετροι"
        Me.GMUser_CM_Params.UseVisualStyleBackColor = True
        '
        'GMUser_SM_Params
        '
        Me.GMUser_SM_Params.Location = New System.Drawing.Point(1098, 209)
        Me.GMUser_SM_Params.Name = "GMUser_SM_Params"
        Me.GMUser_SM_Params.Size = New System.Drawing.Size(134, 59)
        Me.GMUser_SM_Params.TabIndex = 4
        Me.GMUser_SM_Params.Text = "Student Manager Παράμετροι"
        Me.GMUser_SM_Params.UseVisualStyleBackColor = True
        '
        'GMUser_CentersAdmin
        '
        Me.GMUser_CentersAdmin.Location = New System.Drawing.Point(1098, 297)
        Me.GMUser_CentersAdmin.Name = "GMUser_CentersAdmin"
        Me.GMUser_CentersAdmin.Size = New System.Drawing.Size(134, 59)
        Me.GMUser_CentersAdmin.TabIndex = 5
        Me.GMUser_CentersAdmin.Text = "Centers Admin"
        Me.GMUser_CentersAdmin.UseVisualStyleBackColor = True
        '
        'ClientStrategyButton
        '
        Me.ClientStrategyButton.Location = New System.Drawing.Point(6, 54)
        Me.ClientStrategyButton.Name = "ClientStrategyButton"
        Me.ClientStrategyButton.Size = New System.Drawing.Size(134, 59)
        Me.ClientStrategyButton.TabIndex = 6
        Me.ClientStrategyButton.Text = "Πιστωτική πολιτική κέντρου"
        Me.ClientStrategyButton.UseVisualStyleBackColor = True
        '
        'CenterParamsButton
        '
        Me.CenterParamsButton.Location = New System.Drawing.Point(6, 135)
        Me.CenterParamsButton.Name = "CenterParamsButton"
        Me.CenterParamsButton.Size = New System.Drawing.Size(134, 59)
        Me.CenterParamsButton.TabIndex = 7
        Me.CenterParamsButton.Text = "Παράμετροι κέντρου"
        Me.CenterParamsButton.UseVisualStyleBackColor = True
        '
        'CenterBeacon
        '
        Me.CenterBeacon.Location = New System.Drawing.Point(6, 218)
        Me.CenterBeacon.Name = "CenterBeacon"
        Me.CenterBeacon.Size = New System.Drawing.Size(134, 59)
        Me.CenterBeacon.TabIndex = 8
        Me.CenterBeacon.Text = "Φάρος κέντρου"
        Me.CenterBeacon.UseVisualStyleBackColor = True
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.ClientStrategyButton)
        Me.GroupBox1.Controls.Add(Me.CenterBeacon)
        Me.GroupBox1.Controls.Add(Me.CenterParamsButton)
        Me.GroupBox1.Location = New System.Drawing.Point(1088, 415)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(154, 294)
        Me.GroupBox1.TabIndex = 9
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Αφορούν το κέντρο όχι τον χρήστη"
        '
        'SetOrderSystemButton
        '
        Me.SetOrderSystemButton.Location = New System.Drawing.Point(849, 633)
        Me.SetOrderSystemButton.Name = "SetOrderSystemButton"
        Me.SetOrderSystemButton.Size = New System.Drawing.Size(164, 59)
        Me.SetOrderSystemButton.TabIndex = 10
        Me.SetOrderSystemButton.Text = "Ρύθμιση συστήματος παραγγελιοληψίας"
        Me.SetOrderSystemButton.UseVisualStyleBackColor = True
        '
        'UsersGlobalManagerForm
        '
        Me.ClientSize = New System.Drawing.Size(1360, 742)
        Me.Controls.Add(Me.SetOrderSystemButton)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.GMUser_CentersAdmin)
        Me.Controls.Add(Me.GMUser_SM_Params)
        Me.Controls.Add(Me.GMUser_CM_Params)
        Me.Controls.Add(Me.GMUser_Params)
        Me.Controls.Add(Me.SingleUserEditCreate)
        Me.Controls.Add(Me.UsersList)
        Me.Name = "UsersGlobalManagerForm"
        Me.Text = "Διαχείριση χρηστών εφαρμογών"
        Me.GroupBox1.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents UsersList As selleZo.UsersListSelector
    Friend WithEvents SingleUserEditCreate As selleZo.SingleGlobalManagerUserEditCreateRec
    Friend WithEvents GMUser_Params As System.Windows.Forms.Button
    Friend WithEvents GMUser_CM_Params As System.Windows.Forms.Button
    Friend WithEvents GMUser_SM_Params As System.Windows.Forms.Button
    Friend WithEvents GMUser_CentersAdmin As System.Windows.Forms.Button
    Friend WithEvents ClientStrategyButton As System.Windows.Forms.Button
    Friend WithEvents CenterParamsButton As System.Windows.Forms.Button
    Friend WithEvents CenterBeacon As System.Windows.Forms.Button
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents SetOrderSystemButton As System.Windows.Forms.Button
End Class
