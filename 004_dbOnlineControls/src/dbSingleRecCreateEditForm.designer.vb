<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class dbSingleRecCreateEditForm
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
        Me.sRec = New dbOnlineControls.dbSingleRec()
        Me.ConnectedTables = New System.Windows.Forms.Panel()
        Me.SuspendLayout()
        '
        'sRec
        '
        Me.sRec.dbConnection = CType(0, sTools.mySQLServer.mySQLServers)
        Me.sRec.dbCustomConnection = Nothing
        Me.sRec.dbDatabaseName = Nothing
        Me.sRec.dbRecID = 0
        Me.sRec.dbRecordExists = False
        Me.sRec.dbTableName = Nothing
        Me.sRec.Font = New System.Drawing.Font("Calibri", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(161, Byte))
        Me.sRec.Location = New System.Drawing.Point(26, 13)
        Me.sRec.Margin = New System.Windows.Forms.Padding(4)
        Me.sRec.Name = "sRec"
        Me.sRec.Size = New System.Drawing.Size(553, 836)
        Me.sRec.TabIndex = 3
        '
        'ConnectedTables
        '
        Me.ConnectedTables.AutoScroll = True
        Me.ConnectedTables.Location = New System.Drawing.Point(586, 13)
        Me.ConnectedTables.Name = "ConnectedTables"
        Me.ConnectedTables.Size = New System.Drawing.Size(821, 836)
        Me.ConnectedTables.TabIndex = 4
        '
        'dbSingleRecCreateEditForm
        '
        Me.BackgroundImage = My.Resources.Resources.blank_background_1400x900
        Me.ClientSize = New System.Drawing.Size(1360, 742)
        Me.Controls.Add(Me.ConnectedTables)
        Me.Controls.Add(Me.sRec)
        Me.Name = "dbSingleRecCreateEditForm"
        Me.ResumeLayout(False)

    End Sub

    Protected Friend WithEvents sRec As dbOnlineControls.dbSingleRec
    Friend WithEvents ConnectedTables As Panel
End Class
