' Windows Forms test harness with six buttons that each create one component instance and call its
' charge, credit or transfer method. Inputs come from the form's text boxes: connection string 1
' with account 1, connection string 2 with account 2, and one shared amount. Each handler shows a
' success message, or "failure" with the exception text when anything in its Try block throws.
Imports System.ComponentModel

Partial Public Class MainForm
    Inherits System.Windows.Forms.Form

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call
    End Sub

    ''' <summary>
    ''' STAThread puts the Windows Forms message loop on a single-threaded apartment;
    ''' Application.Run blocks until the main form closes.
    ''' </summary>
    <STAThread()> Public Shared Sub Main()
        Application.Run(New MainForm)
    End Sub

    Private Sub cmdk1vb_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdk1vb.Click
        Dim poInst As New k1vb.k1vbcls
        Try
            ' The amount is parsed while the arguments are evaluated, so text such as "abc" or
            ' "12.5" throws FormatException and charge is never called; the Catch reports it like
            ' any other failure.
            poInst.charge(Me.txtConn1.Text, Me.txtAccount1.Text, Convert.ToInt32(Me.txtAmount.Text))

            MessageBox.Show("k1vbcls.charge  -> success")
        Catch poEx As Exception
            MessageBox.Show("k1vbcls.charge  -> failure" & ControlChars.CrLf & poEx.Message)
        End Try
    End Sub
    ''' <summary>
    ''' This handler uses the second connection and account boxes but the same amount box as the
    ''' first.
    ''' </summary>
    Private Sub cmdk2vb_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdk2vb.Click
        Dim poInst As New gallalio.k2vbcls
        Try
            poInst.credit(Me.txtConn2.Text, Me.txtAccount2.Text, Convert.ToInt32(Me.txtAmount.Text))

            MessageBox.Show("k2vbcls.credit  -> success")
        Catch poEx As Exception
            MessageBox.Show("k2vbcls.credit  -> failure" & ControlChars.CrLf & poEx.Message)
        End Try
    End Sub
    Private Sub cmdkmvb_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdkmvb.Click
        Dim psConnStr1 As String = Me.txtConn1.Text
        Dim psConnStr2 As String = Me.txtConn2.Text

        Dim poInst As New kmvb.kmvbcls
        Try
            ' transfer takes both connection strings, then both accounts, in the same order as the
            ' text boxes.
            poInst.transfer(psConnStr1, psConnStr2, Me.txtAccount1.Text, Me.txtAccount2.Text, Convert.ToInt32(Me.txtAmount.Text))

            MessageBox.Show("kmvbcls.transfer  -> success")
        Catch poEx As Exception
            MessageBox.Show("kmvbcls.transfer  -> failure" & ControlChars.CrLf & poEx.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Same inputs and reporting as the first handler, but against a different class.
    ''' </summary>
    Private Sub cmdk1cs_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdk1cs.Click
        Dim poInst As New k1cs.k1cscls
        Try
            poInst.charge(Me.txtConn1.Text, Me.txtAccount1.Text, Convert.ToInt32(Me.txtAmount.Text))

            MessageBox.Show("k1cscls.charge  -> success")
        Catch poEx As Exception
            MessageBox.Show("k1cscls.charge  -> failure" & ControlChars.CrLf & poEx.Message)
        End Try
    End Sub

    Private Sub cmdk2cs_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdk2cs.Click
        Dim poInst As New k2cs.k2cscls
        Try
            poInst.credit(Me.txtConn2.Text, Me.txtAccount2.Text, Convert.ToInt32(Me.txtAmount.Text))

            MessageBox.Show("k2cscls.credit  -> success")
        Catch poEx As Exception
            MessageBox.Show("k2cscls.credit  -> failure" & ControlChars.CrLf & poEx.Message)
        End Try
    End Sub

    Private Sub cmdkmcs_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdkmcs.Click
        Dim psConnStr1 As String = Me.txtConn1.Text
        Dim psConnStr2 As String = Me.txtConn2.Text

        Dim poInst As New kmcs.kmcscls
        Try
            poInst.transfer(psConnStr1, psConnStr2, Me.txtAccount1.Text, Me.txtAccount2.Text, Convert.ToInt32(Me.txtAmount.Text))

            MessageBox.Show("kmcscls.transfer  -> success")
        Catch poEx As Exception
            MessageBox.Show("kmcscls.transfer  -> failure" & ControlChars.CrLf & poEx.Message)
        End Try
    End Sub

    ''' <summary>
    ''' End stops the whole process at once, without a normal form close.
    ''' </summary>
    Private Sub cmdExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdExit.Click
        End
    End Sub
End Class
