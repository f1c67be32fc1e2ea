/*
 * Tests the charge, credit and transfer components against the Bank1 and Bank2 catalogs. Each test
 * reads balances through Balance before and after a call, so the checks hold for whatever amounts
 * earlier tests left. Parallelization is turned off for the assembly, so the tests run one at a
 * time on the shared accounts.
 */
using System;
using System.Data.SqlClient;
using Xunit;

[assembly: CollectionBehavior(DisableTestParallelization = true)]

// The C# components against the SQL Server stand-in, which the test command starts.
public class ComponentTests
{
    const string Bank1 = "Data Source=localhost; Uid=sa; Pwd=; Initial Catalog=Bank1";
    const string Bank2 = "Data Source=localhost; Uid=sa; Pwd=; Initial Catalog=Bank2";

    /// <summary>
    /// ExecuteScalar gives null when no row matches, and Convert.ToInt32 turns that into 0.
    /// </summary>
    static int Balance(string connString, string account)
    {
        using (var conn = new SqlConnection(connString))
        using (var cmd = new SqlCommand("SELECT Amount FROM Accounts WHERE Description = @Account", conn))
        {
            cmd.Parameters.AddWithValue("@Account", account);
            conn.Open();
            return Convert.ToInt32(cmd.ExecuteScalar());
        }
    }

    [Fact]
    public void ChargeTakesTheAmountOffTheAccount()
    {
        var before = Balance(Bank1, "Karl");
        new k1cs.k1cscls().charge(Bank1, "Karl", 10);
        Assert.Equal(before - 10, Balance(Bank1, "Karl"));
    }

    [Fact]
    public void CreditAddsTheAmountToTheAccount()
    {
        var before = Balance(Bank2, "Donald");
        new k2cs.k2cscls().credit(Bank2, "Donald", 10);
        Assert.Equal(before + 10, Balance(Bank2, "Donald"));
    }

    [Fact]
    public void TransferCreditsBank2AndChargesBank1()
    {
        var karl = Balance(Bank1, "Karl");
        var donald = Balance(Bank2, "Donald");
        Assert.True(new kmcs.kmcscls().transfer(Bank1, Bank2, "Karl", "Donald", 10));
        Assert.Equal(karl - 10, Balance(Bank1, "Karl"));
        Assert.Equal(donald + 10, Balance(Bank2, "Donald"));
    }

    [Fact]
    public void UnknownAccountsAndChargesPastTheBalanceFail()
    {
        // With a pool of one connection, a failed call that kept its connection would make the next one time out.
        for (var call = 0; call < 2; call++)
        {
            Assert.Equal("Invalid account or insufficient money.", Assert.Throws<Exception>(() => new k1cs.k1cscls().charge(Bank1 + "; Max Pool Size=1; Connect Timeout=2", "Nobody", 10)).Message);
            Assert.Equal("Invalid account.", Assert.Throws<Exception>(() => new k2cs.k2cscls().credit(Bank2 + "; Max Pool Size=1; Connect Timeout=2", "Nobody", 10)).Message);
        }
        // A null account name counts as an invalid account for credit, just as an unknown name
        // does.
        Assert.Equal("Invalid account.", Assert.Throws<Exception>(() => new k2cs.k2cscls().credit(Bank2, null, 10)).Message);
        var karl = Balance(Bank1, "Karl");
        Assert.Contains("CHECK constraint failed", Assert.Throws<SqlException>(() => new k1cs.k1cscls().charge(Bank1, "Karl", karl + 1)).Message);
        Assert.Equal(karl, Balance(Bank1, "Karl"));
    }

    [Fact]
    public void TransferWhoseChargeFailsReportsIt()
    {
        var e = Assert.Throws<Exception>(() => new kmcs.kmcscls().transfer(Bank1, Bank2, "Nobody", "Donald", 10));
        // The transfer puts its own prefix and a newline in front of the charge's message.
        Assert.Equal("Error in kmcs:\nInvalid account or insufficient money.", e.Message);
    }
}
