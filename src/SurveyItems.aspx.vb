' Runs a multiple-choice survey one item at a time and then scores it. Page_Load opens the
' connection, loads every SurveyItem row into a table, and either shows the item numbered by
' Session("ItemNo") or, once that number passes Session("ItemCount"), totals the student's stored
' answers per domain and calls Result. Each of the three answer buttons passes a fixed score to
' SessionValue, which saves it under the column named by Session("ItemCode"), advances ItemNo and
' reloads the page after the last item. Result rewrites the student's StudentResult rows, builds
' HTML result text in session and shows it through the master page's modal popup.
Imports System.Data.SqlClient
Public Class SurveyItems
    Inherits System.Web.UI.Page
    Dim SqlConn As SqlClient.SqlConnection
    Dim SqlCommand As SqlClient.SqlCommand
    Dim SqlDataReader As SqlClient.SqlDataReader
    Dim SqlItemDataReader As SqlClient.SqlDataReader
    Dim SqlQuery As String
    Dim Sql_DataAdapter As SqlClient.SqlDataAdapter
    Dim Sql_SurveyItemsDataAdapter As SqlClient.SqlDataAdapter
    Dim Sql_DataTable As DataTable
    Dim Sql_SurveyItemsDataTable As DataTable
    ''' <summary>
    ''' Filled by ShowPanel from the master page's "mdlpopup" control each time a popup is needed.
    ''' </summary>
    Dim MdlPop As AjaxControlToolkit.ModalPopupExtender
    'Declare to get data form data table
    Dim StrDataTableFilter As String
    Dim StrDataTableSort As String
    Dim StrStudentCode As String
    Dim IntItemCount As Integer
    Dim IntItemNo As Integer
    Dim IntItemAnwser As Integer
    Dim IntStudentCode As Integer

    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        ' Session.Timeout is in minutes, so the popup opens when the session lifetime is set above
        ' 45 minutes.
        If Session.Timeout > 45 Then
            ShowPanel("Label1", "Panel5", "Button1")
        End If
        ' The connection is opened on each request and used by every handler of that request.
        ' Button clicks run after Page_Load, so they find it open; Unload closes it.
        SqlConn = New SqlConnection(CType(Session("Connection"), String))
        SqlConn.Open()

        SqlCommand = New SqlClient.SqlCommand()
        SqlCommand.Connection = SqlConn

        StrStudentCode = CType(Session("StudentCode"), String)
        ' ItemCode is cleared so that a request that finds no matching item leaves it empty rather
        ' than pointing at the previous item's column.
        Session("ItemText") = ""
        Session("ItemCode") = ""
        ' Page fields start at zero on every request, so IntItemNo is reloaded from the session
        ' here; a missing ItemNo converts to 0.
        If IntItemNo = 0 Then IntItemNo = Convert.ToInt32(Session("ItemNo"))

        SqlQuery = "SELECT * FROM SurveyItem"

        SqlCommand.CommandText = SqlQuery

        Sql_SurveyItemsDataAdapter = New SqlClient.SqlDataAdapter()
        Sql_SurveyItemsDataTable = New DataTable()
        Sql_SurveyItemsDataAdapter.SelectCommand = SqlCommand
        ' The full item table is loaded on every request because GetSurveyItem filters it in
        ' memory instead of querying per item.
        Sql_SurveyItemsDataAdapter.Fill(Sql_SurveyItemsDataTable)

        ' ItemNo moves past ItemCount only after the last answer is saved in SessionValue, so this
        ' branch means the survey is complete and must be scored.
        If Session.Item("ItemCount") < Session.Item("ItemNo") Then
            SqlQuery = "SELECT * FROM SurveyItemsResponse where (StudentCode = @StudentCode)"
            SqlCommand.CommandText = SqlQuery
            ' The parameter is added to the same command that ran the unparameterised SurveyItem
            ' query, so it carries only this one parameter.
            SqlCommand.Parameters.AddWithValue("@StudentCode", StrStudentCode)

            Sql_DataAdapter = New SqlClient.SqlDataAdapter()
            Sql_DataTable = New DataTable()
            Sql_DataAdapter.SelectCommand = SqlCommand
            Sql_DataAdapter.Fill(Sql_DataTable)
            Dim ColumnLing As Integer = 0
            Dim ColumnLogic As Integer = 0
            Dim ColumnNatural As Integer = 0
            Dim ColumnVisual As Integer = 0
            ' The loop reads only the first row, so the student must already have a response row.
            ' Each column's trimmed name, minus its last two characters, picks one of four domain
            ' totals: "Ling07" becomes "Ling", while "StudentCode" becomes "StudentCo", matches
            ' nothing and is skipped.
            For Each Column As DataColumn In Sql_DataTable.Columns
                Dim StrColumnName As String = Left(Column.ColumnName, Trim(Column.ColumnName).Length - 2)
                If StrColumnName = "Ling" Then
                    ColumnLing = ColumnLing + Sql_DataTable.Rows(0).Item(Column.ColumnName)
                Else
                    If StrColumnName = "Logic" Then
                        ColumnLogic = ColumnLogic + Sql_DataTable.Rows(0).Item(Column.ColumnName)
                    Else
                        If StrColumnName = "Visual" Then
                            ColumnVisual = ColumnVisual + Sql_DataTable.Rows(0).Item(Column.ColumnName)
                        Else
                            If StrColumnName = "Natural" Then
                                ColumnNatural = ColumnNatural + Sql_DataTable.Rows(0).Item(Column.ColumnName)
                            End If
                        End If
                    End If
                End If
            Next

            Sql_DataAdapter.Dispose()
            Sql_DataTable.Dispose()

            Result(StrStudentCode, ColumnLing, ColumnLogic, ColumnVisual, ColumnNatural)

        Else
            GetSurveyItem(Session.Item("ItemNo"))
        End If

    End Sub
    ''' <summary>
    ''' Filters the cached item table by item number, for example "ItemNo =7". It puts the item text
    ''' in the label and its ItemCode in session. If several rows match, the last one wins. If none
    ''' match, the label is unchanged and ItemCode stays empty.
    ''' </summary>
    Private Sub GetSurveyItem(ByVal IntItemID As Integer)
        StrDataTableFilter = "ItemNo =" & IntItemID
        StrDataTableSort = "ItemNo"
        ' Rows filled from the database are unchanged, so OriginalRows returns every loaded row
        ' that passes the filter.
        For Each DataRow As DataRow In Sql_SurveyItemsDataTable.Select(StrDataTableFilter, StrDataTableSort, DataViewRowState.OriginalRows)
            LblItemText.Text = DataRow("ItemText").ToString
            Session("ItemCode") = DataRow("ItemCode").ToString
        Next
        Session("previusItem") = IntItemID

    End Sub

    ''' <summary>
    ''' Each answer button differs only in the score it saves: 3 here, 2 and 1 in the next two
    ''' handlers.
    ''' </summary>
    Private Sub BtnStart_Click(sender As Object, e As EventArgs) Handles BtnStart.Click


        Try
            ' Session("ItemCount") is converted to Integer for the call, and a missing value
            ' becomes 0.
            SessionValue(3, Session("ItemCount"))

        Catch ex As Exception
            ShowPanel("Label1", "Panel5", "Button1")

        Finally

        End Try


    End Sub

    Protected Sub BtnStart0_Click(sender As Object, e As EventArgs) Handles BtnStart0.Click
        Try
            SessionValue(2, Session("ItemCount"))

        Catch ex As Exception
            ShowPanel("Label1", "Panel5", "Button1")

        Finally

        End Try

    End Sub

    Private Sub BtnStart1_Click(sender As Object, e As EventArgs) Handles BtnStart1.Click

        Try
            SessionValue(1, Session("ItemCount"))

        Catch ex As Exception
            ShowPanel("Label1", "Panel5", "Button1")

        Finally

        End Try

    End Sub
    ''' <summary>
    ''' Depends on Page_Load having already run GetSurveyItem in this request, because
    ''' Session("ItemCode") supplies the column name that receives the answer. Example: with
    ''' ItemCount 40 and ItemNo 40, the answer is written, ItemNo becomes 41, GetSurveyItem(41)
    ''' finds no row, and the check at the end redirects.
    ''' </summary>
    Sub SessionValue(ByVal StudentItemAnswer As Integer, ByVal IntItemCount As Integer)
        Try


            If IntItemCount >= Session.Item("ItemNo") Then

                SqlQuery = "SELECT StudentCode FROM SurveyItemsResponse WHERE (StudentCode = @StudentCode)"
                SqlCommand = New SqlClient.SqlCommand()
                SqlCommand.Connection = SqlConn
                SqlCommand.CommandText = SqlQuery
                SqlCommand.Parameters.AddWithValue("@StudentCode", StrStudentCode)
                SqlItemDataReader = SqlCommand.ExecuteReader()

                ' A student gets one response row, with one column per item. The first answer
                ' inserts that row; later answers update the existing row.
                If SqlItemDataReader.HasRows Then
                    SqlQuery = "Update SurveyItemsResponse set " & Session("ItemCode") & "=" & StudentItemAnswer & " where (StudentCode = @StudentCode)"
                Else
                    SqlQuery = "Insert into SurveyItemsResponse (StudentCode," & Session("ItemCode") & ") Values (@StudentCode," & StudentItemAnswer & ")"
                End If
                ' The reader must be closed before the same connection can run ExecuteNonQuery.
                SqlItemDataReader.Close()
                SqlCommand.CommandText = SqlQuery
                SqlCommand.ExecuteNonQuery()
                SqlCommand.Cancel()
                SqlCommand.Dispose()

                Session.Contents("ItemNo") = Session.Item("ItemNo") + 1
                GetSurveyItem(Session.Item("ItemNo"))
            End If
        Catch ex As Exception
            ShowPanel("Label1", "Panel5", "Button1")
        End Try
        ' Past the last item, the page loads again so Page_Load shows the result.
        If IntItemCount < Session.Item("ItemNo") Then Response.Redirect("SurveyItems.aspx")
    End Sub
    ''' <summary>
    ''' Looks up the modal popup extender on the master page, points it at the given target, panel
    ''' and OK control IDs, places it at 400,250 and shows it.
    ''' </summary>
    Public Sub ShowPanel(ByVal StrTargetControlID As String, ByVal StrPopupControlID As String, ByVal StrOkControlID As String)
        MdlPop = DirectCast(Master.FindControl("mdlpopup"), AjaxControlToolkit.ModalPopupExtender)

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
    ''' <summary>
    ''' Scores a finished survey. It replaces the student's four domain rows, reads the student's
    ''' chosen specialty, then ranks the domains by total to build two HTML strings in session.
    ''' ResultText1 holds the top domain, its item texts and whether it matches the chosen
    ''' specialty. ResultText2 holds the remaining domains.
    ''' </summary>
    Sub Result(ByVal StudentCode As Integer, ByVal IntLingA As Integer, ByVal IntLogicA As Integer, ByVal IntVisualA As Integer, ByVal IntNaturalA As Integer)
        Session("ItemFinished") = "Finished"
        SqlQuery = "SELECT StudentCode FROM StudentResult WHERE (StudentCode = " & StudentCode & ")"
        SqlCommand = New SqlClient.SqlCommand()
        SqlCommand.Connection = SqlConn
        SqlCommand.CommandText = SqlQuery
        SqlDataReader = SqlCommand.ExecuteReader()

        ' Existing result rows are deleted first so that scoring the survey again leaves exactly
        ' four rows per student.
        If SqlDataReader.HasRows Then
            SqlDataReader.Close()
            SqlQuery = "delete from StudentResult where (StudentCode = " & StudentCode & ")"
            SqlCommand.CommandText = SqlQuery
            SqlCommand.ExecuteNonQuery()

        Else
            SqlDataReader.Close()

        End If
        ' Domain codes 1 to 4 must match SurveyDmain.DomainID for the joins below.
        SqlQuery = "Insert into StudentResult (StudentCode, Domain_code, Domain_Result) Values (" & StudentCode & ",1," & IntLingA & ")"
        InsertResult(SqlQuery)

        SqlQuery = "Insert into StudentResult (StudentCode, Domain_code, Domain_Result) Values (" & StudentCode & ",2," & IntLogicA & ")"
        InsertResult(SqlQuery)

        SqlQuery = "Insert into StudentResult (StudentCode, Domain_code, Domain_Result) Values (" & StudentCode & ",3," & IntVisualA & ")"
        InsertResult(SqlQuery)

        SqlQuery = "Insert into StudentResult (StudentCode, Domain_code, Domain_Result) Values (" & StudentCode & ",4," & IntNaturalA & ")"
        InsertResult(SqlQuery)

        SqlQuery = "SELECT        dbo.SurveyDmain.SpecialStudy, dbo.SurveyDmain.DomainID"
        SqlQuery = SqlQuery & " FROM            dbo.SurveyDmain INNER JOIN"
        SqlQuery = SqlQuery & " dbo.StudentID ON dbo.SurveyDmain.DomainID = dbo.StudentID.SpecialEdu"
        SqlQuery = SqlQuery & "  Where (StudentCode =" & StudentCode & ")"
        SqlCommand.CommandText = SqlQuery
        SqlDataReader = SqlCommand.ExecuteReader()

        ' If the student has no StudentID row joined to a domain, the code stays 0 and no domain
        ' matches it, so the mismatch text is used with an empty specialty.
        Dim IntStudentSpecialtyCode As Integer
        Dim StrStudentSpecialty As String
        If SqlDataReader.HasRows Then
            SqlDataReader.Read()
            IntStudentSpecialtyCode = SqlDataReader.Item("DomainID")
            StrStudentSpecialty = SqlDataReader.Item("SpecialStudy")
        End If
        SqlDataReader.Close()

        SqlQuery = "SELECT        TOP (100) PERCENT dbo.SurveyDmain.DomainText, dbo.SurveyDmain.DomainID, dbo.SurveyDmain.Domain_Decription, dbo.SurveyDmain.SpecialStudy, dbo.StudentResult.Domain_Result"
        SqlQuery = SqlQuery & " FROM            dbo.StudentResult INNER JOIN"
        SqlQuery = SqlQuery & " dbo.SurveyDmain ON dbo.StudentResult.Domain_code = dbo.SurveyDmain.DomainID"
        SqlQuery = SqlQuery & " WHERE(dbo.StudentResult.StudentCode = " & StudentCode & ")"
        ' Sorting in descending order makes the first row the highest-scoring domain, which the
        ' loop below treats differently from the rest.
        SqlQuery = SqlQuery & " ORDER BY dbo.StudentResult.Domain_Result DESC"
        SqlCommand.CommandText = SqlQuery
        Sql_DataAdapter = New SqlClient.SqlDataAdapter()
        Sql_DataTable = New DataTable()
        Sql_DataAdapter.SelectCommand = SqlCommand
        Sql_DataAdapter.Fill(Sql_DataTable)
        Session("ResultText1") = ""
        Session("ResultText2") = ""

        Session("ResultText1") = "<p><span style='font-size:16px; font-weight:bold; color:Blue'>عزيزى " & Session("StudentName") & "<br/>     بناء على إجابتك على اسئلة المقياس فإن أعلى الذكاءات لديك هو الذكاء "

        ' Percentages are shares of this sum. With totals 12, 9, 6 and 3, the sum is 30 and the
        ' top domain shows 12/30*100 = 40%.
        Dim DblCountTotal As Double = 0
        For Each DataRow As DataRow In Sql_DataTable.Rows
            DblCountTotal = DblCountTotal + DataRow("Domain_Result")
        Next
        Dim IntSecondSpecial As Integer = 0

        For Each DataRow As DataRow In Sql_DataTable.Rows


            If IntSecondSpecial = 0 Then
                ' Math.Round rounds halves to the nearest even number, so 12.5 shows as 12.
                Session("ResultText1") = Session("ResultText1") & DataRow("DomainText") & " والتخصص الذى يتناسب معه هو </span><span style='font-size:18px; font-weight:bold; color:Red;'>" & DataRow("SpecialStudy") & " بنسبة " & Math.Round((DataRow("Domain_Result") / DblCountTotal) * 100, 0) & "%</span></p>"


                Session("ResultText1") = Session("ResultText1") & "<span style='font-size:18px; font-weight:bold; color:blue;'>وذلك لتمتعك بالصفات التاليه</span></p><p>"
                ' Joining on the domain lists the ItemResultText of every survey item in the top
                ' domain, one line each.
                SqlQuery = "SELECT        dbo.StudentResult.StudentCode, dbo.SurveyItem.ItemResultText, dbo.StudentResult.Domain_code"
                SqlQuery = SqlQuery & " FROM            dbo.StudentResult INNER JOIN"
                SqlQuery = SqlQuery & "  dbo.SurveyItem ON dbo.StudentResult.Domain_code = dbo.SurveyItem.DomainID"
                SqlQuery = SqlQuery & " WHERE (dbo.StudentResult.Domain_code =" & DataRow("DomainID") & ")  AND (dbo.StudentResult.StudentCode =" & StudentCode & ")"
                SqlCommand.CommandText = SqlQuery
                SqlDataReader = SqlCommand.ExecuteReader()
                If SqlDataReader.HasRows Then

                    While (SqlDataReader.Read = True)
                        Session("ResultText1") = Session("ResultText1") & "<span style='font-size:18px; font-weight:bold; color:red;'>" & SqlDataReader.Item("ItemResultText") & "</span><br/>"
                    End While
                    Session("ResultText1") = Session("ResultText1") & "</p>"
                End If
                SqlDataReader.Close()

                ' The match text depends only on whether the top domain equals the student's
                ' chosen domain.
                If IntStudentSpecialtyCode = DataRow("DomainID") Then
                    Session("ResultText1") = Session("ResultText1") & "<p><span style='font-size:16px; font-weight:bold; color:green;'> وهذا يتفق مع التخصص الذى تريد أن تلتحق به وهو </span><span style='font-size:18px; font-weight:bold; color:Red;'>" & StrStudentSpecialty & "</span></p>"
                Else

                    Session("ResultText1") = Session("ResultText1") & "<p><span style='font-size:16px; font-weight:bold; color:green;'> وهذا لايتفق مع التخصص الذى تريد أن تلتحق به وهو </span><span style='font-size:18px; font-weight:bold; color:Red;'>" & StrStudentSpecialty & "</span></p>"
                End If
            Else
                Session("ResultText2") = Session("ResultText2") & "<p><span style='font-size:16px; font-weight:bold; color:Black;'> ثم يليه الذكاء " & DataRow("DomainText") & " والتخصص الذى يتناسب معه هو </span><span style='font-size:18px; font-weight:bold; color:Red;'>" & DataRow("SpecialStudy") & " بنسبة " & Math.Round((DataRow("Domain_Result") / DblCountTotal) * 100) & "%</span></p>"

            End If
            IntSecondSpecial = IntSecondSpecial + 1
        Next

        Sql_DataAdapter.Dispose()
        Sql_DataTable.Dispose()
        SqlCommand.Cancel()
        SqlCommand.Dispose()

        ' This is the same condition that brought Page_Load into Result, and it decides whether
        ' the result popup opens.
        If Session("ItemCount") < Session("ItemNo") Then
            Session("ItemFinished") = "Finished"
            ShowPanel("LblResult", "PnlResult", "BtnResultOk")
        End If

    End Sub
    ''' <summary>
    ''' Runs the statement on the shared command and connection, so any reader open on that
    ''' connection must be closed before this is called.
    ''' </summary>
    Public Sub InsertResult(ByVal StrSqlQuery As String)
        SqlCommand.CommandText = StrSqlQuery
        SqlCommand.ExecuteNonQuery()
    End Sub

    ''' <summary>
    ''' Closes the connection that Page_Load opened. The Nothing check covers requests where the
    ''' connection was never created.
    ''' </summary>
    Private Sub SurveyItems_Unload(sender As Object, e As EventArgs) Handles Me.Unload
        If SqlConn IsNot Nothing Then SqlConn.Close()
    End Sub
End Class
