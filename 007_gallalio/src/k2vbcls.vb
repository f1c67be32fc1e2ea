Imports System.EnterpriseServices
Imports System.Data.SqlClient
'all classes which are inherited 
'from serviceComponent are COM+ components
<Transaction(TransactionOption.Required)> _
Public Class k2vbcls
	Inherits System.EnterpriseServices.ServicedComponent

	''' <summary>
	''' Zero or several matching rows roll back the whole transaction.
	''' </summary>
	Public Sub credit(ByVal ConnString As String, ByVal Account As String, ByVal AmountToCredit As Integer)
		Dim SqlStatement As String
		SqlStatement = _
		 "UPDATE Accounts SET Amount = Amount + " _
		  & "@AmountToCredit" & " WHERE " _
		  & "Description = @Account"
		Dim SQLConn As New SqlConnection(ConnString)
		Dim SqlCmd As New SqlCommand(SqlStatement, SQLConn)
		SqlCmd.Parameters.Add("@AmountToCredit", SqlDbType.Int).Value = AmountToCredit
		' Nothing is sent as an empty string, so a missing account matches only rows with an
		' empty description.
		SqlCmd.Parameters.Add("@Account", SqlDbType.NVarChar).Value = If(Account, String.Empty)

		Dim RowsAffected As Integer

		Try
			SQLConn.Open()

			RowsAffected = SqlCmd.ExecuteNonQuery
			'the number of rows affected
			'should be one

			If RowsAffected = 1 Then
				'if exactly one row has been
				'updated in the database, we'll
				'call SetComplete.  This generates
				'a COMMIT in SQL Server.
				ContextUtil.SetComplete()
			Else
				'if something other than one
				'row is affected then something is wrong
				'and we really aren't sure if this should
				'be committed.
				'Therefore we call SetAbort() to generate
				'a SQL ROLLBACK.
				ContextUtil.SetAbort()
				' This throw is caught below, so SetAbort runs again and the caller gets only
				' the message.
				Throw New Exception("Invalid account.")
			End If
		Catch ex As Exception
			'if we have raised an error, or if
			'there is a SQL error, SetAbort() will
			'generate a generic SQL Rollback.

			ContextUtil.SetAbort()
			'now we throw the error to whoever called us.
			Throw New Exception(ex.Message)
		Finally
			' Runs after any rethrow, so the connection closes on every path.
			SqlCmd.Dispose()
			SQLConn.Close()
		End Try
	End Sub
End Class
