Imports System.Data.SqlClient
Imports System.Timers

Public Class MainForm

    Public Shared Sub Main()
        Application.Run(New MainForm)
    End Sub

    Public Sub New()
        MyBase.New()
        InitializeComponent()
    End Sub

    Dim dsBanks As New DataSet("Banks")

    Private Sub cmdStartStop_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdStartStop.Click
        If Timer1.Enabled = False Then
            ' Val gives 0 for non-numeric text, so such input is rejected.
            If Val(txtRefresh.Text) < 1 Or Val(txtRefresh.Text) > 100 Then
                MessageBox.Show("Invalid value for refresh rate. Allowed range is 1-100.")
            Else
                ' The interval is in milliseconds, so 3 seconds becomes 3000.
                Timer1.Interval = Val(txtRefresh.Text) * 1000
                txtConn1.Enabled = False
                txtConn2.Enabled = False
                txtRefresh.Enabled = False
                ' Refresh once now rather than waiting for the first tick. If it fails, the error is
                ' shown and the fields open again so the connection strings can be corrected.
                Try
                    RefreshOutput()
                Catch ex As Exception
                    txtConn1.Enabled = True
                    txtConn2.Enabled = True
                    txtRefresh.Enabled = True
                    MessageBox.Show(ex.Message)
                    Exit Sub
                End Try
                Timer1.Enabled = True
                cmdStartStop.Text = "Stop Monitoring"
            End If
        Else
            txtConn1.Enabled = True
            txtConn2.Enabled = True
            txtRefresh.Enabled = True
            Timer1.Enabled = False
            cmdStartStop.Text = "Start Monitoring"
            dgBanca1.DataSource = Nothing
            dgBanca2.DataSource = Nothing
        End If
    End Sub

    Private Sub RefreshOutput()

        Cursor.Current = Cursors.WaitCursor

        Dim cnBank1 As New SqlConnection(txtConn1.Text)
        Dim cnBank2 As New SqlConnection(txtConn2.Text)
        Dim adpBank1 As New SqlDataAdapter( _
            "SELECT * FROM Accounts" _
            , cnBank1 _
            )
        Dim adpBank2 As New SqlDataAdapter( _
            "SELECT * FROM Accounts" _
            , cnBank2 _
        )

        ' Clearing keeps Fill from appending a second copy of the rows on each refresh. The tables
        ' are absent until the first Fill creates them.
        If Not dsBanks.Tables("Bank1_Accounts") Is Nothing Then dsBanks.Tables("Bank1_Accounts").Clear()
        If Not dsBanks.Tables("Bank2_Accounts") Is Nothing Then dsBanks.Tables("Bank2_Accounts").Clear()

        Dim trnMySelectTrn As SqlTransaction

        Try
            cnBank1.Open()
            ' ReadUncommitted lets the select read rows locked by transfers still in progress instead
            ' of waiting, so balances may include uncommitted changes.
            trnMySelectTrn = cnBank1.BeginTransaction(IsolationLevel.ReadUncommitted)
            adpBank1.SelectCommand.Transaction = trnMySelectTrn
            adpBank1.Fill(dsBanks, "Bank1_Accounts")
            trnMySelectTrn.Commit()
            cnBank1.Close()
            adpBank1.Dispose()

            cnBank2.Open()
            trnMySelectTrn = cnBank2.BeginTransaction(IsolationLevel.ReadUncommitted)
            adpBank2.SelectCommand.Transaction = trnMySelectTrn
            adpBank2.Fill(dsBanks, "Bank2_Accounts")
            trnMySelectTrn.Commit()
            cnBank2.Close()
            adpBank2.Dispose()
        Finally
            ' A failed Open, BeginTransaction or Fill leaves neither connection open.
            cnBank1.Close()
            cnBank2.Close()
        End Try

        dgBanca1.DataSource = dsBanks.Tables("Bank1_Accounts")
        dgBanca2.DataSource = dsBanks.Tables("Bank2_Accounts")

        Cursor.Current = Cursors.Default

    End Sub

    Private Sub cmdExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdExit.Click
        End
    End Sub

    Private Sub Timer1_Elapsed(ByVal sender As Object, ByVal e As System.Timers.ElapsedEventArgs) Handles Timer1.Elapsed
        ' The timer is stopped while refreshing so ticks cannot pile up when a refresh takes
        ' longer than the interval. Elapsed runs on the form's thread because SynchronizingObject
        ' is the form. It starts again after a refresh that fails, so monitoring goes on.
        Timer1.Enabled = False
        Try
            RefreshOutput()
        Finally
            Timer1.Enabled = True
        End Try
    End Sub

End Class
