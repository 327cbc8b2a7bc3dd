' Shows two grids of pending access requests for the session user. RadGrid1 lists rows from
' PasswordList.QueryPendingAccessRequests and RadGrid2 lists rows from
' QueryMyPendingAccessRequests, both keyed on Session("UserID"), and both format their date
' columns by the same culture rule. Processing a RadGrid1 row stores its request ID in session and
' redirects to processaccessrequest.aspx. Deleting from a RadGrid2 row menu deletes the request
' and rebinds both grids. An AJAX request resets and rebinds RadGrid1, then passes
' Session("AccessRequestCount") to a script on the top window.
Imports Passwordstate
Imports Telerik.Web.UI

Partial Public Class passwords_shared_viewpendingaccessrequests
    Inherits System.Web.UI.Page

    Protected WithEvents litHead As System.Web.UI.WebControls.Literal
    Protected WithEvents RadCodeBlock1 As Telerik.Web.UI.RadCodeBlock
    Protected WithEvents Head1 As System.Web.UI.HtmlControls.HtmlHead
    Protected WithEvents RadScriptManager1 As Telerik.Web.UI.RadScriptManager
    Protected WithEvents RadAjaxManager1 As Telerik.Web.UI.RadAjaxManager
    Protected WithEvents Image2 As System.Web.UI.WebControls.Image
    Protected WithEvents Image3 As System.Web.UI.WebControls.Image
    Protected WithEvents RadGrid1 As Telerik.Web.UI.RadGrid
    Protected WithEvents Image1 As System.Web.UI.WebControls.Image
    Protected WithEvents RadGrid2 As Telerik.Web.UI.RadGrid
    Protected WithEvents MainPanel As Telerik.Web.UI.RadAjaxPanel
    Protected WithEvents PopUpMessage As System.Web.UI.HtmlControls.HtmlGenericControl
    Protected WithEvents form1 As System.Web.UI.HtmlControls.HtmlForm

    ''' <summary>
    ''' RadGrid2's ItemDataBound is attached here rather than with Handles, so the menu values are
    ''' filled on every bind, including the rebinds done after a delete.
    ''' </summary>
    Protected Sub Page_Init(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Init

        AddHandler RadGrid2.ItemDataBound, AddressOf RadGrid2_ItemDataBound

    End Sub

    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load

        ' Runs only on the first load, so postbacks from the grids and menu skip the session
        ' check, the styling and the flag reset.
        If Page.IsPostBack = False Then

            Common.QuerySessionStatus(Page.Request.Url.AbsolutePath)
            litHead.Text = Environment.NewLine & Common.ReturnCSSStyling()
            ' The flag is stored as the string "False", not as a Boolean.
            Session("ViewAccessRequests") = "False"

        End If

    End Sub

    Protected Sub RadGrid2_ItemDataBound(ByVal sender As Object, ByVal e As Telerik.Web.UI.GridItemEventArgs)

        If TypeOf e.Item Is GridDataItem Then

            ' The Delete item carries its row's request in the same "AccessRequestID¿PasswordID" form
            ' as the CommandArgument of RadGrid1's LinkButton.
            Dim RadMenu2 As RadMenu = CType(e.Item.FindControl("RadMenu2"), RadMenu)
            ' Only PasswordID is HTML-encoded. RadMenu2_ItemClick reads just the first part. For
            ' example, request 12 with password 7 gives "12¿7".
            RadMenu2.Items(0).Items(0).Value = String.Format("{0}¿{1}", DataBinder.Eval(e.Item.DataItem, "AccessRequestID"), HttpUtility.HtmlEncode(DataBinder.Eval(e.Item.DataItem, "PasswordID")))

        End If

    End Sub

    ''' <summary>
    ''' Dispatch uses the item's display text, so the branch runs only while the menu item's text is
    ''' exactly "Delete".
    ''' </summary>
    Protected Sub RadMenu2_ItemClick(ByVal sender As Object, ByVal e As Telerik.Web.UI.RadMenuEventArgs)

        Dim value() As String = e.Item.Value.Split("¿"c)

        Select Case e.Item.Text

            Case "Delete"

                PasswordList.DeleteAccessRequest(value(0))
                ' Both grids are rebound so that neither keeps showing the deleted request.
                RadGrid1.Rebind()
                RadGrid2.Rebind()
                Dim strToShow As String = "displayPopupMessage('Access Request Successfully Deleted');"
                ' Startup scripts with the same type and key are registered only once per
                ' response.
                System.Web.UI.ScriptManager.RegisterStartupScript(Me, Me.GetType(), "runJavaScript", strToShow, True)

        End Select

    End Sub

    Protected Sub RadGrid1_ItemCommand(ByVal source As Object, ByVal e As Telerik.Web.UI.GridCommandEventArgs) Handles RadGrid1.ItemCommand

        Select Case e.CommandName

            Case "ProcessAccessRequest"

                ' Only the request ID part is kept; the PasswordID after the separator is ignored
                ' here.
                Dim value() As String = e.CommandArgument.ToString.Split("¿"c)
                Session("AccessRequestID") = value(0)
                ' Redirect ends the current request by default, so nothing after it in this
                ' handler runs.
                Response.Redirect("processaccessrequest.aspx")

        End Select

    End Sub

    Protected Sub RadGrid1_NeedDataSource(ByVal source As Object, ByVal e As Telerik.Web.UI.GridNeedDataSourceEventArgs) Handles RadGrid1.NeedDataSource

        RadGrid1.DataSource = PasswordList.QueryPendingAccessRequests(Session("UserID"))

        Dim AccessDate As GridBoundColumn = CType(RadGrid1.Columns.FindByUniqueName("AccessDate"), GridBoundColumn)
        Dim AccessExpiresAt As GridBoundColumn = CType(RadGrid1.Columns.FindByUniqueName("AccessExpiresAt"), GridBoundColumn)
        Dim AccessCommencesAt As GridBoundColumn = CType(RadGrid1.Columns.FindByUniqueName("AccessCommencesAt"), GridBoundColumn)

        ' A non-empty user culture wins; otherwise the session's general culture is used. Passing
        ' False means the server's regional overrides do not change the patterns. For "en-US" the
        ' format becomes "{0:M/d/yyyy h:mm:ss tt}".
        If Session("UserCultureInfo").ToString <> "" Then
            Dim myFormatInfo As System.Globalization.DateTimeFormatInfo = New System.Globalization.CultureInfo(Session("UserCultureInfo").ToString, False).DateTimeFormat
            AccessDate.DataFormatString = "{0:" & myFormatInfo.ShortDatePattern & " " & myFormatInfo.LongTimePattern & "}"
            AccessExpiresAt.DataFormatString = "{0:" & myFormatInfo.ShortDatePattern & " " & myFormatInfo.LongTimePattern & "}"
            AccessCommencesAt.DataFormatString = "{0:" & myFormatInfo.ShortDatePattern & " " & myFormatInfo.LongTimePattern & "}"

        Else
            Dim myFormatInfo As System.Globalization.DateTimeFormatInfo = New System.Globalization.CultureInfo(Session("CultureInfo").ToString, False).DateTimeFormat
            AccessDate.DataFormatString = "{0:" & myFormatInfo.ShortDatePattern & " " & myFormatInfo.LongTimePattern & "}"
            AccessExpiresAt.DataFormatString = "{0:" & myFormatInfo.ShortDatePattern & " " & myFormatInfo.LongTimePattern & "}"
            AccessCommencesAt.DataFormatString = "{0:" & myFormatInfo.ShortDatePattern & " " & myFormatInfo.LongTimePattern & "}"

        End If

    End Sub

    ''' <summary>
    ''' Sorting and grouping are cleared before the rebind, so the refreshed list comes back in its
    ''' default order and layout.
    ''' </summary>
    Protected Sub RadAjaxManager1_AjaxRequest(ByVal sender As Object, ByVal e As Telerik.Web.UI.AjaxRequestEventArgs) Handles RadAjaxManager1.AjaxRequest

        RadGrid1.MasterTableView.SortExpressions.Clear()
        RadGrid1.MasterTableView.GroupByExpressions.Clear()
        RadGrid1.Rebind()

        ' The count is whatever the session holds at this point and is placed inside single quotes
        ' in the script text.
        Dim str As String = "top.updatePendingAccessRequestsCount('" & Session("AccessRequestCount") & "');"
        System.Web.UI.ScriptManager.RegisterStartupScript(Me, Me.GetType(), "viewAccessRequest", str, True)

    End Sub

    ''' <summary>
    ''' The filter menu is trimmed once at Init. Only the operators named below stay, and every
    ''' other entry is removed.
    ''' </summary>
    Private Sub RadGrid1_Init(ByVal sender As Object, ByVal e As System.EventArgs) Handles RadGrid1.Init

        Dim filterMenu As GridFilterMenu = RadGrid1.FilterMenu

        Dim i As Integer = 0

        ' i advances only when an item is kept, because RemoveAt shifts later items down. For
        ' example, with [NoFilter, Between, Contains], Between at index 1 is removed and Contains
        ' moves to index 1, where it is checked next.
        While i < filterMenu.Items.Count

            ' Or (not OrElse) evaluates every comparison, but the outcome is the same.
            If filterMenu.Items(i).Text = "NoFilter" _
              Or filterMenu.Items(i).Text = "Contains" _
              Or filterMenu.Items(i).Text = "DoesNotContain" _
              Or filterMenu.Items(i).Text = "StartsWith" _
              Or filterMenu.Items(i).Text = "EndsWith" _
              Or filterMenu.Items(i).Text = "EqualTo" _
              Or filterMenu.Items(i).Text = "NotEqualTo" _
              Or filterMenu.Items(i).Text = "GreaterThan" _
              Or filterMenu.Items(i).Text = "LessThan" _
              Or filterMenu.Items(i).Text = "GreaterThanOrEqualTo" _
              Or filterMenu.Items(i).Text = "LessThanOrEqualTo" _
            Then

                i = i + 1

            Else

                filterMenu.Items.RemoveAt(i)

            End If

        End While

    End Sub

    Private Sub RadGrid2_NeedDataSource(ByVal sender As Object, ByVal e As Telerik.Web.UI.GridNeedDataSourceEventArgs) Handles RadGrid2.NeedDataSource

        ' This grid uses the same date-formatting rule as RadGrid1, so a change to one block must
        ' be mirrored in the other.
        RadGrid2.DataSource = PasswordList.QueryMyPendingAccessRequests(Session("UserID"))

        Dim AccessDate As GridBoundColumn = CType(RadGrid2.Columns.FindByUniqueName("AccessDate"), GridBoundColumn)
        Dim AccessExpiresAt As GridBoundColumn = CType(RadGrid2.Columns.FindByUniqueName("AccessExpiresAt"), GridBoundColumn)
        Dim AccessCommencesAt As GridBoundColumn = CType(RadGrid2.Columns.FindByUniqueName("AccessCommencesAt"), GridBoundColumn)

        If Session("UserCultureInfo").ToString <> "" Then
            Dim myFormatInfo As System.Globalization.DateTimeFormatInfo = New System.Globalization.CultureInfo(Session("UserCultureInfo").ToString, False).DateTimeFormat
            AccessDate.DataFormatString = "{0:" & myFormatInfo.ShortDatePattern & " " & myFormatInfo.LongTimePattern & "}"
            AccessExpiresAt.DataFormatString = "{0:" & myFormatInfo.ShortDatePattern & " " & myFormatInfo.LongTimePattern & "}"
            AccessCommencesAt.DataFormatString = "{0:" & myFormatInfo.ShortDatePattern & " " & myFormatInfo.LongTimePattern & "}"
        Else
            Dim myFormatInfo As System.Globalization.DateTimeFormatInfo = New System.Globalization.CultureInfo(Session("CultureInfo").ToString, False).DateTimeFormat
            AccessDate.DataFormatString = "{0:" & myFormatInfo.ShortDatePattern & " " & myFormatInfo.LongTimePattern & "}"
            AccessExpiresAt.DataFormatString = "{0:" & myFormatInfo.ShortDatePattern & " " & myFormatInfo.LongTimePattern & "}"
            AccessCommencesAt.DataFormatString = "{0:" & myFormatInfo.ShortDatePattern & " " & myFormatInfo.LongTimePattern & "}"
        End If

    End Sub

End Class
