Partial Public Class MainForm
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.Container

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.
    'Do not modify it using the code editor.
    Friend WithEvents cmdk1vb As System.Windows.Forms.Button
    Friend WithEvents cmdk2vb As System.Windows.Forms.Button
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents txtConn1 As System.Windows.Forms.TextBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents txtConn2 As System.Windows.Forms.TextBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents cmdExit As System.Windows.Forms.Button
    Friend WithEvents cmdkmvb As System.Windows.Forms.Button
    Friend WithEvents cmdk1cs As System.Windows.Forms.Button
    Friend WithEvents cmdkmcs As System.Windows.Forms.Button
    Friend WithEvents cmdk2cs As System.Windows.Forms.Button
    Friend WithEvents txtAmount As System.Windows.Forms.TextBox
    Friend WithEvents txtAccount2 As System.Windows.Forms.TextBox
    Friend WithEvents txtAccount1 As System.Windows.Forms.TextBox
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.Label3 = New System.Windows.Forms.Label
        Me.cmdkmvb = New System.Windows.Forms.Button
        Me.cmdk1cs = New System.Windows.Forms.Button
        Me.cmdk1vb = New System.Windows.Forms.Button
        Me.txtAmount = New System.Windows.Forms.TextBox
        Me.txtAccount2 = New System.Windows.Forms.TextBox
        Me.txtAccount1 = New System.Windows.Forms.TextBox
        Me.cmdkmcs = New System.Windows.Forms.Button
        Me.cmdExit = New System.Windows.Forms.Button
        Me.cmdk2cs = New System.Windows.Forms.Button
        Me.txtConn2 = New System.Windows.Forms.TextBox
        Me.Label8 = New System.Windows.Forms.Label
        Me.txtConn1 = New System.Windows.Forms.TextBox
        Me.Label9 = New System.Windows.Forms.Label
        Me.Label4 = New System.Windows.Forms.Label
        Me.Label5 = New System.Windows.Forms.Label
        Me.Label6 = New System.Windows.Forms.Label
        Me.Label7 = New System.Windows.Forms.Label
        Me.cmdk2vb = New System.Windows.Forms.Button
        Me.Label1 = New System.Windows.Forms.Label
        Me.Label2 = New System.Windows.Forms.Label
        Me.SuspendLayout()
        '
        'Label3
        '
        Me.Label3.Location = New System.Drawing.Point(15, 90)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(150, 20)
        Me.Label3.TabIndex = 1
        Me.Label3.Text = "Account for charge:"
        '
        'cmdkmvb
        '
        Me.cmdkmvb.Location = New System.Drawing.Point(16, 256)
        Me.cmdkmvb.Name = "cmdkmvb"
        Me.cmdkmvb.Size = New System.Drawing.Size(120, 23)
        Me.cmdkmvb.TabIndex = 3
        Me.cmdkmvb.Text = "kmvbcls.transfer"
        '
        'cmdk1cs
        '
        Me.cmdk1cs.Location = New System.Drawing.Point(160, 192)
        Me.cmdk1cs.Name = "cmdk1cs"
        Me.cmdk1cs.Size = New System.Drawing.Size(120, 23)
        Me.cmdk1cs.TabIndex = 4
        Me.cmdk1cs.Text = "k1cscls.charge"
        '
        'cmdk1vb
        '
        Me.cmdk1vb.Location = New System.Drawing.Point(16, 192)
        Me.cmdk1vb.Name = "cmdk1vb"
        Me.cmdk1vb.Size = New System.Drawing.Size(120, 23)
        Me.cmdk1vb.TabIndex = 1
        Me.cmdk1vb.Text = "k1vbcls.charge"
        '
        'txtAmount
        '
        Me.txtAmount.Location = New System.Drawing.Point(170, 155)
        Me.txtAmount.Name = "txtAmount"
        Me.txtAmount.Size = New System.Drawing.Size(35, 20)
        Me.txtAmount.TabIndex = 0
        Me.txtAmount.Text = "10"
        Me.txtAmount.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'txtAccount2
        '
        Me.txtAccount2.Location = New System.Drawing.Point(205, 105)
        Me.txtAccount2.Name = "txtAccount2"
        Me.txtAccount2.Size = New System.Drawing.Size(160, 20)
        Me.txtAccount2.TabIndex = 10
        Me.txtAccount2.Text = "Donald"
        '
        'txtAccount1
        '
        Me.txtAccount1.Location = New System.Drawing.Point(15, 105)
        Me.txtAccount1.Name = "txtAccount1"
        Me.txtAccount1.Size = New System.Drawing.Size(160, 20)
        Me.txtAccount1.TabIndex = 8
        Me.txtAccount1.Text = "Karl"
        '
        'cmdkmcs
        '
        Me.cmdkmcs.Location = New System.Drawing.Point(160, 256)
        Me.cmdkmcs.Name = "cmdkmcs"
        Me.cmdkmcs.Size = New System.Drawing.Size(120, 23)
        Me.cmdkmcs.TabIndex = 6
        Me.cmdkmcs.Text = "kmcscls.transfer"
        '
        'cmdExit
        '
        Me.cmdExit.Location = New System.Drawing.Point(300, 256)
        Me.cmdExit.Name = "cmdExit"
        Me.cmdExit.Size = New System.Drawing.Size(65, 23)
        Me.cmdExit.TabIndex = 11
        Me.cmdExit.Text = "Exit"
        '
        'cmdk2cs
        '
        Me.cmdk2cs.Location = New System.Drawing.Point(160, 220)
        Me.cmdk2cs.Name = "cmdk2cs"
        Me.cmdk2cs.Size = New System.Drawing.Size(120, 23)
        Me.cmdk2cs.TabIndex = 5
        Me.cmdk2cs.Text = "k2cscls.credit"
        '
        'txtConn2
        '
        Me.txtConn2.Location = New System.Drawing.Point(205, 30)
        Me.txtConn2.Multiline = True
        Me.txtConn2.Name = "txtConn2"
        Me.txtConn2.Size = New System.Drawing.Size(160, 50)
        Me.txtConn2.TabIndex = 9
        Me.txtConn2.Text = "Data Source=localhost; Uid=sa; Pwd=; Initial Catalog=Bank2"
        '
        'Label8
        '
        Me.Label8.Location = New System.Drawing.Point(85, 155)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(50, 20)
        Me.Label8.TabIndex = 1
        Me.Label8.Text = "Bank1"
        Me.Label8.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'txtConn1
        '
        Me.txtConn1.Location = New System.Drawing.Point(15, 30)
        Me.txtConn1.Multiline = True
        Me.txtConn1.Name = "txtConn1"
        Me.txtConn1.Size = New System.Drawing.Size(160, 50)
        Me.txtConn1.TabIndex = 7
        Me.txtConn1.Text = "Data Source=localhost; Uid=sa; Pwd=; Initial Catalog=Bank1"
        '
        'Label9
        '
        Me.Label9.Location = New System.Drawing.Point(240, 155)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(50, 20)
        Me.Label9.TabIndex = 1
        Me.Label9.Text = "Bank2"
        Me.Label9.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label4
        '
        Me.Label4.Location = New System.Drawing.Point(205, 90)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(150, 20)
        Me.Label4.TabIndex = 1
        Me.Label4.Text = "Account for credit:"
        '
        'Label5
        '
        Me.Label5.Location = New System.Drawing.Point(135, 135)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(105, 20)
        Me.Label5.TabIndex = 1
        Me.Label5.Text = "Money to transfer:"
        Me.Label5.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label6
        '
        Me.Label6.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label6.Location = New System.Drawing.Point(135, 155)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(30, 20)
        Me.Label6.TabIndex = 1
        Me.Label6.Text = "--->"
        Me.Label6.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label7
        '
        Me.Label7.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label7.Location = New System.Drawing.Point(210, 155)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(30, 20)
        Me.Label7.TabIndex = 1
        Me.Label7.Text = "--->"
        Me.Label7.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'cmdk2vb
        '
        Me.cmdk2vb.Location = New System.Drawing.Point(16, 220)
        Me.cmdk2vb.Name = "cmdk2vb"
        Me.cmdk2vb.Size = New System.Drawing.Size(120, 23)
        Me.cmdk2vb.TabIndex = 2
        Me.cmdk2vb.Text = "k2vbcls.credit"
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(15, 15)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(150, 20)
        Me.Label1.TabIndex = 1
        Me.Label1.Text = "Connection string to Bank1:"
        '
        'Label2
        '
        Me.Label2.Location = New System.Drawing.Point(205, 15)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(150, 20)
        Me.Label2.TabIndex = 1
        Me.Label2.Text = "Connection string to Bank2:"
        '
        'MainForm
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(379, 295)
        Me.Controls.Add(Me.cmdExit)
        Me.Controls.Add(Me.Label9)
        Me.Controls.Add(Me.Label8)
        Me.Controls.Add(Me.Label7)
        Me.Controls.Add(Me.Label6)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.txtAmount)
        Me.Controls.Add(Me.txtAccount2)
        Me.Controls.Add(Me.txtAccount1)
        Me.Controls.Add(Me.txtConn2)
        Me.Controls.Add(Me.txtConn1)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.cmdk1cs)
        Me.Controls.Add(Me.cmdk2cs)
        Me.Controls.Add(Me.cmdkmcs)
        Me.Controls.Add(Me.cmdkmvb)
        Me.Controls.Add(Me.cmdk2vb)
        Me.Controls.Add(Me.cmdk1vb)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.Label4)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "MainForm"
        Me.Text = """KdotNET"" Component Test Application"
        Me.ResumeLayout(False)

    End Sub

End Class
