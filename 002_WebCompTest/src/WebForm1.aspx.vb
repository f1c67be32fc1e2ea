Option Strict On
Option Explicit On 

Imports gallalio, k1vb
Imports System.EnterpriseServices

''' <summary>
''' Web page that moves a whole-number amount by crediting one account and charging another, each
''' reached through its own connection text box.
''' </summary>
Public Class WebForm1
    Inherits System.Web.UI.Page

#Region " Web Form Designer Generated Code "

    'This call is required by the Web Form Designer.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()

    End Sub
    Protected WithEvents Label1 As System.Web.UI.WebControls.Label
    Protected WithEvents Label2 As System.Web.UI.WebControls.Label
    Protected WithEvents txtConn1 As System.Web.UI.WebControls.TextBox
    Protected WithEvents Label3 As System.Web.UI.WebControls.Label
    Protected WithEvents Label4 As System.Web.UI.WebControls.Label
    Protected WithEvents txtConn2 As System.Web.UI.WebControls.TextBox
    Protected WithEvents Label5 As System.Web.UI.WebControls.Label
    Protected WithEvents Label6 As System.Web.UI.WebControls.Label
    Protected WithEvents Label7 As System.Web.UI.WebControls.Label
    Protected WithEvents lblResult As System.Web.UI.WebControls.Label
    Protected WithEvents txtAccount2 As System.Web.UI.WebControls.TextBox
    Protected WithEvents txtAccount1 As System.Web.UI.WebControls.TextBox
    Protected WithEvents txtAmount As System.Web.UI.WebControls.TextBox
    Protected WithEvents cmdTransfer As System.Web.UI.WebControls.Button
    Protected WithEvents Label8 As System.Web.UI.WebControls.Label

    Private Sub Page_Init(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Init
        'CODEGEN: This method call is required by the Web Form Designer
        'Do not modify it using the code editor.
        InitializeComponent()
    End Sub

#End Region

    Private Sub cmdTransfer_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdTransfer.Click
        Dim c1 As k1vbcls
        Dim c2 As k2vbcls

        ' Both objects are created before the Try, so the Finally block can dispose them without a
        ' Nothing check; if a constructor throws, that exception leaves this handler uncaught.
        c2 = New k2vbcls
        c1 = New k1vbcls

        Try
            ' The credit runs before the charge. The amount text is converted first, so input such
            ' as "abc" or "" raises FormatException and neither call happens, and "3000000000"
            ' raises OverflowException.
            c2.credit(txtConn2.Text, txtAccount2.Text, System.Convert.ToInt32(txtAmount.Text))
            ' If this charge throws, the credit above has already been called, and the page still
            ' reports Failure.
            c1.charge(txtConn1.Text, txtAccount1.Text, System.Convert.ToInt32(txtAmount.Text))

            lblResult.Text = "Success (" & Date.Now.ToString & ")"
        Catch e1 As Exception
            ' Any exception from parsing, the credit or the charge lands here, and its message
            ' follows an HTML line break.
            lblResult.Text = "Failure (" & Date.Now.ToString & ")<BR>" & e1.Message
        Finally
            ' Runs on both success and failure.
            c2.Dispose()
            c1.Dispose()
        End Try
    End Sub


End Class
