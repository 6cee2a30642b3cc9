<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Form1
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
        Me.cmdChonFiles = New System.Windows.Forms.Button
        Me.Label2 = New System.Windows.Forms.Label
        Me.lstFiles = New System.Windows.Forms.ListBox
        Me.cmdTaoFile = New System.Windows.Forms.Button
        Me.Label1 = New System.Windows.Forms.Label
        Me.txtURL = New System.Windows.Forms.TextBox
        Me.txtFolder = New System.Windows.Forms.TextBox
        Me.SuspendLayout()
        '
        'cmdChonFiles
        '
        Me.cmdChonFiles.Location = New System.Drawing.Point(96, 38)
        Me.cmdChonFiles.Name = "cmdChonFiles"
        Me.cmdChonFiles.Size = New System.Drawing.Size(88, 22)
        Me.cmdChonFiles.TabIndex = 0
        Me.cmdChonFiles.Text = "Chọn Source"
        Me.cmdChonFiles.UseVisualStyleBackColor = True
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(12, 43)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(69, 13)
        Me.Label2.TabIndex = 3
        Me.Label2.Text = "Chọn Source"
        '
        'lstFiles
        '
        Me.lstFiles.FormattingEnabled = True
        Me.lstFiles.Location = New System.Drawing.Point(96, 67)
        Me.lstFiles.Name = "lstFiles"
        Me.lstFiles.Size = New System.Drawing.Size(633, 342)
        Me.lstFiles.TabIndex = 6
        '
        'cmdTaoFile
        '
        Me.cmdTaoFile.Location = New System.Drawing.Point(96, 413)
        Me.cmdTaoFile.Name = "cmdTaoFile"
        Me.cmdTaoFile.Size = New System.Drawing.Size(633, 23)
        Me.cmdTaoFile.TabIndex = 7
        Me.cmdTaoFile.Text = "Create XML"
        Me.cmdTaoFile.UseVisualStyleBackColor = True
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(12, 15)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(63, 13)
        Me.Label1.TabIndex = 4
        Me.Label1.Text = "Link update"
        '
        'txtURL
        '
        Me.txtURL.Location = New System.Drawing.Point(96, 12)
        Me.txtURL.Name = "txtURL"
        Me.txtURL.Size = New System.Drawing.Size(633, 20)
        Me.txtURL.TabIndex = 5
        '
        'txtFolder
        '
        Me.txtFolder.Location = New System.Drawing.Point(185, 39)
        Me.txtFolder.Name = "txtFolder"
        Me.txtFolder.ReadOnly = True
        Me.txtFolder.Size = New System.Drawing.Size(544, 20)
        Me.txtFolder.TabIndex = 8
        '
        'Form1
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(741, 441)
        Me.Controls.Add(Me.txtFolder)
        Me.Controls.Add(Me.cmdTaoFile)
        Me.Controls.Add(Me.lstFiles)
        Me.Controls.Add(Me.txtURL)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.cmdChonFiles)
        Me.Name = "Form1"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "TẠO FILE XML UPDATE"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents cmdChonFiles As System.Windows.Forms.Button
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents lstFiles As System.Windows.Forms.ListBox
    Friend WithEvents cmdTaoFile As System.Windows.Forms.Button
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents txtURL As System.Windows.Forms.TextBox
    Friend WithEvents txtFolder As System.Windows.Forms.TextBox

End Class
