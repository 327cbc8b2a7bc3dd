' The page's jobs, tried through the running site.
Public Class PageTests

    <Fact>
    Public Sub SignedOutVisitorSignsInAndReturnsToThePage()
        Dim browser As New Browser()
        browser.Open(Browser.PagePath)
        ' With no UserID in the session the page redirects to sign-in, with ReturnUrl encoded by
        ' HttpUtility.UrlEncode as Common.QuerySessionStatus does, so the expected text is built
        ' the same way.
        Assert.EndsWith("/signin.aspx?ReturnUrl=" & System.Web.HttpUtility.UrlEncode(Browser.PagePath), browser.Location)

        browser.SignIn("someone")
        Assert.Contains("Access Requests For Me To Approve", browser.Html)
        Assert.Contains("My Pending Access Requests", browser.Html)
    End Sub

    <Fact>
    Public Sub ApproverSeesExactlyThePendingRequestsToApproveAndRefreshCountsThem()
        Using data As New TestData()
            Dim approver As String = data.User("approver")
            ' Reading the third argument as the approval count: one approval out of two approvers
            ' stays pending under the ApprovalCount below NoApprovers rule, one out of one does
            ' not, and the third request never names this approver, so only the first belongs in
            ' Grid1.
            Dim pending As String = data.AddRequest(data.User("requester"), "2026-12-01 09:30:00", 1, approver, data.User("other"))
            Dim approved As String = data.AddRequest(data.User("requester"), "2026-12-02 09:30:00", 1, approver)
            Dim othersOnly As String = data.AddRequest(data.User("requester"), "2026-12-03 09:30:00", 0, data.User("other"))
            Dim browser As New Browser()
            browser.SignIn(approver)

            Assert.Contains(pending, browser.Grid1)
            Assert.DoesNotContain(approved, browser.Grid1)
            Assert.DoesNotContain(othersOnly, browser.Grid1)
            ' Grid2 lists only requests that the signed-in user made, and the approver made none.
            Assert.DoesNotContain(pending, browser.Grid2)

            ' An empty postback to RadAjaxManager1 is the refresh, and the count it passes to the
            ' top window is 1, the single request the approver can act on.
            browser.PostBack("RadAjaxManager1", "")
            Assert.Contains("top.updatePendingAccessRequestsCount('1');", browser.Html)
        End Using
    End Sub

    <Fact>
    Public Sub MyPendingRequestsShowTheirDatesInTheUsersCultureOrElseTheSystems()
        Using data As New TestData()
            Dim requester As String = data.User("requester")
            Dim pending As String = data.AddRequest(requester, "2026-12-01 09:30:00", 0, data.User("approver"))
            Dim approved As String = data.AddRequest(requester, "2026-12-02 09:30:00", 1, data.User("approver"))
            Dim browser As New Browser()

            browser.SignIn(requester)
            Assert.Contains(pending, browser.Grid2)
            Assert.DoesNotContain(approved, browser.Grid2)
            ' The requester signed in with no culture of their own, so AccessDate is shown in
            ' en-US, the system culture that the sign-in form sends.
            Assert.Contains(">12/1/2026 9:30:00 AM<", browser.Grid2)

            ' Signing in again in the same session replaces its values, and de-DE puts the day
            ' first with a 24-hour clock.
            browser.SignIn(requester, "de-DE")
            Assert.Contains(">01.12.2026 09:30:00<", browser.Grid2)
        End Using
    End Sub

    <Fact>
    Public Sub RequestingUsersLinkOpensTheRequestToProcess()
        Using data As New TestData()
            Dim approver As String = data.User("approver")
            data.AddRequest(data.User("requester"), "2026-12-01 09:30:00", 0, approver)
            Dim browser As New Browser()
            browser.SignIn(approver)

            ' Targets the first row's LinkButton1 by its UniqueID. The grid rebinds on load when
            ' the target lies inside it, so the button exists when its click is raised.
            browser.PostBack("RadGrid1$i0$LinkButton1", "")
            Assert.EndsWith("/passwords/shared/processaccessrequest.aspx", browser.Location)
        End Using
    End Sub

    <Fact>
    Public Sub DeleteRemovesThatRowsRequestAndSaysSo()
        Using data As New TestData()
            Dim requester As String = data.User("requester")
            Dim first As String = data.AddRequest(requester, "2026-12-01 09:30:00", 0, data.User("approver"))
            Dim second As String = data.AddRequest(requester, "2026-12-02 09:30:00", 0, data.User("approver"))
            Dim browser As New Browser()
            browser.SignIn(requester)
            Assert.Contains("var grid = $find(""RadGrid2"");", browser.Html)

            ' Row i1 is the later request, because the query orders rows by AccessDate, and menu
            ' path 0:0 picks the first child of the row menu's first item.
            browser.PostBack("RadGrid2$i1$RadMenu2", "0:0")
            Assert.False(data.RequestExists(second))
            Assert.True(data.RequestExists(first))
            Assert.Contains(first, browser.Grid2)
            Assert.DoesNotContain(second, browser.Grid2)
            Assert.Contains("displayPopupMessage('Access Request Successfully Deleted');", browser.Html)
        End Using
    End Sub

    <Fact>
    Public Sub GridsPageByTenAndSortUntilARefreshClearsTheSort()
        Using data As New TestData()
            Dim approver As String = data.User("approver")
            Dim reasons As New List(Of String)
            ' Eleven requests one day apart. With ten to a page, page 0 holds reasons 0 to 9 and
            ' page 1 holds only reason 10.
            For day As Integer = 10 To 20
                reasons.Add(data.AddRequest(data.User("requester"), "2026-11-" & day & " 09:00:00", 0, approver))
            Next
            Dim browser As New Browser()
            browser.SignIn(approver)
            Assert.Contains(reasons(9), browser.Grid1)
            Assert.DoesNotContain(reasons(10), browser.Grid1)

            browser.PostBack("RadGrid1", "Page$1")
            Assert.Contains(reasons(10), browser.Grid1)
            Assert.DoesNotContain(reasons(9), browser.Grid1)

            ' Going back to page 0 comes first, because sorting leaves the page index where it is.
            ' The first Sort click sorts ascending and the second descending, so page 0 then holds
            ' reasons 10 down to 1 and pushes reason 0 to page 1.
            browser.PostBack("RadGrid1", "Page$0")
            browser.PostBack("RadGrid1", "Sort$AccessDate")
            browser.PostBack("RadGrid1", "Sort$AccessDate")
            Assert.Contains(reasons(10), browser.Grid1)
            Assert.DoesNotContain(reasons(0), browser.Grid1)

            ' The refresh drops the sort, which brings reason 0 back to the first page, and it
            ' counts all eleven pending requests.
            browser.PostBack("RadAjaxManager1", "")
            Assert.Contains(reasons(0), browser.Grid1)
            Assert.Contains("top.updatePendingAccessRequestsCount('11');", browser.Html)
        End Using
    End Sub

    <Fact>
    Public Sub ApproversFilterMenuKeepsTheElevenOptionsThatInitNames()
        Dim browser As New Browser()
        browser.SignIn("someone")
        ' The filter menu renders as a hidden div holding one item per GridKnownFunction, eighteen
        ' in all, each a link without href because its PostBack is False. Only the first eleven,
        ' in enum order, are expected to remain.
        Dim filterMenu As String = Regex.Match(browser.Grid1, "display:none;"">(.*?)</div>", RegexOptions.Singleline).Groups(1).Value
        Dim options As String() = Regex.Matches(filterMenu, "<a>(\w+)</a>").Cast(Of Match)().Select(Function(m) m.Groups(1).Value).ToArray()
        Assert.Equal({"NoFilter", "Contains", "DoesNotContain", "StartsWith", "EndsWith", "EqualTo", "NotEqualTo", "GreaterThan", "LessThan", "GreaterThanOrEqualTo", "LessThanOrEqualTo"}, options)
    End Sub

End Class
