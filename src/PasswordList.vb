Namespace Passwordstate

    ' The access requests to the password lists, in the site's database.
    Public Class PasswordList

        ' Every column that the access-request grids bind; a request is pending while its approval
        ' count is below its number of approvers.
        Private Const PendingAccessRequests As String =
            "SELECT r.AccessRequestID, r.AccessDate, r.UserID, r.PasswordID, r.RequestType, l.PasswordList, l.TreePath, l.ImageFileName, " &
            "p.Title, p.UserName AS PasswordUserName, p.Description, r.Reason, r.Permissions, r.NoApprovers, r.ApprovalCount, r.AccessCommencesAt, r.AccessExpiresAt " &
            "FROM AccessRequests r JOIN PasswordLists l ON l.PasswordListID = r.PasswordListID LEFT JOIN Passwords p ON p.PasswordID = r.PasswordID " &
            "WHERE r.ApprovalCount < r.NoApprovers AND "

        ' The pending requests that UserID is an approver of. The number of them is kept in
        ' Session("AccessRequestCount").
        Public Shared Function QueryPendingAccessRequests(ByVal UserID As String) As DataTable

            Dim requests As DataTable = Query(PendingAccessRequests & "r.AccessRequestID IN (SELECT AccessRequestID FROM AccessRequestApprovers WHERE UserID = @UserID) ORDER BY r.AccessDate", UserID)
            HttpContext.Current.Session("AccessRequestCount") = requests.Rows.Count
            Return requests

        End Function

        ' The pending requests that UserID made.
        Public Shared Function QueryMyPendingAccessRequests(ByVal UserID As String) As DataTable

            Return Query(PendingAccessRequests & "r.UserID = @UserID ORDER BY r.AccessDate", UserID)

        End Function

        ' Deletes the request and its approvers.
        Public Shared Sub DeleteAccessRequest(ByVal AccessRequestID As Integer)

            Using connection As SqliteConnection = Connect(), command As New SqliteCommand("DELETE FROM AccessRequestApprovers WHERE AccessRequestID = @AccessRequestID; DELETE FROM AccessRequests WHERE AccessRequestID = @AccessRequestID", connection)
                command.Parameters.AddWithValue("@AccessRequestID", AccessRequestID)
                command.ExecuteNonQuery()
            End Using

        End Sub

        Private Shared Function Query(ByVal sql As String, ByVal UserID As String) As DataTable

            Dim requests As New DataTable()
            Using connection As SqliteConnection = Connect(), command As New SqliteCommand(sql, connection), adapter As New SqliteDataAdapter(command)
                command.Parameters.AddWithValue("@UserID", UserID)
                adapter.Fill(requests)
            End Using
            Return requests

        End Function

        Private Shared Function Connect() As SqliteConnection

            Dim connection As New SqliteConnection(System.Web.Configuration.WebConfigurationManager.ConnectionStrings("AccessRequests").ConnectionString)
            connection.Open()
            Return connection

        End Function

    End Class

End Namespace
