<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class Form1
    Inherits System.Windows.Forms.Form

    'Form 重写 Dispose，以清理组件列表。
    <System.Diagnostics.DebuggerNonUserCode()>
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Windows 窗体设计器所必需的
    Private components As System.ComponentModel.IContainer

    '注意: 以下过程是 Windows 窗体设计器所必需的
    '可以使用 Windows 窗体设计器修改它。  
    '不要使用代码编辑器修改它。
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.TabControl1 = New System.Windows.Forms.TabControl()
        Me.TabPage1 = New System.Windows.Forms.TabPage()
        Me.Description = New System.Windows.Forms.TextBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.SendNow = New System.Windows.Forms.Button()
        Me.CurrentFile = New System.Windows.Forms.Label()
        Me.FileBrowse = New System.Windows.Forms.Button()
        Me.TabPage2 = New System.Windows.Forms.TabPage()
        Me.CurrentFileReceiving = New System.Windows.Forms.Label()
        Me.RefreshInfo = New System.Windows.Forms.Button()
        Me.ReceiveFile = New System.Windows.Forms.Button()
        Me.Opener = New System.Windows.Forms.OpenFileDialog()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.ReceiverName = New System.Windows.Forms.TextBox()
        Me.StatusStrip1 = New System.Windows.Forms.StatusStrip()
        Me.ProgressStatus = New System.Windows.Forms.ToolStripProgressBar()
        Me.StatusText = New System.Windows.Forms.ToolStripStatusLabel()
        Me.FileSender = New System.ComponentModel.BackgroundWorker()
        Me.Saver = New System.Windows.Forms.SaveFileDialog()
        Me.FileReceiver = New System.ComponentModel.BackgroundWorker()
        Me.UpdateChecker = New System.ComponentModel.BackgroundWorker()
        Me.TabControl1.SuspendLayout()
        Me.TabPage1.SuspendLayout()
        Me.TabPage2.SuspendLayout()
        Me.StatusStrip1.SuspendLayout()
        Me.SuspendLayout()
        '
        'TabControl1
        '
        Me.TabControl1.Controls.Add(Me.TabPage1)
        Me.TabControl1.Controls.Add(Me.TabPage2)
        Me.TabControl1.Location = New System.Drawing.Point(26, 58)
        Me.TabControl1.Name = "TabControl1"
        Me.TabControl1.SelectedIndex = 0
        Me.TabControl1.Size = New System.Drawing.Size(408, 184)
        Me.TabControl1.TabIndex = 0
        '
        'TabPage1
        '
        Me.TabPage1.Controls.Add(Me.Description)
        Me.TabPage1.Controls.Add(Me.Label2)
        Me.TabPage1.Controls.Add(Me.SendNow)
        Me.TabPage1.Controls.Add(Me.CurrentFile)
        Me.TabPage1.Controls.Add(Me.FileBrowse)
        Me.TabPage1.Location = New System.Drawing.Point(4, 25)
        Me.TabPage1.Name = "TabPage1"
        Me.TabPage1.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage1.Size = New System.Drawing.Size(400, 155)
        Me.TabPage1.TabIndex = 0
        Me.TabPage1.Text = "发送文件"
        Me.TabPage1.UseVisualStyleBackColor = True
        '
        'Description
        '
        Me.Description.Location = New System.Drawing.Point(114, 65)
        Me.Description.Name = "Description"
        Me.Description.Size = New System.Drawing.Size(270, 25)
        Me.Description.TabIndex = 6
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(25, 65)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(82, 15)
        Me.Label2.TabIndex = 5
        Me.Label2.Text = "添加描述："
        '
        'SendNow
        '
        Me.SendNow.Enabled = False
        Me.SendNow.Location = New System.Drawing.Point(147, 106)
        Me.SendNow.Name = "SendNow"
        Me.SendNow.Size = New System.Drawing.Size(103, 28)
        Me.SendNow.TabIndex = 4
        Me.SendNow.Text = "发送"
        Me.SendNow.UseVisualStyleBackColor = True
        '
        'CurrentFile
        '
        Me.CurrentFile.Location = New System.Drawing.Point(25, 31)
        Me.CurrentFile.Name = "CurrentFile"
        Me.CurrentFile.Size = New System.Drawing.Size(203, 23)
        Me.CurrentFile.TabIndex = 3
        Me.CurrentFile.Text = "未选择文件"
        '
        'FileBrowse
        '
        Me.FileBrowse.Location = New System.Drawing.Point(280, 31)
        Me.FileBrowse.Name = "FileBrowse"
        Me.FileBrowse.Size = New System.Drawing.Size(104, 28)
        Me.FileBrowse.TabIndex = 2
        Me.FileBrowse.Text = "浏览..."
        Me.FileBrowse.UseVisualStyleBackColor = True
        '
        'TabPage2
        '
        Me.TabPage2.Controls.Add(Me.CurrentFileReceiving)
        Me.TabPage2.Controls.Add(Me.RefreshInfo)
        Me.TabPage2.Controls.Add(Me.ReceiveFile)
        Me.TabPage2.Location = New System.Drawing.Point(4, 25)
        Me.TabPage2.Name = "TabPage2"
        Me.TabPage2.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage2.Size = New System.Drawing.Size(400, 155)
        Me.TabPage2.TabIndex = 1
        Me.TabPage2.Text = "接收文件"
        Me.TabPage2.UseVisualStyleBackColor = True
        '
        'CurrentFileReceiving
        '
        Me.CurrentFileReceiving.Location = New System.Drawing.Point(27, 33)
        Me.CurrentFileReceiving.Name = "CurrentFileReceiving"
        Me.CurrentFileReceiving.Size = New System.Drawing.Size(216, 23)
        Me.CurrentFileReceiving.TabIndex = 2
        Me.CurrentFileReceiving.Text = "[请刷新]"
        '
        'RefreshInfo
        '
        Me.RefreshInfo.Location = New System.Drawing.Point(265, 25)
        Me.RefreshInfo.Name = "RefreshInfo"
        Me.RefreshInfo.Size = New System.Drawing.Size(93, 31)
        Me.RefreshInfo.TabIndex = 1
        Me.RefreshInfo.Text = "刷新"
        Me.RefreshInfo.UseVisualStyleBackColor = True
        '
        'ReceiveFile
        '
        Me.ReceiveFile.Enabled = False
        Me.ReceiveFile.Location = New System.Drawing.Point(150, 77)
        Me.ReceiveFile.Name = "ReceiveFile"
        Me.ReceiveFile.Size = New System.Drawing.Size(93, 32)
        Me.ReceiveFile.TabIndex = 0
        Me.ReceiveFile.Text = "接收文件"
        Me.ReceiveFile.UseVisualStyleBackColor = True
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(23, 17)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(97, 15)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "接收机名称："
        '
        'ReceiverName
        '
        Me.ReceiverName.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.Suggest
        Me.ReceiverName.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.RecentlyUsedList
        Me.ReceiverName.Location = New System.Drawing.Point(126, 12)
        Me.ReceiverName.Name = "ReceiverName"
        Me.ReceiverName.Size = New System.Drawing.Size(234, 25)
        Me.ReceiverName.TabIndex = 1
        '
        'StatusStrip1
        '
        Me.StatusStrip1.ImageScalingSize = New System.Drawing.Size(20, 20)
        Me.StatusStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ProgressStatus, Me.StatusText})
        Me.StatusStrip1.Location = New System.Drawing.Point(0, 263)
        Me.StatusStrip1.Name = "StatusStrip1"
        Me.StatusStrip1.Size = New System.Drawing.Size(459, 25)
        Me.StatusStrip1.TabIndex = 2
        Me.StatusStrip1.Text = "StatusStrip1"
        '
        'ProgressStatus
        '
        Me.ProgressStatus.Name = "ProgressStatus"
        Me.ProgressStatus.Size = New System.Drawing.Size(100, 19)
        '
        'StatusText
        '
        Me.StatusText.Name = "StatusText"
        Me.StatusText.Size = New System.Drawing.Size(39, 20)
        Me.StatusText.Text = "就绪"
        '
        'FileSender
        '
        Me.FileSender.WorkerReportsProgress = True
        '
        'FileReceiver
        '
        Me.FileReceiver.WorkerReportsProgress = True
        '
        'Form1
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(8.0!, 15.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(459, 288)
        Me.Controls.Add(Me.StatusStrip1)
        Me.Controls.Add(Me.TabControl1)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.ReceiverName)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "Form1"
        Me.Text = "文件传输助手"
        Me.TabControl1.ResumeLayout(False)
        Me.TabPage1.ResumeLayout(False)
        Me.TabPage1.PerformLayout()
        Me.TabPage2.ResumeLayout(False)
        Me.StatusStrip1.ResumeLayout(False)
        Me.StatusStrip1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents TabControl1 As TabControl
    Friend WithEvents TabPage1 As TabPage
    Friend WithEvents ReceiverName As TextBox
    Friend WithEvents Label1 As Label
    Friend WithEvents TabPage2 As TabPage
    Friend WithEvents Opener As OpenFileDialog
    Friend WithEvents CurrentFile As Label
    Friend WithEvents FileBrowse As Button
    Friend WithEvents SendNow As Button
    Friend WithEvents ReceiveFile As Button
    Friend WithEvents RefreshInfo As Button
    Friend WithEvents CurrentFileReceiving As Label
    Friend WithEvents Description As TextBox
    Friend WithEvents Label2 As Label
    Friend WithEvents StatusStrip1 As StatusStrip
    Friend WithEvents ProgressStatus As ToolStripProgressBar
    Friend WithEvents StatusText As ToolStripStatusLabel
    Friend WithEvents FileSender As System.ComponentModel.BackgroundWorker
    Friend WithEvents Saver As SaveFileDialog
    Friend WithEvents FileReceiver As System.ComponentModel.BackgroundWorker
    Friend WithEvents UpdateChecker As System.ComponentModel.BackgroundWorker
End Class
