Imports System.Threading

' The two windows as their programs build them, driven through their buttons under Xvfb.
Public Class WindowTests

    ' Closes each message box that the window opens, as a user would press OK.
    Private Shared Function CloseMessageBoxes(ByVal Main As Form) As Windows.Forms.Timer
        ' A Windows Forms timer ticks on the UI thread. It fires only while messages are being
        ' pumped, whether by a modal loop or by Application.DoEvents.
        Dim closer As New Windows.Forms.Timer With {.Interval = 200}
        AddHandler closer.Tick, Sub()
                                    ' The open forms are copied with ToList first because closing
                                    ' a form changes Application.OpenForms during the loop.
                                    For Each open As Form In Application.OpenForms.Cast(Of Form).ToList()
                                        If open IsNot Main Then open.Close()
                                    Next
                                End Sub
        closer.Start()
        ' The caller disposes the timer in a Using block, which stops the ticks once its clicks
        ' are done.
        Return closer
    End Function

    ' Lets the window's timer run until Shown is true, for at most 10 seconds.
    Private Shared Sub WaitUntil(ByVal Shown As Func(Of Boolean))
        Dim deadline As Date = Date.Now.AddSeconds(10)
        ' The test holds the UI thread, so DoEvents is what lets the window's own timer fire and
        ' refresh its grids. Reaching the deadline does not fail here; callers assert afterwards.
        Do While Not Shown() AndAlso Date.Now < deadline
            Application.DoEvents()
            Thread.Sleep(50)
        Loop
    End Sub

    <Fact>
    Public Sub CompTestTransferButtonMovesBothBalances()
        Using window As New CompTest.MainForm
            window.Show()
            Using closer As Windows.Forms.Timer = CloseMessageBoxes(window)
                ' PerformClick runs the click handler synchronously. The button is found by name
                ' among the window's direct controls, and CType throws if it is missing.
                ComponentTests.AssertTransfersTen(Sub() CType(window.Controls("cmdkmvb"), Button).PerformClick())
            End Using
        End Using
    End Sub

    <Fact>
    Public Sub CompTestMovesNoMoneyForAnAmountThatIsNotANumber()
        ' Karl's balance is read before the window exists and compared after it is disposed, so
        ' nothing the window does on an amount of "ten" may change it.
        Dim karl As Integer = ComponentTests.Balance(ComponentTests.Bank1, "Karl")
        Using window As New CompTest.MainForm
            window.Show()
            window.Controls("txtAmount").Text = "ten"
            Using closer As Windows.Forms.Timer = CloseMessageBoxes(window)
                CType(window.Controls("cmdk1cs"), Button).PerformClick()
            End Using
        End Using
        Assert.Equal(karl, ComponentTests.Balance(ComponentTests.Bank1, "Karl"))
    End Sub

    <Fact>
    Public Sub BankMonitorShowsBothBanksAndFollowsThem()
        Using window As New BankMonitor.MainForm
            window.Show()
            Dim startStop As Button = CType(window.Controls("cmdStartStop"), Button)
            Dim grid1 As DataGrid = CType(window.Controls("dgBanca1"), DataGrid)
            Dim grid2 As DataGrid = CType(window.Controls("dgBanca2"), DataGrid)
            ' The lambda rereads the grid's current DataTable on every call, because each refresh
            ' may bind a new one. Index (0) throws if Karl's row is absent.
            Dim karlShown = Function() CType(grid1.DataSource, DataTable).Select("Description = 'Karl'")(0)("Amount")
            ' 1 is the lowest rate that the window accepts, as the range test shows.
            window.Controls("txtRefresh").Text = "1"
            startStop.PerformClick()

            ' Starting must lock the connection box and bind both grids at once, so the two-row
            ' count is checked without waiting.
            Assert.False(window.Controls("txtConn1").Enabled)
            Assert.Equal(2, CType(grid1.DataSource, DataTable).Rows.Count)
            Assert.Equal(ComponentTests.Balance(ComponentTests.Bank2, "Donald"), CInt(CType(grid2.DataSource, DataTable).Select("Description = 'Donald'")(0)("Amount")))
            ' The charge goes straight through the component, so only a later refresh can bring
            ' the grid in line with the new balance.
            Call New k1vb.k1vbcls().charge(ComponentTests.Bank1, "Karl", 10)
            Dim karl As Integer = ComponentTests.Balance(ComponentTests.Bank1, "Karl")
            WaitUntil(Function() CInt(karlShown()) = karl)
            Assert.Equal(karl, CInt(karlShown()))

            ' A second click stops monitoring, unbinds both grids and unlocks the connection box.
            startStop.PerformClick()
            Assert.Null(grid1.DataSource)
            Assert.Null(grid2.DataSource)
            Assert.True(window.Controls("txtConn1").Enabled)
        End Using
    End Sub

    <Fact>
    Public Sub BankMonitorGoesOnAfterAFailedStartOrRefresh()
        Using window As New BankMonitor.MainForm
            window.Show()
            Dim startStop As Button = CType(window.Controls("cmdStartStop"), Button)
            Dim grid1 As DataGrid = CType(window.Controls("dgBanca1"), DataGrid)
            Dim conn1 As Control = window.Controls("txtConn1")
            Dim bank1 As String = conn1.Text
            ' The catalog swap points at a database the tests never create. ConnectRetryCount=0
            ' stops SqlClient from retrying the failed open, so the failure comes back sooner.
            Dim noBank As String = bank1.Replace("Bank1", "Bank3") & "; ConnectRetryCount=0"
            Dim rowsShownBecome = Sub(count As Integer)
                                      WaitUntil(Function() CType(grid1.DataSource, DataTable).Rows.Count = count)
                                      Assert.Equal(count, CType(grid1.DataSource, DataTable).Rows.Count)
                                  End Sub
            window.Controls("txtRefresh").Text = "1"
            conn1.Text = noBank
            Using closer As Windows.Forms.Timer = CloseMessageBoxes(window)
                startStop.PerformClick()
            End Using
            ' After the failed start the window must still be stopped, with its box unlocked and
            ' its button offering to start.
            Assert.True(conn1.Enabled)
            Assert.Equal("Start Monitoring", startStop.Text)

            conn1.Text = bank1
            startStop.PerformClick()
            rowsShownBecome(2)
            ' A refresh that fails clears the grid; the next one fills it again.
            conn1.Text = noBank
            rowsShownBecome(0)
            conn1.Text = bank1
            rowsShownBecome(2)
            ' Monitoring is stopped before disposal so its timer does not keep refreshing.
            startStop.PerformClick()
        End Using
    End Sub

    <Fact>
    Public Sub BankMonitorRefusesRefreshRatesOutside1To100()
        Using window As New BankMonitor.MainForm
            window.Show()
            Dim startStop As Button = CType(window.Controls("cmdStartStop"), Button)
            Using closer As Windows.Forms.Timer = CloseMessageBoxes(window)
                ' "abc" is not a number and "101" is above 100. Each click must leave the window
                ' stopped with its grid unbound.
                For Each rate As String In {"abc", "101"}
                    window.Controls("txtRefresh").Text = rate
                    startStop.PerformClick()
                    Assert.Equal("Start Monitoring", startStop.Text)
                    Assert.Null(CType(window.Controls("dgBanca1"), DataGrid).DataSource)
                Next
            End Using
        End Using
    End Sub
End Class
