Imports MySql.Data.MySqlClient
Imports System.Web.UI.WebControls

Partial Class _createuser
    Inherits System.Web.UI.Page
    ''' <summary>
    ''' Command object reused by the delete handler; it is built fresh each time against
    ''' objDataClass.db.
    ''' </summary>
    Dim MySqlCmd As MySqlCommand
    ''' <summary>
    ''' Holds the SQL text for whichever handler is running; each handler overwrites it before use,
    ''' so no query carries over between handlers.
    ''' </summary>
    Dim MySqlInf As String
    Private objDataClass As New myDataClass
    Public mpassUserType As String
    Public mPassUserCode As String
    Public mpassUesrName As String
    Public mUserPanel As String
    ''' <summary>
    ''' Sort column and direction for the grid, restored from ViewState on every load. mOrder keeps
    ''' a leading space so it can be appended directly, e.g. "UserName" &amp; " asc" gives "UserName
    ''' asc".
    ''' </summary>
    Private mSort As String
    Private mOrder As String

    ''' <summary>
    ''' Cached search result, kept in Session so paging, sorting and filtering can rebind without
    ''' querying the database again.
    ''' </summary>
    Private MyDataView As DataView

    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        ' An unauthenticated visitor is sent to the login page, with this page recorded as the
        ' place to return to.
        If Session.Item("Login") = False Then
            Session.Item("mLastLink") = "create_user.aspx"
            Response.Redirect("Login.aspx")
        End If
        Me.Title = "::CSE:: Create User"
        Set_Variable()
        ' Sort state must be restored before any event handler runs, because GV_Sorting and
        ' Grid_Databind read these fields.
        mSort = ViewState("mSort")
        mOrder = ViewState("mOrder")
        MyDataView = Session.Item("MyDataView")
        If Page.IsPostBack = False Then
            Me.Title = "::CSE:: Create User"
            ' On the first request mOrder starts at " desc", so the first click on a column header
            ' flips it to ascending.
            mSort = ""
            mOrder = " desc"
            Reset_Text()
            Combo_Populate()
            Search_Populate()
            lblMsg.Text = ""
        End If
        mUserPanel = objDataClass.DynamicMenuList(Session.Item("Login"))
    End Sub

    Private Sub Combo_Populate()
        Try
            ' csehelp rows tagged '03' supply the user types: Code is what gets stored in
            ' usermast.UserType, and Data is the text shown.
            MySqlInf = "Select Code,Data from csehelp where Tag='03'"
            Drop02.DataTextField = "Data"
            Drop02.DataValueField = "Code"
            Drop02.DataSource = objDataClass.Combo_Populate_Data(MySqlInf)
            Drop02.DataBind()
        Catch
            lblMsg.Text = "Dropdown Population Error : " & Err.Description
        End Try
    End Sub

    Protected Sub cmdSubmit_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdSubmit.Click
        Try
            ' UpdateStatus writes its own message on failure, so nothing is saved and no further
            ' message is set here.
            If UpdateStatus() = True Then
                Dim rst As Integer
                ' The button caption selects the mode: Reset_Text sets "Insert" and
                ' GV_SelectedIndexChanged sets "Update".
                If cmdSubmit.Text = "Update" Then
                    If TextBox1.Text = "" Then
                        Exit Sub
                    End If
                    ' COALESCE(NULLIF(pw,''),UserPass) keeps the stored password when TextBox7 is
                    ' blank. For example, '' becomes NULL through NULLIF, and COALESCE then falls
                    ' back to UserPass.
                    MySqlInf = "Update usermast set UserName='" & MySqlHelper.EscapeString(TextBox2.Text) & "', UserPass=COALESCE(NULLIF('" & MySqlHelper.EscapeString(TextBox7.Text) & "',''),UserPass),UserType='" & MySqlHelper.EscapeString(Drop02.SelectedValue) & "' where UserCode='" & MySqlHelper.EscapeString(TextBox1.Text) & "'"
                    rst = objDataClass.Data_Process(MySqlInf)
                    ' A Data_Process return of 0 is treated as success here.
                    If rst = 0 Then
                        lblMsg.Text = "Update Successfully"
                    Else
                        lblMsg.Text = "Update Failed"
                    End If
                Else
                    ' The new code comes from Max_Code_Gen, using the current maximum usercode and
                    ' the pattern "000000". It is written into TextBox1 before the insert uses it.
                    TextBox1.Text = objDataClass.Max_Code_Gen("Select max(usercode) from usermast", "usermast", "000000")
                    MySqlInf = "insert into usermast(UserCode, UserName, UserPass, UserType) values ('" & MySqlHelper.EscapeString(TextBox1.Text) & "', '" & MySqlHelper.EscapeString(TextBox2.Text) & "', '" & MySqlHelper.EscapeString(TextBox7.Text) & "', '" & MySqlHelper.EscapeString(Drop02.SelectedValue) & "')"
                    rst = objDataClass.Data_Process(MySqlInf)
                    objDataClass.db.Close()
                    If rst = 0 Then
                        lblMsg.Text = "Insert Successfully"
                    Else
                        lblMsg.Text = "Insertion Failed"
                    End If
                End If
                ' The form is cleared whatever the outcome, so the result is shown only through
                ' lblMsg.
                Reset_Text()
            End If
        Catch
            lblMsg.Text = "Record Update Operation - Error:" & Err.Description
        End Try
    End Sub

    Private Sub Set_Text()
        TextBox1.Text = mPassUserCode
        ' The user name is looked up only when the session user type is "051"; TextBox1 gets the
        ' session code in every case.
        If Session.Item("mpassUserType") = "051" Then
            TextBox2.Text = objDataClass.Return_Scalar("select UserName from usermast where UserCode='" + MySqlHelper.EscapeString(If(mPassUserCode, "")) + "'")
        End If
        TextBox2.Focus()
    End Sub

    Sub Set_Variable()
        ' Copies the session values into public fields on every request, before any handler reads
        ' them.
        mpassUserType = Session.Item("mpassUserType")
        mPassUserCode = Session.Item("mPassUserCode")
        mpassUesrName = Session.Item("mpassUesrName")
    End Sub

    Protected Sub cmdDelete_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdDelete.Click
        Dim rst As Integer
        lblMsg.Text = ""
        ' With no record loaded there is no code to delete, so the handler exits without a
        ' message.
        If Len(TextBox1.Text) = 0 Then
            Exit Sub
        End If
        Try
            objDataClass.db.Open()
            MySqlInf = "delete from usermast where usercode=@UserCode"
            MySqlCmd = New MySqlCommand(MySqlInf, objDataClass.db)
            MySqlCmd.Parameters.AddWithValue("@UserCode", TextBox1.Text)
            rst = MySqlCmd.ExecuteNonQuery()
        Catch
        Finally
            objDataClass.db.Close()
        End Try
        ' If the command throws, rst stays 0 and the failure message is shown.
        If rst > 0 Then
            lblMsg.Text = "Delete Successfully"
        Else
            lblMsg.Text = "Deletion Failed"
        End If
        Reset_Text()
    End Sub

    Protected Sub cmdReset_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdReset.Click
        Reset_Text()
        lblMsg.Text = ""
    End Sub

    Protected Sub cmdSearch_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdSearch.Click
        lblMsg.Text = ""
        Try
            ' Joining on UserType = code lets the grid show the type's description instead of its
            ' code.
            MySqlInf = "select a.UserCode,a.UserName,b.Data from  usermast a,csehelp b where a.UserType=b.code"
            MyDataView = objDataClass.DataTable_Populate(MySqlInf).DefaultView
            Session.Item("MyDataView") = MyDataView
            ' A new result set starts again at the first page.
            GV.PageIndex = 0
            Grid_Databind()
            GridPanel.Visible = True
            SearchPanel.Visible = True
        Catch
            lblMsg.Text = "Record Search Population -  Error" & Err.Description
        End Try
    End Sub

    Protected Sub cmdSearchClose_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdSearchClose.Click
        GV.Dispose()
        GridPanel.Visible = False
        SearchPanel.Visible = False
    End Sub

    Protected Sub cmdFilter_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdFilter.Click
        ' Reapplies the current search text and field to the cached view.
        Grid_Databind()
    End Sub
    Protected Sub GV_PageIndexChanging(ByVal sender As Object, ByVal e As System.Web.UI.WebControls.GridViewPageEventArgs) Handles GV.PageIndexChanging
        GV.PageIndex = e.NewPageIndex
        Grid_Databind()
    End Sub
    Protected Sub GV_RowCreated(ByVal sender As Object, ByVal e As System.Web.UI.WebControls.GridViewRowEventArgs) Handles GV.RowCreated
        If e.Row.RowType = DataControlRowType.Header Then
            e.Row.CssClass = "header"
        End If
        If e.Row.RowType = DataControlRowType.Pager Then
            e.Row.CssClass = "pager"
        End If
        If e.Row.RowType = DataControlRowType.EmptyDataRow Then
            e.Row.CssClass = "empty"
        End If
        ' RowState is compared for equality, so a row whose state combines flags, such as
        ' Alternate with Selected, matches neither test and gets no class.
        If e.Row.RowType = DataControlRowType.DataRow And e.Row.RowState = DataControlRowState.Normal Then
            e.Row.CssClass = "normal"
        End If
        If e.Row.RowType = DataControlRowType.DataRow And e.Row.RowState = DataControlRowState.Alternate Then
            e.Row.CssClass = "alternate"
        End If
    End Sub

    Protected Sub GV_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles GV.SelectedIndexChanged
        Dim mCode As String
        ' The grid's selected key is used as the UserCode parameter.
        mCode = GV.SelectedValue
        MySqlInf = "select a.UserCode,a.UserName,a.UserPass,a.UserType,b.Data from  usermast a,csehelp b where a.UserType=b.code and  a.UserCode = @UserCode"
        Try
            Dim rdr As MySqlDataReader
            Dim mCmd As New MySqlCommand(MySqlInf, objDataClass.db)
            mCmd.Parameters.AddWithValue("@UserCode", mCode)
            objDataClass.db.Open()
            rdr = mCmd.ExecuteReader()
            ' HasRows is checked after Read, so a code with no matching row (or no matching
            ' csehelp type) leaves the form unchanged.
            rdr.Read()
            If rdr.HasRows Then
                ' The password is not loaded into the form, so submitting with the password box
                ' empty keeps the stored one through the COALESCE in cmdSubmit_Click.
                cmdSubmit.Text = "Update"
                TextBox1.Text = rdr.Item("UserCode").ToString
                TextBox2.Text = rdr.Item("UserName").ToString
                ' If UserType is not among Drop02's items, setting SelectedValue throws, and the
                ' Catch below reports it.
                Drop02.SelectedValue = rdr.Item("UserType").ToString
                cmdDelete.Visible = True
                cmdSearchClose_Click(sender, e)
            End If
            rdr.Close()
        Catch ex As Exception
            lblMsg.Text = "Record Searching Operation -  Error" & Err.Description
        Finally
            objDataClass.db.Close()
        End Try
    End Sub

    Protected Sub GV_Sorting(ByVal sender As Object, ByVal e As System.Web.UI.WebControls.GridViewSortEventArgs) Handles GV.Sorting
        ' Choosing a new column resets the direction to " desc" so the toggle below makes it "
        ' asc". Clicking the same column again flips it: " asc" becomes " desc".
        If mSort <> e.SortExpression Then
            mOrder = " desc"
        End If
        mSort = e.SortExpression
        If mOrder = " desc" Then
            mOrder = " asc"
        Else
            mOrder = " desc"
        End If
        ViewState("mSort") = mSort
        ViewState("mOrder") = mOrder
        Grid_Databind()
    End Sub

    Private Sub Reset_Text()
        TextBox1.Text = ""
        TextBox2.Text = ""
        TextBox7.Text = ""
        cmdSubmit.Text = "Insert"
        cmdDelete.Visible = False
        ' Returns the form to insert mode and hides the search grid and its panels.
        GV.Dispose()
        GridPanel.Visible = False
        SearchPanel.Visible = False
        TextBox2.Focus()
    End Sub

    Private Sub Search_Populate()
        Dim i As Integer
        ' Every column except the last becomes a search choice. Each item's value is the column's
        ' SortExpression, which Grid_Databind uses as the RowFilter field name.
        For i = 0 To GV.Columns.Count - 2
            DropSearch.Items.Add(GV.Columns(i).HeaderText)
            DropSearch.Items(i).Value = GV.Columns(i).SortExpression
        Next
    End Sub

    Private Sub Grid_Databind()
        Dim mSearch As String
        Dim mField As String
        ' Sorting is applied only after a column header has been clicked; until then the view
        ' keeps its own order.
        If Len(mSort) > 0 Then
            MyDataView.Sort = mSort & mOrder
        End If
        mSearch = TxtSearch.Text
        mField = DropSearch.SelectedValue
        If Len(mSearch) > 0 Then
            ' Prefix match in DataView filter syntax, with quotes doubled. For example, field
            ' UserName and text O'B give "UserName like 'O''B%'".
            MyDataView.RowFilter = mField & " like '" & mSearch.Replace("'", "''") & "%'"
        Else
            MyDataView.RowFilter = Nothing
        End If
        GV.DataSource = MyDataView
        GV.DataBind()
    End Sub

    Private Function UpdateStatus() As Boolean
        Dim mResult As Integer
        Try
            UpdateStatus = False
            ' Names are compared trimmed and upper-cased, excluding the current record's own code.
            ' In insert mode TextBox1 is empty, so every existing user is checked.
            mResult = objDataClass.DuplicateChecking("Select UserCode from usermast where Upper(LTrim(RTrim(UserName))) = '" & MySqlHelper.EscapeString(UCase(Trim(TextBox2.Text))) & "' and UserCode <> '" & MySqlHelper.EscapeString(TextBox1.Text) & "'")
            ' A DuplicateChecking result of 1 is treated as a duplicate name.
            If mResult = 1 Then
                lblMsg.Text = "Duplicate Login ID, Please Try Again"
                TextBox2.Focus()
                Exit Function
            End If
            ' An empty Drop02 text means no user type is available to save.
            If Len(Trim(Drop02.Text)) = 0 Then
                lblMsg.Text = "Invalid User Type, Please Try Again!"
                Drop02.Focus()
                Exit Function
            End If
            UpdateStatus = True
        Catch
            UpdateStatus = False
            lblMsg.Text = "Duplicate Checking - Error:" & Err.Description
        End Try
    End Function
End Class
