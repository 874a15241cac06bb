<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class RecordingForm
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(RecordingForm))
        Me.StartStopRecording = New System.Windows.Forms.Button()
        Me.RecordingStarted = New System.Windows.Forms.Label()
        Me.LastRecord = New System.Windows.Forms.Label()
        Me.MinutesPerRecord = New System.Windows.Forms.NumericUpDown()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.PictureBox1 = New System.Windows.Forms.PictureBox()
        Me.AppVersion = New System.Windows.Forms.Label()
        Me.ErrorList = New System.Windows.Forms.ListBox()
        CType(Me.MinutesPerRecord, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'StartStopRecording
        '
        Me.StartStopRecording.Location = New System.Drawing.Point(640, 246)
        Me.StartStopRecording.Name = "StartStopRecording"
        Me.StartStopRecording.Size = New System.Drawing.Size(186, 37)
        Me.StartStopRecording.TabIndex = 0
        Me.StartStopRecording.Text = "Έναρξη καταγραφής"
        Me.StartStopRecording.UseVisualStyleBackColor = True
        '
        'RecordingStarted
        '
        Me.RecordingStarted.AutoSize = True
        Me.RecordingStarted.Location = New System.Drawing.Point(263, 141)
        Me.RecordingStarted.Name = "RecordingStarted"
        Me.RecordingStarted.Size = New System.Drawing.Size(186, 23)
        Me.RecordingStarted.TabIndex = 1
        Me.RecordingStarted.Text = "Η καταγραφή ξεκίνησε"
        '
        'LastRecord
        '
        Me.LastRecord.AutoSize = True
        Me.LastRecord.Location = New System.Drawing.Point(263, 187)
        Me.LastRecord.Name = "LastRecord"
        Me.LastRecord.Size = New System.Drawing.Size(240, 23)
        Me.LastRecord.TabIndex = 2
        Me.LastRecord.Text = "Η τελευταία καταγραφή έγινε"
        '
        'MinutesPerRecord
        '
        Me.MinutesPerRecord.Location = New System.Drawing.Point(509, 252)
        Me.MinutesPerRecord.Name = "MinutesPerRecord"
        Me.MinutesPerRecord.Size = New System.Drawing.Size(45, 31)
        Me.MinutesPerRecord.TabIndex = 3
        Me.MinutesPerRecord.Value = New Decimal(New Integer() {15, 0, 0, 0})
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(368, 254)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(135, 23)
        Me.Label1.TabIndex = 4
        Me.Label1.Text = "Καταγραφή ανά"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(560, 254)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(57, 23)
        Me.Label2.TabIndex = 5
        Me.Label2.Text = "λεπτά"
        '
        'PictureBox1
        '
        Me.PictureBox1.Image = My.Resources.Resources.server
        Me.PictureBox1.Location = New System.Drawing.Point(13, 11)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(238, 272)
        Me.PictureBox1.TabIndex = 6
        Me.PictureBox1.TabStop = False
        '
        'AppVersion
        '
        Me.AppVersion.AutoSize = True
        Me.AppVersion.Location = New System.Drawing.Point(263, 11)
        Me.AppVersion.Name = "AppVersion"
        Me.AppVersion.Size = New System.Drawing.Size(80, 23)
        Me.AppVersion.TabIndex = 7
        Me.AppVersion.Text = "Έκδοση : "
        '
        'ErrorList
        '
        Me.ErrorList.FormattingEnabled = True
        Me.ErrorList.ItemHeight = 23
        Me.ErrorList.Location = New System.Drawing.Point(13, 313)
        Me.ErrorList.Name = "ErrorList"
        Me.ErrorList.Size = New System.Drawing.Size(813, 211)
        Me.ErrorList.TabIndex = 8
        '
        'RecordingForm
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(10.0!, 23.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(835, 548)
        Me.Controls.Add(Me.ErrorList)
        Me.Controls.Add(Me.AppVersion)
        Me.Controls.Add(Me.PictureBox1)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.MinutesPerRecord)
        Me.Controls.Add(Me.LastRecord)
        Me.Controls.Add(Me.RecordingStarted)
        Me.Controls.Add(Me.StartStopRecording)
        Me.Font = New System.Drawing.Font("Calibri", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(161, Byte))
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Margin = New System.Windows.Forms.Padding(5)
        Me.Name = "RecordingForm"
        Me.Text = "Καταγραφή του φόρτου των servers"
        CType(Me.MinutesPerRecord, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents StartStopRecording As System.Windows.Forms.Button
    Friend WithEvents RecordingStarted As System.Windows.Forms.Label
    Friend WithEvents LastRecord As System.Windows.Forms.Label
    Friend WithEvents MinutesPerRecord As System.Windows.Forms.NumericUpDown
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
    Friend WithEvents AppVersion As System.Windows.Forms.Label
    Friend WithEvents ErrorList As System.Windows.Forms.ListBox
End Class
