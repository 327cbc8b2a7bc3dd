' Rows of a test's own in the site's database, for users of its own; removed on Dispose.
Public Class TestData
    Implements IDisposable

    ''' <summary>
    ''' Resolves four directory levels up from the test binaries' folder to the site's SQLite file,
    ''' so tests write to the same database the site reads.
    ''' </summary>
    Private Shared ReadOnly Database As String = IO.Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "../../../../src/App_Data/accessrequests.db")
    ''' <summary>
    ''' Eight hex characters of a new GUID mark every row and user name this instance creates.
    ''' </summary>
    Private ReadOnly tag As String = Guid.NewGuid().ToString("N").Substring(0, 8)
    Private ReadOnly listId As Long

    Public Sub New()
        ' The list's name and tree path are both the tag; the scalar result is the new list's row
        ' id.
        listId = Execute("INSERT INTO PasswordLists (PasswordList, TreePath) VALUES (@Tag, @Tag); SELECT last_insert_rowid()")
    End Sub

    ' A user name of this test's own.
    Public Function User(ByVal name As String) As String
        ' For example, User("alice") returns "alice-" followed by the tag.
        Return name & "-" & tag
    End Function

    ' Adds a request for a password of the list, made by requester on accessDate, with these approvers;
    ' its Reason is the returned text.
    Public Function AddRequest(ByVal requester As String, ByVal accessDate As String, ByVal approvalCount As Integer, ByVal ParamArray approvers As String()) As String
        Dim reason As String = "reason-" & Guid.NewGuid().ToString("N").Substring(0, 8)
        ' Each request gets its own password row in the list, titled with the tag.
        Dim passwordId As Long = Execute("INSERT INTO Passwords (PasswordListID, Title) VALUES (@List, @Tag); SELECT last_insert_rowid()")
        ' NoApprovers is the number of approvers passed, while ApprovalCount is taken as given;
        ' accessDate also fills both the start and the expiry of access.
        Dim requestId As Long = Execute("INSERT INTO AccessRequests (AccessDate, UserID, RequestType, PasswordListID, PasswordID, Reason, Permissions, NoApprovers, ApprovalCount, AccessCommencesAt, AccessExpiresAt) " &
            "VALUES (@Date, @Requester, 'Password', @List, @Password, @Reason, 'View', @NoApprovers, @ApprovalCount, @Date, @Date); SELECT last_insert_rowid()",
            "@Date", accessDate, "@Requester", requester, "@Password", passwordId, "@Reason", reason, "@NoApprovers", approvers.Length, "@ApprovalCount", approvalCount)
        For Each approver As String In approvers
            Execute("INSERT INTO AccessRequestApprovers VALUES (@Request, @Approver)", "@Request", requestId, "@Approver", approver)
        Next
        Return reason
    End Function

    Public Function RequestExists(ByVal reason As String) As Boolean
        ' The reason holds a fresh GUID fragment, so the count is 0 or 1 here.
        Return Execute("SELECT COUNT(*) FROM AccessRequests WHERE Reason = @Reason", "@Reason", reason) = 1
    End Function

    Public Sub Dispose() Implements IDisposable.Dispose
        ' Rows are deleted from approvers up to the list, so each is removed before the row it
        ' points at.
        Execute("DELETE FROM AccessRequestApprovers WHERE AccessRequestID IN (SELECT AccessRequestID FROM AccessRequests WHERE PasswordListID = @List); " &
            "DELETE FROM AccessRequests WHERE PasswordListID = @List; DELETE FROM Passwords WHERE PasswordListID = @List; DELETE FROM PasswordLists WHERE PasswordListID = @List")
    End Sub

    Private Function Execute(ByVal sql As String, ByVal ParamArray parameters As Object()) As Long
        ' Each call opens and closes its own connection.
        Using connection As New SqliteConnection("Data Source=" & Database), command As New SqliteCommand(sql, connection)
            connection.Open()
            ' @Tag and @List are bound on every command, so callers pass only their own name/value
            ' pairs.
            command.Parameters.AddWithValue("@Tag", tag)
            command.Parameters.AddWithValue("@List", listId)
            For i As Integer = 0 To parameters.Length - 1 Step 2
                command.Parameters.AddWithValue(CStr(parameters(i)), parameters(i + 1))
            Next
            ' A statement with no result yields Nothing, which converts to 0.
            Return Convert.ToInt64(command.ExecuteScalar())
        End Using
    End Function

End Class
