''' <summary>
''' Holds one MySQL connection per instance, built from the "cse" connection string, and shares it
''' across every method. Callers pass finished SQL text. The query helpers all go through
''' DataTable_Populate: Return_Scalar, Combo_Populate_Data and DuplicateChecking read its rows, and
''' Max_Code_Gen builds on Return_Scalar. Data_Process opens and closes the connection itself and
''' reports failure as a number instead of throwing.
''' </summary>
Public Class myDataClass
    Public db As New MySqlConnection(ConfigurationManager.ConnectionStrings("cse").ConnectionString)

    Public Function DynamicMenuList(ByVal mLogin As Boolean) As String
        If mLogin = False Then
            ' An empty string means no menu links are shown to a visitor who is not signed in.
            Return ""
        End If
        Return "<a href=""create_user.aspx"">Create User</a> | <a href=""Login.aspx"">Login</a>"
    End Function

    Public Function Combo_Populate_Data(ByVal mSql As String) As DataTable
        Return DataTable_Populate(mSql)
    End Function

    Public Function Data_Process(ByVal mSql As String) As Integer
        Try
            db.Open()
            Call New MySqlCommand(mSql, db).ExecuteNonQuery()
            Return 0
        Catch ex As MySqlException
            ' Returns the MySQL server error number, so 0 means success and any other value names
            ' the error.
            Return ex.Number
        Finally
            db.Close()
        End Try
    End Function

    Public Function Max_Code_Gen(ByVal mSql As String, ByVal mTable As String, ByVal mFormat As String) As String
        ' Val turns an empty or non-numeric result into 0, so an empty table gives the first code;
        ' for example "000041" gives 42, and the format "000000" turns it into "000042".
        Return Format(Val(Return_Scalar(mSql)) + 1, mFormat)
    End Function

    Public Function Return_Scalar(ByVal mSql As String) As String
        Dim dt As DataTable = DataTable_Populate(mSql)
        If dt.Rows.Count = 0 Then
            ' A query with no rows returns "" instead of throwing.
            Return ""
        End If
        ' Reads only the first column of the first row.
        Return dt.Rows(0).Item(0).ToString
    End Function

    Public Function DataTable_Populate(ByVal mSql As String) As DataTable
        Dim dt As New DataTable
        Call New MySqlDataAdapter(mSql, db).Fill(dt)
        Return dt
    End Function

    Public Function DuplicateChecking(ByVal mSql As String) As Integer
        If DataTable_Populate(mSql).Rows.Count > 0 Then
            ' 1 means at least one row matched, and 0 means none did.
            Return 1
        End If
        Return 0
    End Function
End Class
