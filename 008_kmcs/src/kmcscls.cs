/*
 * Moves an amount between two accounts inside a COM+ transaction by crediting the second account
 * and then charging the first, each through its own component and connection string. With
 * AutoComplete, a normal return votes to commit and any exception votes to abort.
 */
using System;
using System.EnterpriseServices;

namespace kmcs
{
    [Transaction(TransactionOption.Required)]
    public class kmcscls : ServicedComponent
    {
        public kmcscls()
        {
        }


        [AutoComplete]
        public bool transfer(string ConnString1, string ConnString2, string Account1, string Account2, int AmountToTransfer)
        {
            bool ret;
            k2cs.k2cscls obj1 = new k2cs.k2cscls();
            k1cs.k1cscls obj2 = new k1cs.k1cscls();
            try
            {
                try
                {
                    // If the charge throws after this credit, the exception makes the transaction
                    // vote to abort.
                    obj1.credit(ConnString2, Account2, AmountToTransfer);
                    obj2.charge(ConnString1, Account1, AmountToTransfer);
                    ret = true;

                }
                catch (Exception ex)
                {
                    ret = false;
                    // Only the message is kept; the original exception's type and stack trace are
                    // lost.
                    throw new Exception("Error in kmcs:\n" + ex.Message);
                }
            }
            finally
            {
                // Both helpers are disposed whether the transfer succeeds or throws.
                obj1.Dispose();
                obj2.Dispose();
            }
            return ret;
        }
    }
}
