/*
 * Deducts an amount from the account row matched by description, inside a COM+ transaction that
 * the component requires.
 */
using System;
using System.Data.SqlClient;
using System.EnterpriseServices;

namespace k1cs
{
	[Transaction(TransactionOption.Required)]
	public class k1cscls:ServicedComponent
	{
		public k1cscls()
		{
		}
		/// <summary>
		/// AutoComplete commits on normal return and aborts when an exception escapes.
		/// </summary>
		[AutoComplete]
		public void charge(string ConnString,string Account,int AmountToCharge)
		{
			string SQLStr = "UPDATE Accounts SET Amount = Amount - ";
			SQLStr += AmountToCharge;
			SQLStr = SQLStr + " WHERE Description = @Account";
			int i;
			SqlConnection conn = new SqlConnection(ConnString);
			SqlCommand cmd = new SqlCommand(SQLStr,conn);
			cmd.Parameters.Add(new SqlParameter("@Account", Account ?? string.Empty));
			try
			{
				conn.Open();
				i = cmd.ExecuteNonQuery();
				// No matching row or several matches both throw, rolling the update back.
				if ( i != 1 )
				{
					throw new Exception("Invalid account or insufficient money.");
				}
			}
			finally
			{
				// Runs whether the update succeeded or threw.
				cmd.Dispose();
				conn.Close();
			}
		}
	}
}
