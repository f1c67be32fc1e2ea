Partial Class MainForm
    Inherits System.Windows.Forms.Form

#Region " Windows Form Designer generated code "

    Private components As System.ComponentModel.Container

    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not components Is Nothing Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents txtConn1 As System.Windows.Forms.TextBox
    Friend WithEvents dgBanca1 As System.Windows.Forms.DataGrid
    Friend WithEvents dgBanca2 As System.Windows.Forms.DataGrid
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents txtConn2 As System.Windows.Forms.TextBox
    Friend WithEvents cmdStartStop As System.Windows.Forms.Button
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents txtRefresh As System.Windows.Forms.TextBox
    Friend WithEvents cmdExit As System.Windows.Forms.Button
    Friend WithEvents Timer1 As System.Timers.Timer

    Private Sub InitializeComponent()
        Me.txtConn1 = New System.Windows.Forms.TextBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.cmdStartStop = New System.Windows.Forms.Button()
        Me.dgBanca1 = New System.Windows.Forms.DataGrid()
        Me.Timer1 = New System.Timers.Timer()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.cmdExit = New System.Windows.Forms.Button()
        Me.txtRefresh = New System.Windows.Forms.TextBox()
        Me.dgBanca2 = New System.Windows.Forms.DataGrid()
        Me.txtConn2 = New System.Windows.Forms.TextBox()
        CType(Me.dgBanca1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Timer1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.dgBanca2, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'txtConn1
        '
        Me.txtConn1.Location = New System.Drawing.Point(15, 30)
        Me.txtConn1.Multiline = True
        Me.txtConn1.Name = "txtConn1"
        Me.txtConn1.Size = New System.Drawing.Size(165, 90)
        Me.txtConn1.TabIndex = 3
        Me.txtConn1.Text = "Data Source=localhost; Uid=sa; Pwd=; Initial Catalog=Bank1"
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(15, 10)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(165, 23)
        Me.Label1.TabIndex = 2
        Me.Label1.Text = "Connection string to Bank1:"
        '
        'Label2
        '
        Me.Label2.Location = New System.Drawing.Point(15, 136)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(165, 23)
        Me.Label2.TabIndex = 4
        Me.Label2.Text = "Connection string to Bank2:"
        '
        'cmdStartStop
        '
        Me.cmdStartStop.Location = New System.Drawing.Point(190, 260)
        Me.cmdStartStop.Name = "cmdStartStop"
        Me.cmdStartStop.Size = New System.Drawing.Size(145, 23)
        Me.cmdStartStop.TabIndex = 0
        Me.cmdStartStop.Text = "Start Monitoring"
        '
        'dgBanca1
        '
        Me.dgBanca1.DataMember = ""
        Me.dgBanca1.HeaderForeColor = System.Drawing.SystemColors.ControlText
        Me.dgBanca1.Location = New System.Drawing.Point(190, 10)
        Me.dgBanca1.Name = "dgBanca1"
        Me.dgBanca1.Size = New System.Drawing.Size(265, 110)
        Me.dgBanca1.TabIndex = 8
        '
        'Timer1
        '
        Me.Timer1.SynchronizingObject = Me
        '
        'Label3
        '
        Me.Label3.Location = New System.Drawing.Point(15, 264)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(110, 15)
        Me.Label3.TabIndex = 6
        Me.Label3.Text = "Refresh rate (sec.):"
        '
        'cmdExit
        '
        Me.cmdExit.Location = New System.Drawing.Point(345, 260)
        Me.cmdExit.Name = "cmdExit"
        Me.cmdExit.Size = New System.Drawing.Size(110, 23)
        Me.cmdExit.TabIndex = 1
        Me.cmdExit.Text = "Exit"
        '
        'txtRefresh
        '
        Me.txtRefresh.Location = New System.Drawing.Point(125, 260)
        Me.txtRefresh.Name = "txtRefresh"
        Me.txtRefresh.Size = New System.Drawing.Size(55, 20)
        Me.txtRefresh.TabIndex = 7
        Me.txtRefresh.Text = "3"
        Me.txtRefresh.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'dgBanca2
        '
        Me.dgBanca2.DataMember = ""
        Me.dgBanca2.HeaderForeColor = System.Drawing.SystemColors.ControlText
        Me.dgBanca2.Location = New System.Drawing.Point(190, 136)
        Me.dgBanca2.Name = "dgBanca2"
        Me.dgBanca2.Size = New System.Drawing.Size(265, 110)
        Me.dgBanca2.TabIndex = 9
        '
        'txtConn2
        '
        Me.txtConn2.Location = New System.Drawing.Point(15, 156)
        Me.txtConn2.Multiline = True
        Me.txtConn2.Name = "txtConn2"
        Me.txtConn2.Size = New System.Drawing.Size(165, 90)
        Me.txtConn2.TabIndex = 5
        Me.txtConn2.Text = "Data Source=localhost; Uid=sa; Pwd=; Initial Catalog=Bank2"
        '
        'MainForm
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(470, 295)
        Me.Controls.Add(Me.cmdExit)
        Me.Controls.Add(Me.txtRefresh)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.dgBanca2)
        Me.Controls.Add(Me.txtConn2)
        Me.Controls.Add(Me.cmdStartStop)
        Me.Controls.Add(Me.dgBanca1)
        Me.Controls.Add(Me.txtConn1)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.Label2)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "MainForm"
        Me.Text = """PelneNor"" Bank Monitor"
        CType(Me.dgBanca1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Timer1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.dgBanca2, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

#End Region

End Class
