using System;
using System.EnterpriseServices;
using System.Data.SqlClient;

namespace k2cs
{   
    /// <summary>
    /// This C# COM+ server contains a method
    /// to subtract or add money from a customer account.
    /// If the SQL Server statement fails, 
    /// a transaction aborts.
    /// </summary>
    [Transaction(TransactionOption.Required) ]
    public class k2cscls : ServicedComponent
    {
	
	public k2cscls()
	{} 

	// The AutoComplete attribute informs COM+ to abort the transaction
	// when an unhandled exception occurs in the component. If all code
	// is executed without exceptions, COM+ commits the transaction.

	[AutoComplete]
	public void credit(string ConnString, string Account, int AmountToCredit) { 
    		string SQL = @"UPDATE Accounts SET Amount = Amount + @Amount"; 
		SQL = SQL + " WHERE Description = @Account";

		int RowsAffected;  
		SqlConnection myConnection = new SqlConnection(ConnString);
		SqlCommand myCommand = new SqlCommand(SQL, myConnection);
		// A negative amount subtracts from the balance.
		myCommand.Parameters.AddWithValue("@Amount", AmountToCredit);
		// A null account is sent as DBNull, and "Description = NULL" matches no row, so it fails
		// with "Invalid account."
		myCommand.Parameters.AddWithValue("@Account", (object)Account ?? DBNull.Value);

		try {
			myConnection.Open();
			RowsAffected = myCommand.ExecuteNonQuery();
			// Zero rows (no match) or several rows (duplicate descriptions) both throw, so
			// AutoComplete aborts the transaction and the update is rolled back.
			if (RowsAffected != 1) {
		  	  throw new Exception("Invalid account."); 
			}
		} finally {
			// These cleanup calls run on every path, an exception thrown above included.
			myCommand.Dispose();
			myConnection.Close();	                 
		}
	}
    }
}
