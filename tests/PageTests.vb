' One test a job of create_user.aspx, through the site that run.sh starts.
Public Class PageTests
    ''' <summary>
    ''' The clock ticks make the user names of each test instance unique, so repeated runs don't
    ''' collide with rows left in the database.
    ''' </summary>
    Private ReadOnly Stamp As String = DateTime.Now.Ticks.ToString

    Private Shared Function SignedIn(Optional ByVal name As String = "admin", Optional ByVal pass As String = "admin") As Browser
        Dim b As New Browser
        ' Without a session the page shows the login form, and the credentials posted to it lead
        ' back to create_user.aspx.
        b.Open("create_user.aspx")
        b.Post("TextBox1", name, "TextBox2", pass, "cmdLogin", "Login")
        Return b
    End Function

    Private Shared Function Insert(ByVal b As Browser, ByVal name As String) As String
        ' Drop02 value 052 is the "User" type option, and TextBox7 carries the password.
        Return b.Post("TextBox2", name, "TextBox7", "pw", "Drop02", "052", "cmdSubmit", "Insert")
    End Function

    ' The grid's rows (code, name, type) after a search filtered on the user name.
    Private Shared Function Find(ByVal b As Browser, ByVal name As String) As MatchCollection
        ' Search opens the search panel, and Filter then narrows the grid to names containing the
        ' given text.
        b.Post("cmdSearch", "Search")
        Return Rows(b.Post("DropSearch", "UserName", "TxtSearch", name, "cmdFilter", "Filter"))
    End Function

    Private Shared Function Rows(ByVal html As String) As MatchCollection
        ' Matches only grid rows whose first cell is a six-digit user code.
        Return Regex.Matches(html, "<td>(\d{6})</td><td>([^<]*)</td><td>([^<]*)</td>")
    End Function

    <Fact>
    Public Sub SignInSendsTheVisitorToLoginRefusesAWrongPasswordAndComesBack()
        Dim b As New Browser
        Assert.Contains("id=""cmdLogin""", b.Open("create_user.aspx"))
        Assert.Contains("Invalid Login ID or Password", b.Post("TextBox1", "admin", "TextBox2", "wrong", "cmdLogin", "Login"))
        Assert.Contains("::CSE:: Create User", b.Post("TextBox1", "admin", "TextBox2", "admin", "cmdLogin", "Login"))
    End Sub

    <Fact>
    Public Sub OpenedPageShowsMenuUserTypesAndSearchFields()
        Dim b = SignedIn()
        Assert.Contains("<a href=""create_user.aspx"">", b.Html)
        Assert.Contains("<option value=""052"">User</option>", b.Html)
        Assert.Contains("value=""Insert"" id=""cmdSubmit""", b.Html)
        Dim list = Regex.Match(b.Post("cmdSearch", "Search"), "name=""DropSearch"".*?</select>", RegexOptions.Singleline).Value
        Assert.Equal({"UserCode", "UserName", "Data"}, Regex.Matches(list, "value=""(\w*)""").Select(Function(m) m.Groups(1).Value))
    End Sub

    <Fact>
    Public Sub InsertGivesTheNextCodesAndRefusesADuplicateName()
        Dim b = SignedIn()
        Assert.Contains("Insert Successfully", Insert(b, Stamp & "a"))
        Assert.Contains("Insert Successfully", Insert(b, Stamp & "b"))
        ' A leading space and a capital letter must still count as the name already inserted with
        ' "a".
        Assert.Contains("Duplicate Login ID, Please Try Again", Insert(b, " " & Stamp & "A"))
        Dim found = Find(b, Stamp)
        Assert.Equal(2, found.Count)
        ' The second code must be one more than the first, for example 000041 then 000042.
        Assert.Equal(Format(CInt(found(0).Groups(1).Value) + 1, "000000"), found(1).Groups(1).Value)
    End Sub

    <Fact>
    Public Sub SearchFiltersSortsAndPagesTheGrid()
        Dim b = SignedIn()
        ' Eleven users, 00 to 10, one more than the grid shows on a page.
        For i = 0 To 10
            Insert(b, Stamp & Format(i, "00"))
        Next
        Assert.Contains("<td>admin</td><td>Administrator</td>", b.Post("cmdSearch", "Search"))
        ' Only ten of the eleven matches fit on the first page.
        Assert.Equal(10, Find(b, Stamp).Count)
        Assert.Equal(Stamp & "00", Rows(b.Post("__EVENTTARGET", "GV", "__EVENTARGUMENT", "Sort$UserName"))(0).Groups(2).Value)
        SignedIn() ' another user opening the page leaves this one's sort alone
        ' A second sort on the same column reverses the order, which proves this session's sort
        ' survived another user signing in.
        Assert.Equal(Stamp & "10", Rows(b.Post("__EVENTTARGET", "GV", "__EVENTARGUMENT", "Sort$UserName"))(0).Groups(2).Value)
        Dim last = Rows(b.Post("__EVENTTARGET", "GV", "__EVENTARGUMENT", "Page$2"))
        ' With the order reversed, page 2 holds only the eleventh row, 00.
        Assert.Equal(Stamp & "00", Assert.Single(last).Groups(2).Value)
    End Sub

    <Fact>
    Public Sub SelectedUserIsLoadedResetUpdatedAndDeleted()
        Dim b = SignedIn()
        Insert(b, Stamp)
        Find(b, Stamp)
        Assert.DoesNotContain("id=""SearchPanel""", b.Post("cmdSearchClose", "Close"))
        Find(b, Stamp)
        ' Selecting the first row loads that user into the form, switches the button to Update and
        ' hides the grid.
        b.Post("__EVENTTARGET", "GV", "__EVENTARGUMENT", "Select$0")
        Assert.Contains("value=""" & Stamp & """ name=""TextBox2""", b.Html)
        Assert.Contains("<option selected=""selected"" value=""052"">", b.Html)
        Assert.Contains("value=""Update"" id=""cmdSubmit""", b.Html)
        Assert.DoesNotContain("id=""GV""", b.Html)
        ' Reset empties the form and removes the Delete button.
        Assert.DoesNotContain("id=""cmdDelete""", b.Post("cmdReset", "Reset"))
        Assert.Contains("<input type=""text"" name=""TextBox2""", b.Html)
        Find(b, Stamp)
        b.Post("__EVENTTARGET", "GV", "__EVENTARGUMENT", "Select$0")
        ' The password box is left empty, so only the name changes.
        Assert.Contains("Update Successfully", b.Post("TextBox2", Stamp & "x", "cmdSubmit", "Update"))
        Assert.Equal(Stamp & "x", Find(b, Stamp)(0).Groups(2).Value)
        Assert.Contains("::CSE:: Create User", SignedIn(Stamp & "x", "pw").Html) ' an empty password box keeps the password
        b.Post("__EVENTTARGET", "GV", "__EVENTARGUMENT", "Select$0")
        ' The grid is still showing after the last Find, so row 0 can be selected again and
        ' deleted.
        Assert.Contains("Delete Successfully", b.Post("cmdDelete", "Delete"))
        Assert.Empty(Find(b, Stamp))
    End Sub
End Class
