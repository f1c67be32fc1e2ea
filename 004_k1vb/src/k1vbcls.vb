' Debits an amount from an account row inside a COM+ transaction, voting to commit only when
' exactly one row changes, and otherwise voting to abort and throwing.
Imports System.Data.SqlClient
Imports System.EnterpriseServices

<Transaction(TransactionOption.Required)> _
Public Class k1vbcls
    Inherits ServicedComponent

    Public Sub charge (ConnString As String, Account As String, _
                      AmountToCharge As Integer)
        ' Define the SQL command.
		dim RowsAffected as integer
		dim Sql as string = "UPDATE Accounts SET Amount = Amount - " & _
		    	 AmountToCharge.ToString() & " WHERE Description = @Account"
        ' Create and configure Connection and Command objects.
        Dim MyConnection As New SqlConnection(ConnString)
        Dim MyCommand As New SqlCommand(Sql, MyConnection)
        ' A null account becomes an empty string, so the parameter always has a value.
        MyCommand.Parameters.AddWithValue("@Account", If(Account, String.Empty))
        Try
            ' Open the connection.
            MyConnection.Open ()
            ' Execute the command.
            RowsAffected = MyCommand.ExecuteNonQuery ()
				' If no rows or several rows match the description, the vote is abort, so all of
				' their changes roll back together.
				if RowsAffected = 1 then
					ContextUtil.SetComplete()
				else
					ContextUtil.SetAbort()
					throw new Exception("Invalid account or insufficient money.")
				end if
		Catch e As Exception
			' The throw above also lands here, so abort is voted again and only its message is
			' rewrapped.
			ContextUtil.SetAbort()
			throw new Exception(e.Message)
			
        Finally
            MyCommand.Dispose ()
            MyConnection.Close ()
        End Try
    End Sub
		
End Class
