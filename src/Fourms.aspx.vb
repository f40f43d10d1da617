' Shows a shared comment board and lets the student in Session("StudentCode") post to it. On every
' load, Page_Load opens a connection from session state, reads all comments with their authors'
' names oldest first, and writes them as HTML into Session("Fourms"). BtnSave_Click reuses the
' command that Page_Load built to insert the new comment, then redirects. An empty comment or a
' failure opens a popup on the master page through ShowPanel.
Imports System
Imports System.Data
Imports System.Data.SqlClient
Imports System.Web.UI.WebControls
Public Class Fourms
    Inherits System.Web.UI.Page
    Dim SqlConn As SqlConnection
    ''' <summary>
    ''' Page_Load creates this command and BtnSave_Click reuses it later in the same request, so the
    ''' insert runs on the connection that Page_Load opened.
    ''' </summary>
    Dim SqlCommand As SqlCommand
    Dim SqlDataReader As SqlDataReader
    Dim SqlItemDataReader As SqlDataReader
    Dim SqlQuery As String

    Dim Sql_CommuntyDataAdapter As SqlDataAdapter
    Dim Sql_SurveyItemsDataAdapter As SqlDataAdapter
    Dim Sql_CommuntyDataTable As DataTable
    Dim Sql_SurveyItemsDataTable As DataTable

    Dim MdlPop As AjaxControlToolkit.ModalPopupExtender
    Dim StrDataTableFilter As String
    Dim StrDataTableSort As String
    Dim StrStudentCode As String
    Dim IntItemCount As Integer
    Dim IntItemNo As Integer
    Dim IntItemAnwser As Integer
    Dim IntStudentCode As Integer
    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        Session("Messege") = ""
        ' The connection string comes from session state, and the connection stays open until
        ' Fourms_Unload closes it.
        SqlConn = New SqlConnection(Session("Connection"))
        SqlConn.Open()
        SqlCommand = New SqlCommand
        SqlCommand.Connection = SqlConn
        ' BtnSave_Click parses this text back as the comment's date, so the saved date is today's
        ' UTC date with no time part.
        LblCommentWriteDate.Text = Date.UtcNow.Date.ToString
        LBlStudentName.Text = Session("Studentname")
        SqlQuery = "SELECT        dbo.StudentID.StudentName, dbo.StudentCommunty.Comment, dbo.StudentCommunty.CommentDate"
        SqlQuery += " FROM            dbo.StudentID INNER JOIN"
        SqlQuery += " dbo.StudentCommunty ON dbo.StudentID.StudentCode = dbo.StudentCommunty.StudentCode"
        SqlQuery += " ORDER BY dbo.StudentCommunty.CommentDate"
        SqlCommand.CommandText = SqlQuery
        Sql_CommuntyDataAdapter = New SqlDataAdapter
        Sql_CommuntyDataTable = New DataTable
        Sql_CommuntyDataAdapter.SelectCommand = SqlCommand
        Sql_CommuntyDataAdapter.Fill(Sql_CommuntyDataTable)
        ' When there are no rows, Session("Fourms") is not rebuilt and keeps whatever it held
        ' before.
        If Sql_CommuntyDataTable.Rows.Count <> 0 Then
            Session("Fourms") = ""
            Dim datarow As DataRow
            For Each datarow In Sql_CommuntyDataTable.Rows
                ' Each comment gets its own bordered table, and each database value is
                ' HTML-encoded before it is added to the markup.
                Session("Fourms") = Session("Fourms") & "<table style='width:650px; border-color:#CCCCCC; border-width:1; border-style:solid;' >"
                Session("Fourms") = Session("Fourms") & "<tr>"
                Session("Fourms") = Session("Fourms") & " <td rowspan =3 >  </td>"
                Session("Fourms") = Session("Fourms") & "<td style= text-align:right;'> <p>" & Server.HtmlEncode(Convert.ToString(datarow.Item("StudentName"))) & "</p></td>"
                Session("Fourms") = Session("Fourms") & "<td style= text-align:left;'>  <p>" & Server.HtmlEncode(Convert.ToString(datarow.Item("CommentDate"))) & "</p></td></tr>"
                Session("Fourms") = Session("Fourms") & "<tr><td  colspan=2 style='width:650px; text-align:right;'> <p>" & Server.HtmlEncode(Convert.ToString(datarow.Item("Comment"))) & "</p></td>"
                Session("Fourms") = Session("Fourms") & "</tr></table><br/>"
            Next
        End If
    End Sub


    Private Sub BtnSave_Click(sender As Object, e As EventArgs) Handles BtnSave.Click
        Try
            ' An empty box saves nothing and shows a message popup instead.
            If TxtComment.Text <> "" Then
                SqlQuery = "Insert into StudentCommunty (StudentCode, Comment, CommentDate) Values (@StudentCode, @Comment, @CommentDate)"
                SqlCommand.CommandText = SqlQuery
                ' Cleared so that the shared command carries only these three parameters.
                SqlCommand.Parameters.Clear()
                SqlCommand.Parameters.AddWithValue("@StudentCode", Session("StudentCode"))
                SqlCommand.Parameters.AddWithValue("@Comment", TxtComment.Text)
                SqlCommand.Parameters.AddWithValue("@CommentDate", Date.Parse(LblCommentWriteDate.Text))
                SqlCommand.ExecuteNonQuery()
                SqlCommand.Cancel()
                SqlCommand.Dispose()
                TxtComment.Text = ""
                ' Session("Fourms") was built in Page_Load before this insert: load the page again
                ' so the list shows the new comment.
                Response.Redirect("Fourms.aspx")
            Else
                Dim Label1 As Label
                Label1 = Master.FindControl("Label1")
                Session("Messege") = "لم يتم أدخال تعليقك لعدم كتابة أى تعليق"
                ' Session("Messege") is set first, then the popup on Panel8 opens with Button3 as
                ' its OK control.
                ShowPanel("Label4", "Panel8", "Button3")
            End If
        Catch ex As Exception
            ' Any exception during the insert opens a different popup, Panel5 with Button1.
            ShowPanel("Label1", "Panel5", "Button1")
        End Try

    End Sub
    ''' <summary>
    ''' Finds the master page's modal popup extender, attaches it to the given target, panel and OK
    ''' button, places it at 400, 250 and shows it. The master page must contain a control named
    ''' mdlpopup.
    ''' </summary>
    Public Sub ShowPanel(ByVal StrTargetControlID As String, ByVal StrPopupControlID As String, ByVal StrOkControlID As String)

        MdlPop = Master.FindControl("mdlpopup")
        With MdlPop
            .DropShadow = "True"
            .TargetControlID = StrTargetControlID
            .PopupControlID = StrPopupControlID
            .OkControlID = StrOkControlID
            .X = "400"
            .Y = "250"
            .Show()
            .Focus()
            .Enabled = True
        End With
    End Sub

    Private Sub Fourms_Unload(sender As Object, e As EventArgs) Handles Me.Unload
        ' Closes the connection that Page_Load opened, after the handlers and any redirect.
        If SqlConn IsNot Nothing Then SqlConn.Close()
    End Sub

End Class
