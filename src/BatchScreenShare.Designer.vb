Namespace OPL_Manager
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class BatchScreenShare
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(BatchScreenShare))
        Me.Button1 = New System.Windows.Forms.Button()
        Me.ProgressBar1 = New System.Windows.Forms.ProgressBar()
        Me.ListBox1 = New System.Windows.Forms.ListBox()
        Me.L_Status_Found = New System.Windows.Forms.Label()
        Me.L_Status_Shared = New System.Windows.Forms.Label()
        Me.L_Status_Exists = New System.Windows.Forms.Label()
        Me.L_Status_Fileof = New System.Windows.Forms.Label()
        Me.L_Status_Progress = New System.Windows.Forms.Label()
        Me.SuspendLayout()
        '
        'Button1
        '
        Me.Button1.Location = New System.Drawing.Point(210, 41)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(83, 33)
        Me.Button1.TabIndex = 0
        Me.Button1.Text = "Start Sharing"
        Me.Button1.UseVisualStyleBackColor = True
        '
        'ProgressBar1
        '
        Me.ProgressBar1.Location = New System.Drawing.Point(12, 12)
        Me.ProgressBar1.Name = "ProgressBar1"
        Me.ProgressBar1.Size = New System.Drawing.Size(496, 23)
        Me.ProgressBar1.TabIndex = 1
        '
        'ListBox1
        '
        Me.ListBox1.FormattingEnabled = True
        Me.ListBox1.Location = New System.Drawing.Point(13, 119)
        Me.ListBox1.Name = "ListBox1"
        Me.ListBox1.Size = New System.Drawing.Size(496, 173)
        Me.ListBox1.TabIndex = 2
        '
        'L_Status_Found
        '
        Me.L_Status_Found.AutoSize = True
        Me.L_Status_Found.Location = New System.Drawing.Point(12, 38)
        Me.L_Status_Found.Name = "L_Status_Found"
        Me.L_Status_Found.Size = New System.Drawing.Size(110, 13)
        Me.L_Status_Found.TabIndex = 3
        Me.L_Status_Found.Text = "ScreenShots found: 0"
        '
        'L_Status_Shared
        '
        Me.L_Status_Shared.AutoSize = True
        Me.L_Status_Shared.Location = New System.Drawing.Point(12, 83)
        Me.L_Status_Shared.Name = "L_Status_Shared"
        Me.L_Status_Shared.Size = New System.Drawing.Size(53, 13)
        Me.L_Status_Shared.TabIndex = 4
        Me.L_Status_Shared.Text = "Shared: 0"
        '
        'L_Status_Exists
        '
        Me.L_Status_Exists.AutoSize = True
        Me.L_Status_Exists.Location = New System.Drawing.Point(12, 61)
        Me.L_Status_Exists.Name = "L_Status_Exists"
        Me.L_Status_Exists.Size = New System.Drawing.Size(84, 13)
        Me.L_Status_Exists.TabIndex = 5
        Me.L_Status_Exists.Text = "Already Exists: 0"
        '
        'L_Status_Fileof
        '
        Me.L_Status_Fileof.AutoSize = True
        Me.L_Status_Fileof.Location = New System.Drawing.Point(422, 61)
        Me.L_Status_Fileof.Name = "L_Status_Fileof"
        Me.L_Status_Fileof.Size = New System.Drawing.Size(53, 13)
        Me.L_Status_Fileof.TabIndex = 6
        Me.L_Status_Fileof.Text = "File 0 of 0"
        '
        'L_Status_Progress
        '
        Me.L_Status_Progress.AutoSize = True
        Me.L_Status_Progress.Location = New System.Drawing.Point(422, 38)
        Me.L_Status_Progress.Name = "L_Status_Progress"
        Me.L_Status_Progress.Size = New System.Drawing.Size(68, 13)
        Me.L_Status_Progress.TabIndex = 7
        Me.L_Status_Progress.Text = "Progress: 0%"
        '
        'BatchScreenShare
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(521, 300)
        Me.Controls.Add(Me.L_Status_Progress)
        Me.Controls.Add(Me.L_Status_Fileof)
        Me.Controls.Add(Me.L_Status_Exists)
        Me.Controls.Add(Me.L_Status_Shared)
        Me.Controls.Add(Me.L_Status_Found)
        Me.Controls.Add(Me.ListBox1)
        Me.Controls.Add(Me.ProgressBar1)
        Me.Controls.Add(Me.Button1)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "BatchScreenShare"
        Me.Text = "BatchScreenShare"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents ProgressBar1 As System.Windows.Forms.ProgressBar
    Friend WithEvents ListBox1 As System.Windows.Forms.ListBox
    Friend WithEvents L_Status_Found As System.Windows.Forms.Label
    Friend WithEvents L_Status_Shared As System.Windows.Forms.Label
    Friend WithEvents L_Status_Exists As System.Windows.Forms.Label
    Friend WithEvents L_Status_Fileof As System.Windows.Forms.Label
    Friend WithEvents L_Status_Progress As System.Windows.Forms.Label
End Class
End Namespace
