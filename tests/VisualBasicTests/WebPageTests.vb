Imports System.Collections.Specialized
Imports System.Net
Imports System.Text.RegularExpressions

' WebForm1.aspx through its host (nginx and fastcgi-mono-server4), which the test command starts.
Public Class WebPageTests
    Private Const Page As String = "http://localhost:8080/WebForm1.aspx"

    ' Loads the page, then posts its form back through the Transfer button; returns lblResult's text.
    Private Shared Function Transfer(ByVal Account1 As String, ByVal Account2 As String) As String
        Using client As New WebClient
            Dim fields As New NameValueCollection
            ' The first GET supplies the page's hidden fields, whose names start with two
            ' underscores, and they are echoed back so the server accepts the post as a post-back
            ' of that page. The pattern relies on the attributes appearing in the order name, id,
            ' value.
            For Each hidden As Match In Regex.Matches(client.DownloadString(Page), "name=""(__\w+)"" id=""\w+"" value=""([^""]*)""")
                fields.Add(hidden.Groups(1).Value, hidden.Groups(2).Value)
            Next
            fields.Add("txtConn1", ComponentTests.Bank1)
            fields.Add("txtConn2", ComponentTests.Bank2)
            fields.Add("txtAccount1", Account1)
            fields.Add("txtAccount2", Account2)
            fields.Add("txtAmount", "10")
            ' Posting the button's name with its caption is what makes the page run the Transfer
            ' click handler.
            fields.Add("cmdTransfer", "Transfer")
            Dim reply As String = Text.Encoding.UTF8.GetString(client.UploadValues(Page, fields))
            ' If the span is absent the match fails and an empty string is returned, so the
            ' callers' StartsWith checks fail instead of throwing.
            Return Regex.Match(reply, "<span id=""lblResult"">(.*)</span>").Groups(1).Value
        End Using
    End Function

    <Fact>
    Public Sub TransferBetweenGoodAccountsMovesBothBalances()
        ComponentTests.AssertTransfersTen(Sub() Assert.StartsWith("Success (", Transfer("Karl", "Donald")))
    End Sub

    <Fact>
    Public Sub TransferFromAnUnknownAccountReportsTheFailure()
        Dim result As String = Transfer("Nobody", "Donald")
        Assert.StartsWith("Failure (", result)
        Assert.EndsWith("<BR>Invalid account or insufficient money.", result)
    End Sub
End Class
