Imports System.Data.SqlClient

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

' The Visual Basic components against the SQL Server stand-in, which the test command starts.
Public Class ComponentTests
    ''' <summary>
    ''' Both strings reach the same server and differ only in the catalog. The web page and window
    ''' tests reuse these constants too. Every test changes the shared rows, and the assembly
    ''' attribute above runs the tests one after another so that no two of them touch the balances
    ''' at once.
    ''' </summary>
    Public Const Bank1 As String = "Data Source=localhost; Uid=sa; Pwd=; Initial Catalog=Bank1"
    Public Const Bank2 As String = "Data Source=localhost; Uid=sa; Pwd=; Initial Catalog=Bank2"

    ''' <summary>
    ''' ExecuteScalar yields the first column of the first matching row. When no row matches it
    ''' yields Nothing, which Convert.ToInt32 turns into 0, so an unknown account reads as a zero
    ''' balance instead of throwing.
    ''' </summary>
    Public Shared Function Balance(ByVal ConnString As String, ByVal Account As String) As Integer
        Using conn As New SqlConnection(ConnString), cmd As New SqlCommand("SELECT Amount FROM Accounts WHERE Description = @Account", conn)
            cmd.Parameters.AddWithValue("@Account", Account)
            conn.Open()
            Return Convert.ToInt32(cmd.ExecuteScalar())
        End Using
    End Function

    ' Runs a transfer of 10 from Karl in Bank1 to Donald in Bank2 and checks that both balances moved.
    Public Shared Sub AssertTransfersTen(ByVal Transfer As Action)
        ' Balances are read just before the action so the checks are relative to whatever earlier
        ' tests left. For example, Karl at 100 and Donald at 50 must end at 90 and 60.
        Dim karl As Integer = Balance(Bank1, "Karl")
        Dim donald As Integer = Balance(Bank2, "Donald")
        Transfer()
        Assert.Equal(karl - 10, Balance(Bank1, "Karl"))
        Assert.Equal(donald + 10, Balance(Bank2, "Donald"))
    End Sub

    <Fact>
    Public Sub ChargeTakesTheAmountOffTheAccount()
        Dim before As Integer = Balance(Bank1, "Karl")
        ' VB cannot start a statement with New, so Call wraps the constructor-and-method
        ' expression.
        Call New k1vb.k1vbcls().charge(Bank1, "Karl", 10)
        Assert.Equal(before - 10, Balance(Bank1, "Karl"))
    End Sub

    <Fact>
    Public Sub CreditAddsTheAmountToTheAccount()
        Dim before As Integer = Balance(Bank2, "Donald")
        Call New gallalio.k2vbcls().credit(Bank2, "Donald", 10)
        Assert.Equal(before + 10, Balance(Bank2, "Donald"))
    End Sub

    <Fact>
    Public Sub TransferCreditsBank2AndChargesBank1()
        AssertTransfersTen(Sub() Assert.True(New kmvb.kmvbcls().transfer(Bank1, Bank2, "Karl", "Donald", 10)))
    End Sub

    <Fact>
    Public Sub UnknownAccountsAndChargesPastTheBalanceFail()
        ' Assert.Throws(Of Exception) passes only for the exact type Exception, not a subclass.
        ' The charge and credit components also word their unknown-account messages differently.
        Assert.Equal("Invalid account or insufficient money.", Assert.Throws(Of Exception)(Sub() Call New k1vb.k1vbcls().charge(Bank1, "Nobody", 10)).Message)
        Assert.Equal("Invalid account.", Assert.Throws(Of Exception)(Sub() Call New gallalio.k2vbcls().credit(Bank2, "Nobody", 10)).Message)
        Dim karl As Integer = Balance(Bank1, "Karl")
        Assert.Contains("CHECK constraint failed", Assert.Throws(Of Exception)(Sub() Call New k1vb.k1vbcls().charge(Bank1, "Karl", karl + 1)).Message)
        Assert.Equal(karl, Balance(Bank1, "Karl"))
    End Sub

    <Fact>
    Public Sub TransferWhoseChargeFailsReportsIt()
        ' A Function lambda is needed because transfer returns a value. The expected message is
        ' the kmvb prefix, a CRLF, then the charge component's own message.
        Dim e As Exception = Assert.Throws(Of Exception)(Function() New kmvb.kmvbcls().transfer(Bank1, Bank2, "Nobody", "Donald", 10))
        Assert.Equal("Error in kmvb:" & vbCrLf & "Invalid account or insufficient money.", e.Message)
    End Sub
End Class
