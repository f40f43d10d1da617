Imports System.Data.SqlClient
Imports System.Web.UI.WebControls

Public Class About
    Inherits System.Web.UI.Page
    ''' <summary>
    ''' Only Submit2_Click uses these fields. It reassigns SqlCommand partway through, so the
    ''' cleanup at its end acts on whichever command ran last.
    ''' </summary>
    Dim SqlConn As SqlConnection
    Dim SqlCommand As SqlCommand
    Dim SqlDataReader As SqlDataReader
    Dim SqlQuery, constr As String

    ''' <summary>
    ''' Each page instance builds one connection from the "MasterConnectionString" setting. Every
    ''' dropdown handler opens it, binds, and closes it again, so it must be closed before the next
    ''' handler opens it.
    ''' </summary>
    Private con As SqlConnection

    ''' <summary>
    ''' ASP.NET creates a new page object for every request, so this runs each time and con is never
    ''' carried between postbacks.
    ''' </summary>
    Public Sub New()
        constr = System.Configuration.ConfigurationManager.ConnectionStrings("MasterConnectionString").ConnectionString
        con = New SqlConnection(constr)
    End Sub
    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        ' The lists are filled only on the first request. On postbacks, view state restores the
        ' items and selections, and rebinding here would reset the user's choices before the
        ' change handlers run.
        If Not IsPostBack Then

            ' Cmb code 
            Using cmd As New SqlCommand("SELECT MUD_NAME, MUD_ID FROM [Governorate] ORDER BY [MUD_NAME]")
                cmd.CommandType = CommandType.Text
                cmd.Connection = con
                con.Open()
                ' DataBind reads the open reader to the end, which is why the connection can be
                ' closed right after binding.
                CobMudCode.DataSource = cmd.ExecuteReader()
                CobMudCode.DataTextField = "MUD_NAME"
                CobMudCode.DataValueField = "MUD_ID"
                CobMudCode.DataBind()
                con.Close()
            End Using
            '/// Insert values at index = 0 in Combo box of Mud
            CobMudCode.Items.Insert(0, New ListItem("أختر المحافظة", "0"))
            CobMudCode.SelectedIndex = 0

            '/// Insert values at index = 0 in Combo box of Edara
            CobIdaraCode.Items.Insert(0, New ListItem("أختر الاداره", "0"))
            CobIdaraCode.SelectedIndex = 0
            '/// Insert values at index = 0 in Combo box of school

            CobSchoolCode.Items.Insert(0, New ListItem("أختر المدرسة", "0"))
            CobSchoolCode.SelectedIndex = 0
        End If

    End Sub
    ''' <summary>
    ''' The body is empty, so calling it changes nothing.
    ''' </summary>
    Sub ModalPopUpProperty(ByVal StrDropShadow As String, ByVal StrTargetControlID As String, ByVal StrPopupControlID As String, ByVal StrOkControlID As String, ByVal StrX As String, ByVal StrY As String)
    End Sub
    Protected Sub Submit2_Click(sender As Object, e As EventArgs) Handles Submit2.Click
        ' The connection string comes from session state, not from the configuration setting used
        ' by con, so Session("Connection") must already be set.
        SqlConn = New SqlConnection(Session("Connection"))
        SqlConn.Open()
        'checking user name has the same name or no
        SqlQuery = "SELECT UserName, Password, StudentName FROM StudentID WHERE (UserName = @UserName)"
        SqlCommand = New SqlCommand
        SqlCommand.Connection = SqlConn
        SqlCommand.CommandText = SqlQuery
        SqlCommand.Parameters.AddWithValue("@UserName", TxtUserName.Text)
        SqlDataReader = SqlCommand.ExecuteReader
        ' A matching row means the user name is taken. The message is shown, both text boxes are
        ' cleared, and nothing is inserted.
        If SqlDataReader.HasRows = True Then
            SqlDataReader.Read()
            LblUser.Text = " تم تسجيل اسم المستخدم هذا من قبل، أدخل أسم مستخدم أخر"
            TxtUserName.Text = ""
            TxtPassword.Text = ""
            LblUser.Visible = True
            SqlDataReader.Close()
            SqlDataReader = Nothing
        Else
            SqlDataReader.Close()
            SqlDataReader = Nothing
            'for checking the radio Button
            Dim SpecialEdu As Integer

            ' CInt throws if no radio option is chosen or its value is not numeric, and the insert
            ' is then never reached.
            SpecialEdu = CInt(RbtSpecialEdu.SelectedValue)


            SqlQuery = "INSERT INTO [StudentID]"
            SqlQuery += "([StudentName]"
            SqlQuery += ",[MudName]"
            SqlQuery += ",[SchoolName]"
            SqlQuery += ",[IdaraName]"
            SqlQuery += ",[SpecialEdu]"
            SqlQuery += ",[UserName]"
            SqlQuery += ",[Password]"
            SqlQuery += ",[RePassword]"
            SqlQuery += ",[Email])"
            SqlQuery += " VALUES ("
            SqlQuery += "@StudentName,"
            SqlQuery += "@MudName,"
            SqlQuery += "@SchoolName,"
            SqlQuery += "@IdaraName,"
            ' The integer from the radio list goes into the statement text itself; every other
            ' value is passed as a parameter.
            SqlQuery += SpecialEdu & ","
            SqlQuery += "@UserName,"
            SqlQuery += "@Password,"
            SqlQuery += "@RePassword,"
            SqlQuery += "@Email)"
            Session("SqlQuery") = SqlQuery
            SqlCommand.CommandText = SqlQuery
            ' The command object is reused from the duplicate check, so its old @UserName
            ' parameter is removed before the insert's parameters are added.
            SqlCommand.Parameters.Clear()
            SqlCommand.Parameters.AddWithValue("@StudentName", Me.TxtName.Text)
            ' These store the visible text of each selected item, not its ID value. If a list is
            ' still on its placeholder, the placeholder text itself is saved.
            SqlCommand.Parameters.AddWithValue("@MudName", Me.CobMudCode.SelectedItem.Text)
            SqlCommand.Parameters.AddWithValue("@SchoolName", Me.CobSchoolCode.SelectedItem.Text)
            SqlCommand.Parameters.AddWithValue("@IdaraName", Me.CobIdaraCode.SelectedItem.Text)
            SqlCommand.Parameters.AddWithValue("@UserName", Me.TxtUserName.Text)
            ' Only salted hashes are stored; the log-in below looks for this same hash.
            Dim StrPasswordHash As String = HashPassword(Me.TxtPassword.Text)
            SqlCommand.Parameters.AddWithValue("@Password", StrPasswordHash)
            SqlCommand.Parameters.AddWithValue("@RePassword", HashPassword(Me.TxtRe_EnterPassword.Text))
            SqlCommand.Parameters.AddWithValue("@Email", Me.TxtEMail.Text)
            SqlCommand.ExecuteNonQuery()

            ' The new row is read back by user name and the same hash to get its StudentCode.
            SqlQuery = "SELECT UserName, Password, StudentName, StudentCode FROM StudentID WHERE (UserName = @UserName and Password = @Password)"
            SqlCommand = New SqlCommand
            SqlCommand.Connection = SqlConn
            SqlCommand.CommandText = SqlQuery
            SqlCommand.Parameters.AddWithValue("@UserName", TxtUserName.Text)
            SqlCommand.Parameters.AddWithValue("@Password", StrPasswordHash)
            SqlDataReader = SqlCommand.ExecuteReader
            ' If no row comes back, no session values are set, and control falls through to the
            ' cleanup below with the user still on this page.
            If SqlDataReader.HasRows = True Then
                SqlDataReader.Read()
                Session("StudentName") = SqlDataReader.Item("StudentName")
                Session("UserName") = SqlDataReader.Item("UserName")
                Session("Password") = SqlDataReader.Item("Password")
                Session("StudentCode") = SqlDataReader.Item("StudentCode")
                ' Redirect ends the response by aborting the thread, so close them first.
                SqlDataReader.Close()
                SqlConn.Close()
                Response.Redirect("mainpage.aspx")

            End If

        End If
        ' These lines run on the duplicate-name path and the no-row path; they are not reached
        ' after the redirect.
        SqlCommand.Cancel()
        SqlCommand.Dispose()
        SqlConn.Close()

    End Sub

    Protected Sub CobMudCode_SelectedIndexChanged(sender As Object, e As EventArgs) Handles CobMudCode.SelectedIndexChanged
        ' The Idara list is rebound to rows whose MUD_ID matches the chosen value. Choosing the
        ' placeholder passes "0".
        Dim strSQL As String = "SELECT * FROM [Edara] WHERE ([MUD_ID] = @MUD_ID)"
        Using cmd As New SqlCommand(strSQL)
            cmd.CommandType = CommandType.Text
            cmd.Parameters.AddWithValue("@MUD_ID", CobMudCode.SelectedValue)
            cmd.Connection = con
            con.Open()
            CobIdaraCode.DataSource = cmd.ExecuteReader()
            CobIdaraCode.DataTextField = "IDARA_NAME"
            CobIdaraCode.DataValueField = "IDARA_ID"
            CobIdaraCode.DataBind()
            con.Close()
            ' DataBind replaces all items, so the placeholder must be inserted again after every
            ' bind.
            CobIdaraCode.Items.Insert(0, New ListItem("أختر الاداره", "0"))
            CobIdaraCode.SelectedIndex = 0

        End Using

    End Sub

    Protected Sub CobIdaraCode_SelectedIndexChanged(sender As Object, e As EventArgs) Handles CobIdaraCode.SelectedIndexChanged
        ' Schools are filtered by both chosen IDs and limited to rows with STAGE_ID 20.
        Dim strSQL As String = "SELECT BCH_DESC, BCH_CODE FROM schools WHERE (MUD_ID = @MUD_ID) AND (IDARA_ID = @IDARA_ID)  AND (STAGE_ID = 20)"
        Using cmd As New SqlCommand(strSQL)
            cmd.CommandType = CommandType.Text
            cmd.Parameters.AddWithValue("@MUD_ID", CobMudCode.SelectedValue)
            cmd.Parameters.AddWithValue("@IDARA_ID", CobIdaraCode.SelectedValue)
            cmd.Connection = con
            con.Open()
            CobSchoolCode.DataSource = cmd.ExecuteReader()
            CobSchoolCode.DataTextField = "BCH_DESC"
            CobSchoolCode.DataValueField = "BCH_CODE"
            CobSchoolCode.DataBind()
            con.Close()
            CobSchoolCode.Items.Insert(0, New ListItem("أختر المدرسة", "0"))
            CobSchoolCode.SelectedIndex = 0

        End Using


    End Sub

    ''' <summary>
    ''' This handles the school list's change event but does nothing.
    ''' </summary>
    Protected Sub CobSchoolCode_SelectedIndexChanged(sender As Object, e As EventArgs) Handles CobSchoolCode.SelectedIndexChanged

    End Sub


End Class
