<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Form1
    Inherits System.Windows.Forms.Form

    'Form 重写 Dispose，以清理组件列表。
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

    'Windows 窗体设计器所必需的
    Private components As System.ComponentModel.IContainer

    '注意: 以下过程是 Windows 窗体设计器所必需的
    '可以使用 Windows 窗体设计器修改它。
    '不要使用代码编辑器修改它。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.ComboBox1 = New System.Windows.Forms.ComboBox()
        Me.SerialPort1 = New System.IO.Ports.SerialPort(Me.components)
        Me.btnRefresh = New System.Windows.Forms.Button()
        Me.btnOpenClose = New System.Windows.Forms.Button()
        Me.Timer1 = New System.Windows.Forms.Timer(Me.components)
        Me.Timer2 = New System.Windows.Forms.Timer(Me.components)
        Me.btnExit = New System.Windows.Forms.Button()
        Me.DataGridView1 = New System.Windows.Forms.DataGridView()
        Me.colSN = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colDate = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colTime = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colMode = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colValue1 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colValue2 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colValue3 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colValue4 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colValue = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.btnSyncDT = New System.Windows.Forms.Button()
        Me.btnClear = New System.Windows.Forms.Button()
        Me.PictureBox2 = New System.Windows.Forms.PictureBox()
        Me.lblList1 = New System.Windows.Forms.Label()
        Me.lblList2 = New System.Windows.Forms.Label()
        Me.lblList3 = New System.Windows.Forms.Label()
        Me.lblList4 = New System.Windows.Forms.Label()
        Me.lblList5 = New System.Windows.Forms.Label()
        Me.lblList6 = New System.Windows.Forms.Label()
        Me.lblList7 = New System.Windows.Forms.Label()
        Me.lblList8 = New System.Windows.Forms.Label()
        Me.lblList9 = New System.Windows.Forms.Label()
        Me.lblList10 = New System.Windows.Forms.Label()
        Me.lblList11 = New System.Windows.Forms.Label()
        Me.lblList12 = New System.Windows.Forms.Label()
        Me.lblList13 = New System.Windows.Forms.Label()
        Me.lblList14 = New System.Windows.Forms.Label()
        Me.lblList15 = New System.Windows.Forms.Label()
        Me.lblList16 = New System.Windows.Forms.Label()
        Me.SaveFileDialog1 = New System.Windows.Forms.SaveFileDialog()
        Me.lblList17 = New System.Windows.Forms.Label()
        Me.lblList18 = New System.Windows.Forms.Label()
        Me.lblList19 = New System.Windows.Forms.Label()
        Me.lblList20 = New System.Windows.Forms.Label()
        Me.btnDownload = New System.Windows.Forms.Button()
        Me.btnExport = New System.Windows.Forms.Button()
        CType(Me.DataGridView1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox2, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'ComboBox1
        '
        Me.ComboBox1.Font = New System.Drawing.Font("Arial", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ComboBox1.FormattingEnabled = True
        Me.ComboBox1.Location = New System.Drawing.Point(750, 480)
        Me.ComboBox1.Margin = New System.Windows.Forms.Padding(2)
        Me.ComboBox1.Name = "ComboBox1"
        Me.ComboBox1.Size = New System.Drawing.Size(100, 26)
        Me.ComboBox1.TabIndex = 0
        '
        'SerialPort1
        '
        Me.SerialPort1.BaudRate = 115200
        '
        'btnRefresh
        '
        Me.btnRefresh.Font = New System.Drawing.Font("Arial", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnRefresh.Location = New System.Drawing.Point(751, 520)
        Me.btnRefresh.Margin = New System.Windows.Forms.Padding(2)
        Me.btnRefresh.Name = "btnRefresh"
        Me.btnRefresh.Size = New System.Drawing.Size(100, 26)
        Me.btnRefresh.TabIndex = 1
        Me.btnRefresh.Text = "Refresh"
        Me.btnRefresh.UseVisualStyleBackColor = True
        '
        'btnOpenClose
        '
        Me.btnOpenClose.Enabled = False
        Me.btnOpenClose.Font = New System.Drawing.Font("Arial", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnOpenClose.Location = New System.Drawing.Point(877, 479)
        Me.btnOpenClose.Margin = New System.Windows.Forms.Padding(2)
        Me.btnOpenClose.Name = "btnOpenClose"
        Me.btnOpenClose.Size = New System.Drawing.Size(100, 26)
        Me.btnOpenClose.TabIndex = 2
        Me.btnOpenClose.Text = "Open"
        Me.btnOpenClose.UseVisualStyleBackColor = True
        '
        'Timer1
        '
        Me.Timer1.Interval = 1000
        '
        'Timer2
        '
        Me.Timer2.Interval = 5
        '
        'btnExit
        '
        Me.btnExit.Font = New System.Drawing.Font("Arial", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnExit.Location = New System.Drawing.Point(877, 600)
        Me.btnExit.Margin = New System.Windows.Forms.Padding(2)
        Me.btnExit.Name = "btnExit"
        Me.btnExit.Size = New System.Drawing.Size(100, 26)
        Me.btnExit.TabIndex = 3
        Me.btnExit.Text = "Exit"
        Me.btnExit.UseVisualStyleBackColor = True
        '
        'DataGridView1
        '
        Me.DataGridView1.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DataGridView1.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.colSN, Me.colDate, Me.colTime, Me.colMode, Me.colValue1, Me.colValue2, Me.colValue3, Me.colValue4, Me.colValue})
        Me.DataGridView1.Location = New System.Drawing.Point(10, 10)
        Me.DataGridView1.Margin = New System.Windows.Forms.Padding(2)
        Me.DataGridView1.Name = "DataGridView1"
        Me.DataGridView1.RowTemplate.Height = 23
        Me.DataGridView1.Size = New System.Drawing.Size(720, 660)
        Me.DataGridView1.TabIndex = 7
        '
        'colSN
        '
        Me.colSN.HeaderText = "SN"
        Me.colSN.Name = "colSN"
        Me.colSN.Width = 40
        '
        'colDate
        '
        Me.colDate.HeaderText = "Date"
        Me.colDate.Name = "colDate"
        Me.colDate.Width = 70
        '
        'colTime
        '
        Me.colTime.HeaderText = "Time"
        Me.colTime.Name = "colTime"
        Me.colTime.Width = 60
        '
        'colMode
        '
        Me.colMode.FillWeight = 40.0!
        Me.colMode.HeaderText = "Mode"
        Me.colMode.Name = "colMode"
        Me.colMode.Width = 40
        '
        'colValue1
        '
        Me.colValue1.HeaderText = "Value1"
        Me.colValue1.Name = "colValue1"
        '
        'colValue2
        '
        Me.colValue2.HeaderText = "Value2"
        Me.colValue2.Name = "colValue2"
        '
        'colValue3
        '
        Me.colValue3.HeaderText = "Value3"
        Me.colValue3.Name = "colValue3"
        '
        'colValue4
        '
        Me.colValue4.HeaderText = "Value4"
        Me.colValue4.Name = "colValue4"
        '
        'colValue
        '
        Me.colValue.HeaderText = "Value5"
        Me.colValue.Name = "colValue"
        '
        'btnSyncDT
        '
        Me.btnSyncDT.Enabled = False
        Me.btnSyncDT.Font = New System.Drawing.Font("Arial", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnSyncDT.Location = New System.Drawing.Point(877, 520)
        Me.btnSyncDT.Name = "btnSyncDT"
        Me.btnSyncDT.Size = New System.Drawing.Size(100, 26)
        Me.btnSyncDT.TabIndex = 10
        Me.btnSyncDT.Text = "SyncTime"
        Me.btnSyncDT.UseVisualStyleBackColor = True
        '
        'btnClear
        '
        Me.btnClear.Font = New System.Drawing.Font("Arial", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnClear.Location = New System.Drawing.Point(877, 560)
        Me.btnClear.Name = "btnClear"
        Me.btnClear.Size = New System.Drawing.Size(100, 26)
        Me.btnClear.TabIndex = 11
        Me.btnClear.Text = "Clear"
        Me.btnClear.UseVisualStyleBackColor = True
        '
        'PictureBox2
        '
        Me.PictureBox2.BackColor = System.Drawing.Color.White
        Me.PictureBox2.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.PictureBox2.Location = New System.Drawing.Point(751, 10)
        Me.PictureBox2.Name = "PictureBox2"
        Me.PictureBox2.Size = New System.Drawing.Size(226, 440)
        Me.PictureBox2.TabIndex = 12
        Me.PictureBox2.TabStop = False
        '
        'lblList1
        '
        Me.lblList1.AutoSize = True
        Me.lblList1.BackColor = System.Drawing.Color.White
        Me.lblList1.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblList1.Location = New System.Drawing.Point(765, 20)
        Me.lblList1.Name = "lblList1"
        Me.lblList1.Size = New System.Drawing.Size(45, 15)
        Me.lblList1.TabIndex = 13
        Me.lblList1.Text = "Label3"
        '
        'lblList2
        '
        Me.lblList2.AutoSize = True
        Me.lblList2.BackColor = System.Drawing.Color.White
        Me.lblList2.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblList2.Location = New System.Drawing.Point(765, 40)
        Me.lblList2.Name = "lblList2"
        Me.lblList2.Size = New System.Drawing.Size(45, 15)
        Me.lblList2.TabIndex = 14
        Me.lblList2.Text = "Label3"
        '
        'lblList3
        '
        Me.lblList3.AutoSize = True
        Me.lblList3.BackColor = System.Drawing.Color.White
        Me.lblList3.Font = New System.Drawing.Font("Arial", 9.0!)
        Me.lblList3.Location = New System.Drawing.Point(765, 60)
        Me.lblList3.Name = "lblList3"
        Me.lblList3.Size = New System.Drawing.Size(45, 15)
        Me.lblList3.TabIndex = 15
        Me.lblList3.Text = "Label3"
        '
        'lblList4
        '
        Me.lblList4.AutoSize = True
        Me.lblList4.BackColor = System.Drawing.Color.White
        Me.lblList4.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblList4.Location = New System.Drawing.Point(765, 100)
        Me.lblList4.Name = "lblList4"
        Me.lblList4.Size = New System.Drawing.Size(45, 15)
        Me.lblList4.TabIndex = 16
        Me.lblList4.Text = "Label3"
        '
        'lblList5
        '
        Me.lblList5.AutoSize = True
        Me.lblList5.BackColor = System.Drawing.Color.White
        Me.lblList5.Font = New System.Drawing.Font("Arial", 9.0!)
        Me.lblList5.Location = New System.Drawing.Point(765, 120)
        Me.lblList5.Name = "lblList5"
        Me.lblList5.Size = New System.Drawing.Size(45, 15)
        Me.lblList5.TabIndex = 17
        Me.lblList5.Text = "Label3"
        '
        'lblList6
        '
        Me.lblList6.AutoSize = True
        Me.lblList6.BackColor = System.Drawing.Color.White
        Me.lblList6.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblList6.Location = New System.Drawing.Point(765, 140)
        Me.lblList6.Name = "lblList6"
        Me.lblList6.Size = New System.Drawing.Size(45, 15)
        Me.lblList6.TabIndex = 18
        Me.lblList6.Text = "Label3"
        '
        'lblList7
        '
        Me.lblList7.AutoSize = True
        Me.lblList7.BackColor = System.Drawing.Color.White
        Me.lblList7.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblList7.Location = New System.Drawing.Point(765, 160)
        Me.lblList7.Name = "lblList7"
        Me.lblList7.Size = New System.Drawing.Size(45, 15)
        Me.lblList7.TabIndex = 19
        Me.lblList7.Text = "Label3"
        '
        'lblList8
        '
        Me.lblList8.AutoSize = True
        Me.lblList8.BackColor = System.Drawing.Color.White
        Me.lblList8.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblList8.Location = New System.Drawing.Point(765, 180)
        Me.lblList8.Name = "lblList8"
        Me.lblList8.Size = New System.Drawing.Size(45, 15)
        Me.lblList8.TabIndex = 20
        Me.lblList8.Text = "Label3"
        '
        'lblList9
        '
        Me.lblList9.AutoSize = True
        Me.lblList9.BackColor = System.Drawing.Color.White
        Me.lblList9.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblList9.Location = New System.Drawing.Point(765, 200)
        Me.lblList9.Name = "lblList9"
        Me.lblList9.Size = New System.Drawing.Size(45, 15)
        Me.lblList9.TabIndex = 21
        Me.lblList9.Text = "Label3"
        '
        'lblList10
        '
        Me.lblList10.AutoSize = True
        Me.lblList10.BackColor = System.Drawing.Color.White
        Me.lblList10.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblList10.Location = New System.Drawing.Point(765, 220)
        Me.lblList10.Name = "lblList10"
        Me.lblList10.Size = New System.Drawing.Size(45, 15)
        Me.lblList10.TabIndex = 22
        Me.lblList10.Text = "Label3"
        '
        'lblList11
        '
        Me.lblList11.AutoSize = True
        Me.lblList11.BackColor = System.Drawing.Color.White
        Me.lblList11.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblList11.Location = New System.Drawing.Point(765, 240)
        Me.lblList11.Name = "lblList11"
        Me.lblList11.Size = New System.Drawing.Size(45, 15)
        Me.lblList11.TabIndex = 23
        Me.lblList11.Text = "Label3"
        '
        'lblList12
        '
        Me.lblList12.AutoSize = True
        Me.lblList12.BackColor = System.Drawing.Color.White
        Me.lblList12.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblList12.Location = New System.Drawing.Point(765, 260)
        Me.lblList12.Name = "lblList12"
        Me.lblList12.Size = New System.Drawing.Size(45, 15)
        Me.lblList12.TabIndex = 24
        Me.lblList12.Text = "Label3"
        '
        'lblList13
        '
        Me.lblList13.AutoSize = True
        Me.lblList13.BackColor = System.Drawing.Color.White
        Me.lblList13.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblList13.Location = New System.Drawing.Point(765, 280)
        Me.lblList13.Name = "lblList13"
        Me.lblList13.Size = New System.Drawing.Size(45, 15)
        Me.lblList13.TabIndex = 25
        Me.lblList13.Text = "Label3"
        '
        'lblList14
        '
        Me.lblList14.AutoSize = True
        Me.lblList14.BackColor = System.Drawing.Color.White
        Me.lblList14.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblList14.Location = New System.Drawing.Point(765, 300)
        Me.lblList14.Name = "lblList14"
        Me.lblList14.Size = New System.Drawing.Size(45, 15)
        Me.lblList14.TabIndex = 26
        Me.lblList14.Text = "Label3"
        '
        'lblList15
        '
        Me.lblList15.AutoSize = True
        Me.lblList15.BackColor = System.Drawing.Color.White
        Me.lblList15.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblList15.Location = New System.Drawing.Point(765, 320)
        Me.lblList15.Name = "lblList15"
        Me.lblList15.Size = New System.Drawing.Size(45, 15)
        Me.lblList15.TabIndex = 27
        Me.lblList15.Text = "Label3"
        '
        'lblList16
        '
        Me.lblList16.AutoSize = True
        Me.lblList16.BackColor = System.Drawing.Color.White
        Me.lblList16.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblList16.Location = New System.Drawing.Point(765, 340)
        Me.lblList16.Name = "lblList16"
        Me.lblList16.Size = New System.Drawing.Size(45, 15)
        Me.lblList16.TabIndex = 28
        Me.lblList16.Text = "Label3"
        '
        'SaveFileDialog1
        '
        Me.SaveFileDialog1.DefaultExt = "xls"
        Me.SaveFileDialog1.Filter = "EXCEL Files(*.xls)|*.xls"
        '
        'lblList17
        '
        Me.lblList17.AutoSize = True
        Me.lblList17.BackColor = System.Drawing.Color.White
        Me.lblList17.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblList17.Location = New System.Drawing.Point(765, 360)
        Me.lblList17.Name = "lblList17"
        Me.lblList17.Size = New System.Drawing.Size(45, 15)
        Me.lblList17.TabIndex = 29
        Me.lblList17.Text = "Label3"
        '
        'lblList18
        '
        Me.lblList18.AutoSize = True
        Me.lblList18.BackColor = System.Drawing.Color.White
        Me.lblList18.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblList18.Location = New System.Drawing.Point(765, 380)
        Me.lblList18.Name = "lblList18"
        Me.lblList18.Size = New System.Drawing.Size(45, 15)
        Me.lblList18.TabIndex = 30
        Me.lblList18.Text = "Label3"
        '
        'lblList19
        '
        Me.lblList19.AutoSize = True
        Me.lblList19.BackColor = System.Drawing.Color.White
        Me.lblList19.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblList19.Location = New System.Drawing.Point(765, 400)
        Me.lblList19.Name = "lblList19"
        Me.lblList19.Size = New System.Drawing.Size(45, 15)
        Me.lblList19.TabIndex = 31
        Me.lblList19.Text = "Label3"
        '
        'lblList20
        '
        Me.lblList20.AutoSize = True
        Me.lblList20.BackColor = System.Drawing.Color.White
        Me.lblList20.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblList20.Location = New System.Drawing.Point(765, 420)
        Me.lblList20.Name = "lblList20"
        Me.lblList20.Size = New System.Drawing.Size(45, 15)
        Me.lblList20.TabIndex = 32
        Me.lblList20.Text = "Label3"
        '
        'btnDownload
        '
        Me.btnDownload.Font = New System.Drawing.Font("Arial", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnDownload.Location = New System.Drawing.Point(751, 560)
        Me.btnDownload.Name = "btnDownload"
        Me.btnDownload.Size = New System.Drawing.Size(100, 26)
        Me.btnDownload.TabIndex = 33
        Me.btnDownload.Text = "Download"
        Me.btnDownload.UseVisualStyleBackColor = True
        '
        'btnExport
        '
        Me.btnExport.Font = New System.Drawing.Font("Arial", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnExport.Location = New System.Drawing.Point(751, 600)
        Me.btnExport.Name = "btnExport"
        Me.btnExport.Size = New System.Drawing.Size(100, 26)
        Me.btnExport.TabIndex = 34
        Me.btnExport.Text = "Export"
        Me.btnExport.UseVisualStyleBackColor = True
        '
        'Form1
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.ClientSize = New System.Drawing.Size(989, 681)
        Me.Controls.Add(Me.btnExport)
        Me.Controls.Add(Me.btnDownload)
        Me.Controls.Add(Me.lblList20)
        Me.Controls.Add(Me.lblList19)
        Me.Controls.Add(Me.lblList18)
        Me.Controls.Add(Me.lblList17)
        Me.Controls.Add(Me.lblList16)
        Me.Controls.Add(Me.lblList15)
        Me.Controls.Add(Me.lblList14)
        Me.Controls.Add(Me.lblList13)
        Me.Controls.Add(Me.lblList12)
        Me.Controls.Add(Me.lblList11)
        Me.Controls.Add(Me.lblList10)
        Me.Controls.Add(Me.lblList9)
        Me.Controls.Add(Me.lblList8)
        Me.Controls.Add(Me.lblList7)
        Me.Controls.Add(Me.lblList6)
        Me.Controls.Add(Me.lblList5)
        Me.Controls.Add(Me.lblList4)
        Me.Controls.Add(Me.lblList3)
        Me.Controls.Add(Me.lblList2)
        Me.Controls.Add(Me.lblList1)
        Me.Controls.Add(Me.PictureBox2)
        Me.Controls.Add(Me.btnClear)
        Me.Controls.Add(Me.btnSyncDT)
        Me.Controls.Add(Me.DataGridView1)
        Me.Controls.Add(Me.btnExit)
        Me.Controls.Add(Me.btnOpenClose)
        Me.Controls.Add(Me.btnRefresh)
        Me.Controls.Add(Me.ComboBox1)
        Me.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Margin = New System.Windows.Forms.Padding(2, 3, 2, 3)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "Form1"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "PC-Link(V1.1)"
        CType(Me.DataGridView1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox2, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents ComboBox1 As System.Windows.Forms.ComboBox
    Friend WithEvents SerialPort1 As System.IO.Ports.SerialPort
    Friend WithEvents btnRefresh As System.Windows.Forms.Button
    Friend WithEvents btnOpenClose As System.Windows.Forms.Button
    Friend WithEvents Timer1 As System.Windows.Forms.Timer
    Friend WithEvents Timer2 As System.Windows.Forms.Timer
    Friend WithEvents btnExit As System.Windows.Forms.Button
    Friend WithEvents DataGridView1 As System.Windows.Forms.DataGridView
    Friend WithEvents btnSyncDT As System.Windows.Forms.Button
    Friend WithEvents btnClear As System.Windows.Forms.Button
    Friend WithEvents PictureBox2 As System.Windows.Forms.PictureBox
    Friend WithEvents lblList1 As System.Windows.Forms.Label
    Friend WithEvents lblList2 As System.Windows.Forms.Label
    Friend WithEvents lblList3 As System.Windows.Forms.Label
    Friend WithEvents lblList4 As System.Windows.Forms.Label
    Friend WithEvents lblList5 As System.Windows.Forms.Label
    Friend WithEvents lblList6 As System.Windows.Forms.Label
    Friend WithEvents lblList7 As System.Windows.Forms.Label
    Friend WithEvents lblList8 As System.Windows.Forms.Label
    Friend WithEvents lblList9 As System.Windows.Forms.Label
    Friend WithEvents lblList10 As System.Windows.Forms.Label
    Friend WithEvents lblList11 As System.Windows.Forms.Label
    Friend WithEvents lblList12 As System.Windows.Forms.Label
    Friend WithEvents lblList13 As System.Windows.Forms.Label
    Friend WithEvents lblList14 As System.Windows.Forms.Label
    Friend WithEvents lblList15 As System.Windows.Forms.Label
    Friend WithEvents lblList16 As System.Windows.Forms.Label
    Friend WithEvents SaveFileDialog1 As System.Windows.Forms.SaveFileDialog
    Friend WithEvents colSN As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents colDate As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents colTime As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents colMode As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents colValue1 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents colValue2 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents colValue3 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents colValue4 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents colValue As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents lblList17 As System.Windows.Forms.Label
    Friend WithEvents lblList18 As System.Windows.Forms.Label
    Friend WithEvents lblList19 As System.Windows.Forms.Label
    Friend WithEvents lblList20 As System.Windows.Forms.Label
    Friend WithEvents btnDownload As System.Windows.Forms.Button
    Friend WithEvents btnExport As System.Windows.Forms.Button

End Class
